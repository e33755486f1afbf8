<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextReplacer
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TextReplacer))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WwwPDFMaguscomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.EnterLicenseKeyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BuyNowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.MyStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.ProgressBar = New System.Windows.Forms.ToolStripProgressBar
        Me.CurrentFileText = New System.Windows.Forms.ToolStripStatusLabel
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ContextMenuFiles = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.ClearListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.ViewOriginalFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewChangedFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SelectDesFolder = New System.Windows.Forms.Button
        Me.isToCopy = New System.Windows.Forms.RadioButton
        Me.isToReplace = New System.Windows.Forms.RadioButton
        Me.DestFolderText = New System.Windows.Forms.TextBox
        Me.MainTabControl = New System.Windows.Forms.TabControl
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.isCaseSensitive = New System.Windows.Forms.CheckBox
        Me.Group_Page = New System.Windows.Forms.GroupBox
        Me.CustomPagesList = New System.Windows.Forms.TextBox
        Me.RadioButtonCustomPages = New System.Windows.Forms.RadioButton
        Me.RadioButton_AllPages = New System.Windows.Forms.RadioButton
        Me.Group_Corner = New System.Windows.Forms.GroupBox
        Me.LOTP_TR = New System.Windows.Forms.Button
        Me.LOTP_BR = New System.Windows.Forms.Button
        Me.LOTP_BL = New System.Windows.Forms.Button
        Me.LOTP_TL = New System.Windows.Forms.Button
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.StopThis = New System.Windows.Forms.ToolStripButton
        Me.StartThis = New System.Windows.Forms.ToolStripButton
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.ReplaceWith = New System.Windows.Forms.TextBox
        Me.FindWhat = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.PasteFromClipBoard = New System.Windows.Forms.LinkLabel
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.MyEdit = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.Label6 = New System.Windows.Forms.Label
        Me.FindWhatText = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ReplaceWithText = New System.Windows.Forms.TextBox
        Me.ParseTextState = New System.Windows.Forms.CheckBox
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.ContextMenuAdvanced = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PasteFromClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteItemToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.OpenPresetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SavePresetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenuFiles.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.MainTabControl.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Group_Page.SuspendLayout()
        Me.Group_Corner.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ContextMenuAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripSeparator1, Me.ToolStripButton2, Me.ToolStripSeparator2, Me.ToolStripDropDownButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(799, 39)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(137, 36)
        Me.ToolStripButton1.Text = "Select Files"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(116, 36)
        Me.ToolStripButton2.Text = "Buy Now"
        Me.ToolStripButton2.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        Me.ToolStripSeparator2.Visible = False
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.HelpToolStripMenuItem, Me.WwwPDFMaguscomToolStripMenuItem, Me.ToolStripMenuItem2, Me.EnterLicenseKeyToolStripMenuItem, Me.BuyNowToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(45, 36)
        Me.ToolStripDropDownButton1.Text = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.ToolTipText = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Image = CType(resources.GetObject("AboutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.AboutToolStripMenuItem.Text = "About ..."
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Image = CType(resources.GetObject("HelpToolStripMenuItem.Image"), System.Drawing.Image)
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.HelpToolStripMenuItem.Text = "Help ..."
        '
        'WwwPDFMaguscomToolStripMenuItem
        '
        Me.WwwPDFMaguscomToolStripMenuItem.Image = CType(resources.GetObject("WwwPDFMaguscomToolStripMenuItem.Image"), System.Drawing.Image)
        Me.WwwPDFMaguscomToolStripMenuItem.Name = "WwwPDFMaguscomToolStripMenuItem"
        Me.WwwPDFMaguscomToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.WwwPDFMaguscomToolStripMenuItem.Text = "www.pdftools.example"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(189, 6)
        Me.ToolStripMenuItem2.Visible = False
        '
        'EnterLicenseKeyToolStripMenuItem
        '
        Me.EnterLicenseKeyToolStripMenuItem.Image = CType(resources.GetObject("EnterLicenseKeyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EnterLicenseKeyToolStripMenuItem.Name = "EnterLicenseKeyToolStripMenuItem"
        Me.EnterLicenseKeyToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.EnterLicenseKeyToolStripMenuItem.Text = "Enter License Key ..."
        Me.EnterLicenseKeyToolStripMenuItem.Visible = False
        '
        'BuyNowToolStripMenuItem
        '
        Me.BuyNowToolStripMenuItem.Image = CType(resources.GetObject("BuyNowToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BuyNowToolStripMenuItem.Name = "BuyNowToolStripMenuItem"
        Me.BuyNowToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.BuyNowToolStripMenuItem.Text = "Buy Now"
        Me.BuyNowToolStripMenuItem.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MyStatus, Me.ProgressBar, Me.CurrentFileText})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 463)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(799, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'MyStatus
        '
        Me.MyStatus.Name = "MyStatus"
        Me.MyStatus.Size = New System.Drawing.Size(38, 17)
        Me.MyStatus.Text = "Ready"
        '
        'ProgressBar
        '
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(200, 16)
        Me.ProgressBar.Visible = False
        '
        'CurrentFileText
        '
        Me.CurrentFileText.Name = "CurrentFileText"
        Me.CurrentFileText.Size = New System.Drawing.Size(35, 17)
        Me.CurrentFileText.Text = "......."
        Me.CurrentFileText.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ContextMenuFiles
        '
        Me.ContextMenuFiles.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectFilesToolStripMenuItem, Me.ToolStripMenuItem1, Me.ClearListToolStripMenuItem, Me.DeleteItemToolStripMenuItem, Me.ToolStripMenuItem3, Me.ViewOriginalFileToolStripMenuItem, Me.ViewChangedFileToolStripMenuItem})
        Me.ContextMenuFiles.Name = "ContextMenuStrip1"
        Me.ContextMenuFiles.Size = New System.Drawing.Size(188, 126)
        '
        'SelectFilesToolStripMenuItem
        '
        Me.SelectFilesToolStripMenuItem.Name = "SelectFilesToolStripMenuItem"
        Me.SelectFilesToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.SelectFilesToolStripMenuItem.Text = "Select Files"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(184, 6)
        '
        'ClearListToolStripMenuItem
        '
        Me.ClearListToolStripMenuItem.Name = "ClearListToolStripMenuItem"
        Me.ClearListToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.ClearListToolStripMenuItem.Text = "Clear List"
        '
        'DeleteItemToolStripMenuItem
        '
        Me.DeleteItemToolStripMenuItem.Name = "DeleteItemToolStripMenuItem"
        Me.DeleteItemToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.DeleteItemToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.DeleteItemToolStripMenuItem.Text = "Delete Item "
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(184, 6)
        '
        'ViewOriginalFileToolStripMenuItem
        '
        Me.ViewOriginalFileToolStripMenuItem.Name = "ViewOriginalFileToolStripMenuItem"
        Me.ViewOriginalFileToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.ViewOriginalFileToolStripMenuItem.Text = "View Original File ..."
        '
        'ViewChangedFileToolStripMenuItem
        '
        Me.ViewChangedFileToolStripMenuItem.Name = "ViewChangedFileToolStripMenuItem"
        Me.ViewChangedFileToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.ViewChangedFileToolStripMenuItem.Text = "View Changed File ..."
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 39)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(799, 424)
        Me.Panel1.TabIndex = 4
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SelectDesFolder)
        Me.SplitContainer1.Panel1.Controls.Add(Me.isToCopy)
        Me.SplitContainer1.Panel1.Controls.Add(Me.isToReplace)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DestFolderText)
        Me.SplitContainer1.Panel1.Controls.Add(Me.MainTabControl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip3)
        Me.SplitContainer1.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SplitContainer1.Panel2MinSize = 120
        Me.SplitContainer1.Size = New System.Drawing.Size(799, 424)
        Me.SplitContainer1.SplitterDistance = 542
        Me.SplitContainer1.TabIndex = 4
        '
        'SelectDesFolder
        '
        Me.SelectDesFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SelectDesFolder.Image = CType(resources.GetObject("SelectDesFolder.Image"), System.Drawing.Image)
        Me.SelectDesFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SelectDesFolder.Location = New System.Drawing.Point(437, 392)
        Me.SelectDesFolder.Name = "SelectDesFolder"
        Me.SelectDesFolder.Size = New System.Drawing.Size(93, 24)
        Me.SelectDesFolder.TabIndex = 14
        Me.SelectDesFolder.Text = "Browse"
        Me.SelectDesFolder.UseVisualStyleBackColor = True
        '
        'isToCopy
        '
        Me.isToCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.isToCopy.AutoSize = True
        Me.isToCopy.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.isToCopy.Checked = True
        Me.isToCopy.Location = New System.Drawing.Point(121, 396)
        Me.isToCopy.Name = "isToCopy"
        Me.isToCopy.Size = New System.Drawing.Size(65, 17)
        Me.isToCopy.TabIndex = 12
        Me.isToCopy.TabStop = True
        Me.isToCopy.Text = "Save to:"
        Me.isToCopy.UseVisualStyleBackColor = False
        '
        'isToReplace
        '
        Me.isToReplace.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.isToReplace.AutoSize = True
        Me.isToReplace.BackColor = System.Drawing.Color.Transparent
        Me.isToReplace.Location = New System.Drawing.Point(12, 396)
        Me.isToReplace.Name = "isToReplace"
        Me.isToReplace.Size = New System.Drawing.Size(103, 17)
        Me.isToReplace.TabIndex = 13
        Me.isToReplace.Text = "Replace Original"
        Me.isToReplace.UseVisualStyleBackColor = False
        '
        'DestFolderText
        '
        Me.DestFolderText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DestFolderText.Location = New System.Drawing.Point(192, 395)
        Me.DestFolderText.Name = "DestFolderText"
        Me.DestFolderText.ReadOnly = True
        Me.DestFolderText.Size = New System.Drawing.Size(239, 20)
        Me.DestFolderText.TabIndex = 10
        '
        'MainTabControl
        '
        Me.MainTabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainTabControl.Controls.Add(Me.TabPage4)
        Me.MainTabControl.Controls.Add(Me.TabPage5)
        Me.MainTabControl.ImageList = Me.ImageList1
        Me.MainTabControl.Location = New System.Drawing.Point(0, 0)
        Me.MainTabControl.Name = "MainTabControl"
        Me.MainTabControl.SelectedIndex = 0
        Me.MainTabControl.Size = New System.Drawing.Size(542, 386)
        Me.MainTabControl.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.ListView1)
        Me.TabPage4.ImageIndex = 4
        Me.TabPage4.Location = New System.Drawing.Point(4, 23)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(534, 359)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "List of Files"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.SystemColors.Window
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(534, 359)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 3
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "binoculars.png")
        Me.ImageList1.Images.SetKeyName(1, "radar.png")
        Me.ImageList1.Images.SetKeyName(2, "Language Transalation.gif")
        Me.ImageList1.Images.SetKeyName(3, "pdf_icon16x16.gif")
        Me.ImageList1.Images.SetKeyName(4, "file.png")
        Me.ImageList1.Images.SetKeyName(5, "config.png")
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.isCaseSensitive)
        Me.TabPage5.Controls.Add(Me.Group_Page)
        Me.TabPage5.Controls.Add(Me.Group_Corner)
        Me.TabPage5.ImageIndex = 5
        Me.TabPage5.Location = New System.Drawing.Point(4, 23)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(523, 359)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "Easy Options"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'isCaseSensitive
        '
        Me.isCaseSensitive.AutoSize = True
        Me.isCaseSensitive.Location = New System.Drawing.Point(224, 158)
        Me.isCaseSensitive.Name = "isCaseSensitive"
        Me.isCaseSensitive.Size = New System.Drawing.Size(96, 17)
        Me.isCaseSensitive.TabIndex = 12
        Me.isCaseSensitive.Text = "Case Sensitive"
        Me.isCaseSensitive.UseVisualStyleBackColor = True
        '
        'Group_Page
        '
        Me.Group_Page.Controls.Add(Me.CustomPagesList)
        Me.Group_Page.Controls.Add(Me.RadioButtonCustomPages)
        Me.Group_Page.Controls.Add(Me.RadioButton_AllPages)
        Me.Group_Page.Location = New System.Drawing.Point(199, 24)
        Me.Group_Page.Name = "Group_Page"
        Me.Group_Page.Size = New System.Drawing.Size(277, 94)
        Me.Group_Page.TabIndex = 11
        Me.Group_Page.TabStop = False
        Me.Group_Page.Text = "Pages"
        '
        'CustomPagesList
        '
        Me.CustomPagesList.Location = New System.Drawing.Point(110, 53)
        Me.CustomPagesList.Name = "CustomPagesList"
        Me.CustomPagesList.Size = New System.Drawing.Size(136, 20)
        Me.CustomPagesList.TabIndex = 2
        '
        'RadioButtonCustomPages
        '
        Me.RadioButtonCustomPages.AutoSize = True
        Me.RadioButtonCustomPages.Location = New System.Drawing.Point(25, 54)
        Me.RadioButtonCustomPages.Name = "RadioButtonCustomPages"
        Me.RadioButtonCustomPages.Size = New System.Drawing.Size(63, 17)
        Me.RadioButtonCustomPages.TabIndex = 1
        Me.RadioButtonCustomPages.Text = "Custom:"
        Me.RadioButtonCustomPages.UseVisualStyleBackColor = True
        '
        'RadioButton_AllPages
        '
        Me.RadioButton_AllPages.AutoSize = True
        Me.RadioButton_AllPages.Checked = True
        Me.RadioButton_AllPages.Location = New System.Drawing.Point(25, 31)
        Me.RadioButton_AllPages.Name = "RadioButton_AllPages"
        Me.RadioButton_AllPages.Size = New System.Drawing.Size(69, 17)
        Me.RadioButton_AllPages.TabIndex = 0
        Me.RadioButton_AllPages.TabStop = True
        Me.RadioButton_AllPages.Text = "All Pages"
        Me.RadioButton_AllPages.UseVisualStyleBackColor = True
        '
        'Group_Corner
        '
        Me.Group_Corner.Controls.Add(Me.LOTP_TR)
        Me.Group_Corner.Controls.Add(Me.LOTP_BR)
        Me.Group_Corner.Controls.Add(Me.LOTP_BL)
        Me.Group_Corner.Controls.Add(Me.LOTP_TL)
        Me.Group_Corner.Enabled = False
        Me.Group_Corner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Group_Corner.Location = New System.Drawing.Point(21, 24)
        Me.Group_Corner.Name = "Group_Corner"
        Me.Group_Corner.Size = New System.Drawing.Size(159, 211)
        Me.Group_Corner.TabIndex = 10
        Me.Group_Corner.TabStop = False
        Me.Group_Corner.Text = "Location on the Page"
        '
        'LOTP_TR
        '
        Me.LOTP_TR.BackColor = System.Drawing.Color.White
        Me.LOTP_TR.Enabled = False
        Me.LOTP_TR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LOTP_TR.ForeColor = System.Drawing.Color.Black
        Me.LOTP_TR.Location = New System.Drawing.Point(80, 20)
        Me.LOTP_TR.Name = "LOTP_TR"
        Me.LOTP_TR.Size = New System.Drawing.Size(70, 90)
        Me.LOTP_TR.TabIndex = 8
        Me.LOTP_TR.Text = "Top Right Corner"
        Me.LOTP_TR.UseVisualStyleBackColor = False
        '
        'LOTP_BR
        '
        Me.LOTP_BR.BackColor = System.Drawing.Color.White
        Me.LOTP_BR.Enabled = False
        Me.LOTP_BR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LOTP_BR.ForeColor = System.Drawing.Color.Black
        Me.LOTP_BR.Location = New System.Drawing.Point(80, 110)
        Me.LOTP_BR.Name = "LOTP_BR"
        Me.LOTP_BR.Size = New System.Drawing.Size(70, 90)
        Me.LOTP_BR.TabIndex = 8
        Me.LOTP_BR.Text = "Bottom Right Corner"
        Me.LOTP_BR.UseVisualStyleBackColor = False
        '
        'LOTP_BL
        '
        Me.LOTP_BL.BackColor = System.Drawing.Color.White
        Me.LOTP_BL.Enabled = False
        Me.LOTP_BL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LOTP_BL.ForeColor = System.Drawing.Color.Black
        Me.LOTP_BL.Location = New System.Drawing.Point(10, 110)
        Me.LOTP_BL.Name = "LOTP_BL"
        Me.LOTP_BL.Size = New System.Drawing.Size(70, 90)
        Me.LOTP_BL.TabIndex = 8
        Me.LOTP_BL.Text = "Bottom Left Corner"
        Me.LOTP_BL.UseVisualStyleBackColor = False
        '
        'LOTP_TL
        '
        Me.LOTP_TL.BackColor = System.Drawing.Color.White
        Me.LOTP_TL.Enabled = False
        Me.LOTP_TL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LOTP_TL.ForeColor = System.Drawing.Color.Black
        Me.LOTP_TL.Location = New System.Drawing.Point(10, 20)
        Me.LOTP_TL.Name = "LOTP_TL"
        Me.LOTP_TL.Size = New System.Drawing.Size(70, 90)
        Me.LOTP_TL.TabIndex = 8
        Me.LOTP_TL.Text = "Top Left Corner"
        Me.LOTP_TL.UseVisualStyleBackColor = False
        '
        'ToolStrip3
        '
        Me.ToolStrip3.AutoSize = False
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 385)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip3.Size = New System.Drawing.Size(542, 39)
        Me.ToolStrip3.TabIndex = 15
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StopThis, Me.StartThis})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 385)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip2.Size = New System.Drawing.Size(253, 39)
        Me.ToolStrip2.TabIndex = 6
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'StopThis
        '
        Me.StopThis.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.StopThis.Image = CType(resources.GetObject("StopThis.Image"), System.Drawing.Image)
        Me.StopThis.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StopThis.Name = "StopThis"
        Me.StopThis.Size = New System.Drawing.Size(82, 36)
        Me.StopThis.Text = "Stop"
        Me.StopThis.Visible = False
        '
        'StartThis
        '
        Me.StartThis.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.StartThis.Image = CType(resources.GetObject("StartThis.Image"), System.Drawing.Image)
        Me.StartThis.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StartThis.Name = "StartThis"
        Me.StartThis.Size = New System.Drawing.Size(86, 36)
        Me.StartThis.Text = "Start"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(253, 386)
        Me.TabControl1.TabIndex = 5
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ReplaceWith)
        Me.TabPage1.Controls.Add(Me.FindWhat)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.ImageKey = "binoculars.png"
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(239, 359)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Simple"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ReplaceWith
        '
        Me.ReplaceWith.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReplaceWith.Location = New System.Drawing.Point(8, 87)
        Me.ReplaceWith.Name = "ReplaceWith"
        Me.ReplaceWith.Size = New System.Drawing.Size(225, 20)
        Me.ReplaceWith.TabIndex = 6
        '
        'FindWhat
        '
        Me.FindWhat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FindWhat.Location = New System.Drawing.Point(8, 39)
        Me.FindWhat.Name = "FindWhat"
        Me.FindWhat.Size = New System.Drawing.Size(225, 20)
        Me.FindWhat.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Replace with:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Find what:"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.PasteFromClipBoard)
        Me.TabPage2.Controls.Add(Me.Button2)
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Controls.Add(Me.MyEdit)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.ListView2)
        Me.TabPage2.ImageKey = "radar.png"
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(245, 359)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Advanced"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'PasteFromClipBoard
        '
        Me.PasteFromClipBoard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PasteFromClipBoard.Location = New System.Drawing.Point(101, 43)
        Me.PasteFromClipBoard.Name = "PasteFromClipBoard"
        Me.PasteFromClipBoard.Size = New System.Drawing.Size(136, 17)
        Me.PasteFromClipBoard.TabIndex = 11
        Me.PasteFromClipBoard.TabStop = True
        Me.PasteFromClipBoard.Text = "Paste From Clipboard"
        Me.PasteFromClipBoard.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(159, 323)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(78, 22)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "Save Preset"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(6, 323)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(78, 22)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Open Preset"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'MyEdit
        '
        Me.MyEdit.Location = New System.Drawing.Point(128, 83)
        Me.MyEdit.Name = "MyEdit"
        Me.MyEdit.Size = New System.Drawing.Size(82, 20)
        Me.MyEdit.TabIndex = 6
        Me.MyEdit.Visible = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(5, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(199, 35)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Here you can set many matches to be changed"
        '
        'ListView2
        '
        Me.ListView2.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ListView2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView2.AutoArrange = False
        Me.ListView2.FullRowSelect = True
        Me.ListView2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView2.HideSelection = False
        Me.ListView2.LabelWrap = False
        Me.ListView2.Location = New System.Drawing.Point(6, 63)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(231, 254)
        Me.ListView2.TabIndex = 0
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.SplitContainer2)
        Me.TabPage3.Controls.Add(Me.ParseTextState)
        Me.TabPage3.ImageIndex = 2
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(239, 359)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Full Text"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer2.Location = New System.Drawing.Point(8, 3)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer2.Panel1.Controls.Add(Me.FindWhatText)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label5)
        Me.SplitContainer2.Panel2.Controls.Add(Me.ReplaceWithText)
        Me.SplitContainer2.Size = New System.Drawing.Size(225, 341)
        Me.SplitContainer2.SplitterDistance = 173
        Me.SplitContainer2.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(-3, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Find what:"
        '
        'FindWhatText
        '
        Me.FindWhatText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FindWhatText.Location = New System.Drawing.Point(0, 24)
        Me.FindWhatText.Multiline = True
        Me.FindWhatText.Name = "FindWhatText"
        Me.FindWhatText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.FindWhatText.Size = New System.Drawing.Size(225, 146)
        Me.FindWhatText.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(-3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Replace with:"
        '
        'ReplaceWithText
        '
        Me.ReplaceWithText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReplaceWithText.Location = New System.Drawing.Point(0, 16)
        Me.ReplaceWithText.Multiline = True
        Me.ReplaceWithText.Name = "ReplaceWithText"
        Me.ReplaceWithText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ReplaceWithText.Size = New System.Drawing.Size(225, 145)
        Me.ReplaceWithText.TabIndex = 12
        '
        'ParseTextState
        '
        Me.ParseTextState.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ParseTextState.AutoSize = True
        Me.ParseTextState.Location = New System.Drawing.Point(10, 327)
        Me.ParseTextState.Name = "ParseTextState"
        Me.ParseTextState.Size = New System.Drawing.Size(133, 17)
        Me.ParseTextState.TabIndex = 11
        Me.ParseTextState.Text = "As Text State (Source)"
        Me.ParseTextState.UseVisualStyleBackColor = True
        Me.ParseTextState.Visible = False
        '
        'ContextMenuAdvanced
        '
        Me.ContextMenuAdvanced.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PasteFromClipboardToolStripMenuItem, Me.ToolStripMenuItem4, Me.DeleteItemToolStripMenuItem1, Me.ClearListToolStripMenuItem1, Me.ToolStripMenuItem5, Me.OpenPresetToolStripMenuItem, Me.SavePresetToolStripMenuItem})
        Me.ContextMenuAdvanced.Name = "ContextMenuAdvanced"
        Me.ContextMenuAdvanced.Size = New System.Drawing.Size(186, 126)
        '
        'PasteFromClipboardToolStripMenuItem
        '
        Me.PasteFromClipboardToolStripMenuItem.Name = "PasteFromClipboardToolStripMenuItem"
        Me.PasteFromClipboardToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.PasteFromClipboardToolStripMenuItem.Text = "Paste from Clipboard"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(182, 6)
        '
        'DeleteItemToolStripMenuItem1
        '
        Me.DeleteItemToolStripMenuItem1.Name = "DeleteItemToolStripMenuItem1"
        Me.DeleteItemToolStripMenuItem1.Size = New System.Drawing.Size(185, 22)
        Me.DeleteItemToolStripMenuItem1.Text = "Delete Item"
        '
        'ClearListToolStripMenuItem1
        '
        Me.ClearListToolStripMenuItem1.Name = "ClearListToolStripMenuItem1"
        Me.ClearListToolStripMenuItem1.Size = New System.Drawing.Size(185, 22)
        Me.ClearListToolStripMenuItem1.Text = "Clear List"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(182, 6)
        '
        'OpenPresetToolStripMenuItem
        '
        Me.OpenPresetToolStripMenuItem.Name = "OpenPresetToolStripMenuItem"
        Me.OpenPresetToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.OpenPresetToolStripMenuItem.Text = "Open Preset ..."
        '
        'SavePresetToolStripMenuItem
        '
        Me.SavePresetToolStripMenuItem.Name = "SavePresetToolStripMenuItem"
        Me.SavePresetToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.SavePresetToolStripMenuItem.Text = "Save Preset ..."
        '
        'TextReplacer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(799, 485)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TextReplacer"
        Me.Text = "PDF Text Replace Tool"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenuFiles.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.MainTabControl.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.Group_Page.ResumeLayout(False)
        Me.Group_Page.PerformLayout()
        Me.Group_Corner.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ContextMenuAdvanced.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents MyStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ContextMenuFiles As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SelectFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ClearListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ReplaceWith As System.Windows.Forms.TextBox
    Friend WithEvents FindWhat As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents MyEdit As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents ParseTextState As System.Windows.Forms.CheckBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ReplaceWithText As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents FindWhatText As System.Windows.Forms.TextBox
    Friend WithEvents CurrentFileText As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MainTabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Group_Corner As System.Windows.Forms.GroupBox
    Friend WithEvents LOTP_TR As System.Windows.Forms.Button
    Friend WithEvents LOTP_BR As System.Windows.Forms.Button
    Friend WithEvents LOTP_BL As System.Windows.Forms.Button
    Friend WithEvents LOTP_TL As System.Windows.Forms.Button
    Friend WithEvents Group_Page As System.Windows.Forms.GroupBox
    Friend WithEvents CustomPagesList As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonCustomPages As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_AllPages As System.Windows.Forms.RadioButton
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents StartThis As System.Windows.Forms.ToolStripButton
    Friend WithEvents StopThis As System.Windows.Forms.ToolStripButton
    Friend WithEvents SelectDesFolder As System.Windows.Forms.Button
    Friend WithEvents isToCopy As System.Windows.Forms.RadioButton
    Friend WithEvents isToReplace As System.Windows.Forms.RadioButton
    Friend WithEvents DestFolderText As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuyNowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents WwwPDFMaguscomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnterLicenseKeyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents isCaseSensitive As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewChangedFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewOriginalFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents PasteFromClipBoard As System.Windows.Forms.LinkLabel
    Friend WithEvents ContextMenuAdvanced As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PasteFromClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteItemToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearListToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenPresetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SavePresetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
