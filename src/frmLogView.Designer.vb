<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogView
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmLogView))
        TableLayoutPanel1 = New TableLayoutPanel()
        txtLog = New FastColoredTextBoxNS.FastColoredTextBox()
        mnuMain = New ToolStrip()
        mnuMainPreviousProfile = New ToolStripButton()
        mnuMainNextProfile = New ToolStripButton()
        ToolStripSeparator1 = New ToolStripSeparator()
        mnuMainPreviousError = New ToolStripButton()
        mnuNextError = New ToolStripButton()
        ToolStripSeparator2 = New ToolStripSeparator()
        mnuMainWordWrap = New ToolStripButton()
        ToolStripSeparator3 = New ToolStripSeparator()
        ToolStripLabel1 = New ToolStripLabel()
        mnuMainFind = New ToolStripTextBox()
        ToolStripLabel2 = New ToolStripLabel()
        mnuMainFindDirection = New ToolStripComboBox()
        mnuMainFound = New ToolStripLabel()
        bgwLoadText = New ComponentModel.BackgroundWorker()
        TableLayoutPanel1.SuspendLayout()
        CType(txtLog, ComponentModel.ISupportInitialize).BeginInit()
        mnuMain.SuspendLayout()
        SuspendLayout()
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.ColumnCount = 4
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25F))
        TableLayoutPanel1.Controls.Add(txtLog, 0, 1)
        TableLayoutPanel1.Controls.Add(mnuMain, 0, 0)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Margin = New Padding(7, 8, 7, 8)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 2
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.Size = New Size(1599, 1038)
        TableLayoutPanel1.TabIndex = 3
        ' 
        ' txtLog
        ' 
        txtLog.AutoCompleteBracketsList = New Char() {"("c, ")"c, "{"c, "}"c, "["c, "]"c, """"c, """"c, "'"c, "'"c}
        txtLog.AutoIndentCharsPatterns = "^\s*[\w\.]+(\s\w+)?\s*(?<range>=)\s*(?<range>[^;=]+);" & vbCrLf & "^\s*(case|default)\s*[^:]*(?<rang" &
    "e>:)\s*(?<range>[^;]+);"
        txtLog.AutoScrollMinSize = New Size(2, 25)
        txtLog.BackBrush = Nothing
        txtLog.BackColor = SystemColors.Window
        txtLog.CaretColor = SystemColors.ControlText
        txtLog.CharHeight = 25
        txtLog.CharWidth = 14
        TableLayoutPanel1.SetColumnSpan(txtLog, 4)
        txtLog.Cursor = Cursors.IBeam
        txtLog.DisabledColor = Color.FromArgb(CByte(100), CByte(180), CByte(180), CByte(180))
        txtLog.Dock = DockStyle.Fill
        txtLog.Font = New Font("Courier New", 9.75F)
        txtLog.Hotkeys = resources.GetString("txtLog.Hotkeys")
        txtLog.IsReplaceMode = False
        txtLog.Location = New Point(7, 48)
        txtLog.Margin = New Padding(7, 8, 7, 8)
        txtLog.Name = "txtLog"
        txtLog.Paddings = New Padding(0)
        txtLog.ReadOnly = True
        txtLog.SelectionColor = Color.FromArgb(CByte(60), CByte(0), CByte(0), CByte(255))
        txtLog.ServiceColors = CType(resources.GetObject("txtLog.ServiceColors"), FastColoredTextBoxNS.ServiceColors)
        txtLog.ShowLineNumbers = False
        txtLog.Size = New Size(1585, 982)
        txtLog.TabIndex = 6
        txtLog.TextAreaBorderColor = SystemColors.ControlText
        txtLog.WordWrapIndent = 1
        txtLog.Zoom = 100
        ' 
        ' mnuMain
        ' 
        TableLayoutPanel1.SetColumnSpan(mnuMain, 4)
        mnuMain.Items.AddRange(New ToolStripItem() {mnuMainPreviousProfile, mnuMainNextProfile, ToolStripSeparator1, mnuMainPreviousError, mnuNextError, ToolStripSeparator2, mnuMainWordWrap, ToolStripSeparator3, ToolStripLabel1, mnuMainFind, ToolStripLabel2, mnuMainFindDirection, mnuMainFound})
        mnuMain.Location = New Point(0, 0)
        mnuMain.Name = "mnuMain"
        mnuMain.Padding = New Padding(0, 0, 3, 0)
        mnuMain.Size = New Size(1599, 40)
        mnuMain.TabIndex = 7
        mnuMain.Text = "ToolStrip1"
        ' 
        ' mnuMainPreviousProfile
        ' 
        mnuMainPreviousProfile.DisplayStyle = ToolStripItemDisplayStyle.Image
        mnuMainPreviousProfile.Image = CType(resources.GetObject("mnuMainPreviousProfile.Image"), Image)
        mnuMainPreviousProfile.ImageTransparentColor = Color.Magenta
        mnuMainPreviousProfile.Name = "mnuMainPreviousProfile"
        mnuMainPreviousProfile.Size = New Size(40, 34)
        mnuMainPreviousProfile.Text = "Previous Profile Log"
        ' 
        ' mnuMainNextProfile
        ' 
        mnuMainNextProfile.DisplayStyle = ToolStripItemDisplayStyle.Image
        mnuMainNextProfile.Image = CType(resources.GetObject("mnuMainNextProfile.Image"), Image)
        mnuMainNextProfile.ImageTransparentColor = Color.Magenta
        mnuMainNextProfile.Name = "mnuMainNextProfile"
        mnuMainNextProfile.Size = New Size(40, 34)
        mnuMainNextProfile.Text = "Next Profile Log"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(6, 40)
        ' 
        ' mnuMainPreviousError
        ' 
        mnuMainPreviousError.DisplayStyle = ToolStripItemDisplayStyle.Image
        mnuMainPreviousError.Image = CType(resources.GetObject("mnuMainPreviousError.Image"), Image)
        mnuMainPreviousError.ImageTransparentColor = Color.Magenta
        mnuMainPreviousError.Name = "mnuMainPreviousError"
        mnuMainPreviousError.Size = New Size(40, 34)
        mnuMainPreviousError.Text = "Previous Error Log"
        ' 
        ' mnuNextError
        ' 
        mnuNextError.DisplayStyle = ToolStripItemDisplayStyle.Image
        mnuNextError.Image = CType(resources.GetObject("mnuNextError.Image"), Image)
        mnuNextError.ImageTransparentColor = Color.Magenta
        mnuNextError.Name = "mnuNextError"
        mnuNextError.Size = New Size(40, 34)
        mnuNextError.Text = "Next Error Log"
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(6, 40)
        ' 
        ' mnuMainWordWrap
        ' 
        mnuMainWordWrap.DisplayStyle = ToolStripItemDisplayStyle.Text
        mnuMainWordWrap.ImageTransparentColor = Color.Magenta
        mnuMainWordWrap.Name = "mnuMainWordWrap"
        mnuMainWordWrap.Size = New Size(112, 34)
        mnuMainWordWrap.Text = "Wordwrap"
        ' 
        ' ToolStripSeparator3
        ' 
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(6, 40)
        ' 
        ' ToolStripLabel1
        ' 
        ToolStripLabel1.Name = "ToolStripLabel1"
        ToolStripLabel1.Size = New Size(57, 34)
        ToolStripLabel1.Text = "Find:"
        ' 
        ' mnuMainFind
        ' 
        mnuMainFind.Name = "mnuMainFind"
        mnuMainFind.Size = New Size(196, 40)
        ' 
        ' ToolStripLabel2
        ' 
        ToolStripLabel2.Name = "ToolStripLabel2"
        ToolStripLabel2.Size = New Size(102, 34)
        ToolStripLabel2.Text = "Direction:"
        ' 
        ' mnuMainFindDirection
        ' 
        mnuMainFindDirection.DropDownStyle = ComboBoxStyle.DropDownList
        mnuMainFindDirection.Items.AddRange(New Object() {"Down", "Up"})
        mnuMainFindDirection.Name = "mnuMainFindDirection"
        mnuMainFindDirection.Size = New Size(146, 40)
        ' 
        ' mnuMainFound
        ' 
        mnuMainFound.Name = "mnuMainFound"
        mnuMainFound.Size = New Size(0, 34)
        ' 
        ' frmLogView
        ' 
        AutoScaleDimensions = New SizeF(12F, 30F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1599, 1038)
        Controls.Add(TableLayoutPanel1)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Margin = New Padding(7, 8, 7, 8)
        Name = "frmLogView"
        StartPosition = FormStartPosition.CenterScreen
        Text = "LogView"
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        CType(txtLog, ComponentModel.ISupportInitialize).EndInit()
        mnuMain.ResumeLayout(False)
        mnuMain.PerformLayout()
        ResumeLayout(False)
    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents bgwLoadText As ComponentModel.BackgroundWorker
    Friend WithEvents txtLog As FastColoredTextBoxNS.FastColoredTextBox
    Friend WithEvents mnuMain As ToolStrip
    Friend WithEvents mnuMainPreviousProfile As ToolStripButton
    Friend WithEvents mnuMainNextProfile As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents mnuMainPreviousError As ToolStripButton
    Friend WithEvents mnuNextError As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents mnuMainWordWrap As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents mnuMainFind As ToolStripTextBox
    Friend WithEvents mnuMainFound As ToolStripLabel
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents mnuMainFindDirection As ToolStripComboBox
End Class
