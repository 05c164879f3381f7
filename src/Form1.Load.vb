Imports System.Drawing.Drawing2D
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub SelectCorrectProfileRow()
        ' If there is no saved profile, or its file no longer exists, no row is selected.
        If My.Settings.Profile <> "" AndAlso File.Exists(My.Settings.Profile) Then
            Dim theProfileName As String = Path.GetFileNameWithoutExtension(My.Settings.Profile)

            Dim foundLVI As ListViewItem
            With lstProfiles
                ' A whole-name search, so "Backup" never selects "Backup2" when that row comes first.
                foundLVI = .FindItemWithText(theProfileName, True, 0, False)
                If Not foundLVI Is Nothing Then
                    .Items(foundLVI.Index).Selected = True
                End If
            End With

            ' This scrolls to the stored index, not to the row just found.
            lstProfiles.EnsureVisible(intLastSelectedProfileIndex)
        End If
    End Sub

#Region "DPI"
    Private Sub ScaleIcons()

        Dim theNewSize = Convert.ToInt32(16 * GetDPI())
        butExcludesAdd.Image = ResizeImageWithAlpha(butExcludesAdd.Image, theNewSize, theNewSize)
        butExcludesDelete.Image = ResizeImageWithAlpha(butExcludesDelete.Image, theNewSize, theNewSize)
        butExclusionsClear.Image = ResizeImageWithAlpha(butExclusionsClear.Image, theNewSize, theNewSize)
        butF1FolderBrowse.Image = ResizeImageWithAlpha(butF1FolderBrowse.Image, theNewSize, theNewSize)
        butF2FolderBrowse.Image = ResizeImageWithAlpha(butF2FolderBrowse.Image, theNewSize, theNewSize)
        chkShowNew.Image = ResizeImageWithAlpha(chkShowNew.Image, theNewSize, theNewSize)
        chkShowDeleted.Image = ResizeImageWithAlpha(chkShowDeleted.Image, theNewSize, theNewSize)
        chkShowSkipped.Image = ResizeImageWithAlpha(chkShowSkipped.Image, theNewSize, theNewSize)
        chkShowUpdated.Image = ResizeImageWithAlpha(chkShowUpdated.Image, theNewSize, theNewSize)

        ResizeAllImagesInImageList(imlIcons, theNewSize, theNewSize)
        ResizeAllImagesInImageList(inlProfiles, theNewSize, theNewSize)
        ' This list scales from its own current size rather than from 16, so a second call would
        ' compound the scaling.
        ResizeAllImagesInImageList(imlSyncType, Convert.ToInt32(imlSyncType.ImageSize.Width * GetDPI()), Convert.ToInt32(imlSyncType.ImageSize.Height * GetDPI()))
        lstProfiles.SmallImageList = inlProfiles  'Had to set this here, cos for some reason it was not saving it in the designer.
        lstFolder1.SmallImageList = imlIcons
        lstFolder2.SmallImageList = imlIcons

    End Sub
    Public Sub ResizeAllImagesInImageList(imageList As ImageList, newWidth As Integer, newHeight As Integer)

        ' Images are resized into a temporary list first, because Clear empties the list being
        ' read.
        Dim tempImageList As ImageList = New ImageList()
        tempImageList.ImageSize = New Size(newWidth, newHeight)

        ' Resize each image and add it to the temporary ImageList
        For Each imgOriginal As Image In imageList.Images
            tempImageList.Images.Add(ResizeImageWithAlpha(imgOriginal, newWidth, newHeight))
        Next
        imageList.Images.Clear()
        ' The new size is set before re-adding, because an ImageList draws every added image at
        ' its ImageSize.
        imageList.ImageSize = New Size(newWidth, newHeight)
        For Each imgResized As Image In tempImageList.Images
            imageList.Images.Add(imgResized)
        Next
        tempImageList.Dispose()
    End Sub
    Private Sub exportImagesDebug()
        Dim thePath As String = "D:\VB NET\SwiftSync NET 9 Rebuild\Resources\"
        Dim intCount As Integer = 0
        For Each theImage As Image In imlIcons.Images
            Dim theFilePath As String = thePath & intCount & ".png"
            theImage.Save(theFilePath, System.Drawing.Imaging.ImageFormat.Png)
            intCount += 1
        Next
    End Sub

    Public Function ResizeImageWithAlpha(ByVal originalImage As Image, ByVal newWidth As Integer, ByVal newHeight As Integer) As Bitmap
        ' Create a new bitmap with the desired size and the same resolution as the original
        Dim resizedImage As New Bitmap(newWidth, newHeight)
        ' Mono's libgdiplus gives a new bitmap (as each image of an ImageList is) a resolution of 0,
        ' which SetResolution refuses; such an original leaves the new bitmap at its default.
        If originalImage.HorizontalResolution > 0 Then resizedImage.SetResolution(originalImage.HorizontalResolution, originalImage.VerticalResolution)

        Using g As Graphics = Graphics.FromImage(resizedImage)
            ' SourceCopy writes the source pixels, alpha included, straight onto the blank bitmap
            ' without blending, so transparent areas stay transparent.
            g.CompositingMode = CompositingMode.SourceCopy
            ' Nearest-neighbour keeps icon pixels hard-edged instead of blurring them. For
            ' example, a 16 px icon at a DPI factor of 1.5 becomes 24 px, with each source pixel
            ' repeated.
            g.InterpolationMode = InterpolationMode.NearestNeighbor
            g.CompositingQuality = CompositingQuality.HighQuality
            g.SmoothingMode = SmoothingMode.None
            ' A half-pixel offset keeps nearest-neighbour sampling from shifting the image and
            ' clipping its right and bottom edges.
            g.PixelOffsetMode = PixelOffsetMode.Half

            ' Draw the original image onto the new bitmap
            g.DrawImage(originalImage, 0, 0, newWidth, newHeight)
        End Using

        ' The caller owns the new bitmap, and the original image is not disposed here.
        Return resizedImage
    End Function


    Private Function ResizeImage(theImage As Image, theWidth As Integer, theHeight As Integer) As Image
        Dim originalBitmap = New Bitmap(theImage, New Size(theWidth, theHeight))
        Return originalBitmap
    End Function

#End Region

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load 'Load main form.

        Text = "SwiftSync v" & Common.ProgVersion
        ' The upgraded settings are saved before anything else reads them.
        progSettingsUpgrade() ' upgrades settings from older version if they were available.
        My.Settings.Save()
        ' The logger must exist before the first LogText call.
        theLog = New Logger
        LogText("Program started. v" & Common.ProgVersion)
        SystemIsDarkMode()
        ' The global colours must be set before the labels below use them.
        SetGlobalColours()
        lblFolder1Title.ForeColor = gblColourGreen
        lblFolder2Title.ForeColor = gblColourBlue
        ScaleIcons()
        colourScalePrepColours() 'Generate a static memory array of all the colours. 
        OpenSettings()
        LoadSettings()
        ParseCommandLine()
    End Sub

End Class
