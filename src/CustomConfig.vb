Imports System.IO

Namespace CustomConfig

    ''' <summary>
    ''' The open profile (.cfg). Each option is an Option element holding its OptionName and its
    ''' OptionValue, in that order, which is how Form1.LoadProfiles reads the files. Values are kept
    ''' as text until Store writes the file.
    ''' </summary>
    Public Class Config

        Private Shared strConfigFile As String
        Private Shared xmlConfig As XDocument

        ''' <summary>
        ''' Opens a profile file. A file that does not exist yet starts with no options.
        ''' </summary>
        Public Shared Sub Initialize(strFileName As String)
            strConfigFile = strFileName
            If File.Exists(strFileName) Then
                ' Read through a file stream: XDocument.Load(path) takes the path as a URI.
                Using stmConfig As FileStream = File.OpenRead(strFileName)
                    xmlConfig = XDocument.Load(stmConfig)
                End Using
            Else
                xmlConfig = New XDocument(New XElement("Options"))
            End If
        End Sub

        Private Shared Function FindOption(strName As String) As XElement
            Return xmlConfig.Root.Elements("Option").FirstOrDefault(Function(xmlOption) CStr(xmlOption.Element("OptionName")) = strName)
        End Function

        ''' <summary>
        ''' The stored text, or the default (as text) when the option is not in the profile.
        ''' </summary>
        Public Shared Function GetOption(strName As String, objDefault As Object) As String
            Dim xmlOption As XElement = FindOption(strName)
            If xmlOption Is Nothing Then Return CStr(objDefault)
            Return CStr(xmlOption.Element("OptionValue"))
        End Function

        ''' <summary>
        ''' Sets a value of any type as its text; a new option is added at the end.
        ''' </summary>
        Public Shared Sub SetOption(strName As String, objValue As Object)
            Dim xmlOption As XElement = FindOption(strName)
            If xmlOption Is Nothing Then
                xmlConfig.Root.Add(New XElement("Option", New XElement("OptionName", strName), New XElement("OptionValue", CStr(objValue))))
            Else
                xmlOption.SetElementValue("OptionValue", CStr(objValue))
            End If
        End Sub

        Public Shared Sub Store()
            xmlConfig.Save(strConfigFile)
        End Sub

    End Class

End Namespace
