Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Profile() As String
            Get
                Return CType(Me("Profile"), String)
            End Get
            Set(value As String)
                Me("Profile") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ProfilesPath() As String
            Get
                Return CType(Me("ProfilesPath"), String)
            End Get
            Set(value As String)
                Me("ProfilesPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property CallUpgrade() As Boolean
            Get
                Return CType(Me("CallUpgrade"), Boolean)
            End Get
            Set(value As Boolean)
                Me("CallUpgrade") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property SyncType() As Integer
            Get
                Return CType(Me("SyncType"), Integer)
            End Get
            Set(value As Integer)
                Me("SyncType") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property IgnoreFileSize() As Boolean
            Get
                Return CType(Me("IgnoreFileSize"), Boolean)
            End Get
            Set(value As Boolean)
                Me("IgnoreFileSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property LogViewInternalViewer() As Boolean
            Get
                Return CType(Me("LogViewInternalViewer"), Boolean)
            End Get
            Set(value As Boolean)
                Me("LogViewInternalViewer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property LogViewWordWrap() As Boolean
            Get
                Return CType(Me("LogViewWordWrap"), Boolean)
            End Get
            Set(value As Boolean)
                Me("LogViewWordWrap") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1")>
        Public Property MaxThreadsFileBuild() As Integer
            Get
                Return CType(Me("MaxThreadsFileBuild"), Integer)
            End Get
            Set(value As Integer)
                Me("MaxThreadsFileBuild") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("4")>
        Public Property MaxThreadsCompare() As Integer
            Get
                Return CType(Me("MaxThreadsCompare"), Integer)
            End Get
            Set(value As Integer)
                Me("MaxThreadsCompare") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property AsyncFolderSearch() As Boolean
            Get
                Return CType(Me("AsyncFolderSearch"), Boolean)
            End Get
            Set(value As Boolean)
                Me("AsyncFolderSearch") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property ProfileColourGrade() As Boolean
            Get
                Return CType(Me("ProfileColourGrade"), Boolean)
            End Get
            Set(value As Boolean)
                Me("ProfileColourGrade") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property LogSkipped() As Boolean
            Get
                Return CType(Me("LogSkipped"), Boolean)
            End Get
            Set(value As Boolean)
                Me("LogSkipped") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property LogExcluded() As Boolean
            Get
                Return CType(Me("LogExcluded"), Boolean)
            End Get
            Set(value As Boolean)
                Me("LogExcluded") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property LogNew() As Boolean
            Get
                Return CType(Me("LogNew"), Boolean)
            End Get
            Set(value As Boolean)
                Me("LogNew") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property LogUpdated() As Boolean
            Get
                Return CType(Me("LogUpdated"), Boolean)
            End Get
            Set(value As Boolean)
                Me("LogUpdated") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property CloseToTray() As Boolean
            Get
                Return CType(Me("CloseToTray"), Boolean)
            End Get
            Set(value As Boolean)
                Me("CloseToTray") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("2")>
        Public Property DateSlack() As Integer
            Get
                Return CType(Me("DateSlack"), Integer)
            End Get
            Set(value As Integer)
                Me("DateSlack") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("113")>
        Public Property SplitterDistance() As Integer
            Get
                Return CType(Me("SplitterDistance"), Integer)
            End Get
            Set(value As Integer)
                Me("SplitterDistance") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property SortProfileColumn() As Integer
            Get
                Return CType(Me("SortProfileColumn"), Integer)
            End Get
            Set(value As Integer)
                Me("SortProfileColumn") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property SortProfileAsc() As Boolean
            Get
                Return CType(Me("SortProfileAsc"), Boolean)
            End Get
            Set(value As Boolean)
                Me("SortProfileAsc") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property Monitor() As Boolean
            Get
                Return CType(Me("Monitor"), Boolean)
            End Get
            Set(value As Boolean)
                Me("Monitor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property MonitorSync() As Boolean
            Get
                Return CType(Me("MonitorSync"), Boolean)
            End Get
            Set(value As Boolean)
                Me("MonitorSync") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property ShowSkipped() As Boolean
            Get
                Return CType(Me("ShowSkipped"), Boolean)
            End Get
            Set(value As Boolean)
                Me("ShowSkipped") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property ShowNew() As Boolean
            Get
                Return CType(Me("ShowNew"), Boolean)
            End Get
            Set(value As Boolean)
                Me("ShowNew") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property ShowUpdated() As Boolean
            Get
                Return CType(Me("ShowUpdated"), Boolean)
            End Get
            Set(value As Boolean)
                Me("ShowUpdated") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property ShowDeleted() As Boolean
            Get
                Return CType(Me("ShowDeleted"), Boolean)
            End Get
            Set(value As Boolean)
                Me("ShowDeleted") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>
        Public Property Form1_Width() As Integer
            Get
                Return CType(Me("Form1_Width"), Integer)
            End Get
            Set(value As Integer)
                Me("Form1_Width") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>
        Public Property Form1_Height() As Integer
            Get
                Return CType(Me("Form1_Height"), Integer)
            End Get
            Set(value As Integer)
                Me("Form1_Height") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>
        Public Property Form1_Left() As Integer
            Get
                Return CType(Me("Form1_Left"), Integer)
            End Get
            Set(value As Integer)
                Me("Form1_Left") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>
        Public Property Form1_Top() As Integer
            Get
                Return CType(Me("Form1_Top"), Integer)
            End Get
            Set(value As Integer)
                Me("Form1_Top") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>
        Public Property Form1_WindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("Form1_WindowState"), Global.System.Windows.Forms.FormWindowState)
            End Get
            Set(value As Global.System.Windows.Forms.FormWindowState)
                Me("Form1_WindowState") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>
        Public Property frmLogView_Width() As Integer
            Get
                Return CType(Me("frmLogView_Width"), Integer)
            End Get
            Set(value As Integer)
                Me("frmLogView_Width") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>
        Public Property frmLogView_Height() As Integer
            Get
                Return CType(Me("frmLogView_Height"), Integer)
            End Get
            Set(value As Integer)
                Me("frmLogView_Height") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>
        Public Property frmLogView_Left() As Integer
            Get
                Return CType(Me("frmLogView_Left"), Integer)
            End Get
            Set(value As Integer)
                Me("frmLogView_Left") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>
        Public Property frmLogView_Top() As Integer
            Get
                Return CType(Me("frmLogView_Top"), Integer)
            End Get
            Set(value As Integer)
                Me("frmLogView_Top") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>
        Public Property frmLogView_WindowState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("frmLogView_WindowState"), Global.System.Windows.Forms.FormWindowState)
            End Get
            Set(value As Global.System.Windows.Forms.FormWindowState)
                Me("frmLogView_WindowState") = value
            End Set
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.SwiftSync.My.MySettings
            Get
                Return Global.SwiftSync.My.MySettings.Default
            End Get
        End Property

    End Module

End Namespace
