<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.ComboDrive = New System.Windows.Forms.ComboBox()
        Me.LabelDrive = New System.Windows.Forms.Label()
        Me.LabelPath = New System.Windows.Forms.Label()
        Me.ListFolder = New System.Windows.Forms.ListView()
        Me.ImageFolder = New System.Windows.Forms.ImageList(Me.components)
        Me.ListFiles = New System.Windows.Forms.ListView()
        Me.Column1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageFile = New System.Windows.Forms.ImageList(Me.components)
        Me.Check = New System.Windows.Forms.CheckBox()
        Me.LinkAll = New System.Windows.Forms.LinkLabel()
        Me.LinkInverse = New System.Windows.Forms.LinkLabel()
        Me.TabFunction = New System.Windows.Forms.TabControl()
        Me.TabCommon = New System.Windows.Forms.TabPage()
        Me.LinkChangeCommon = New System.Windows.Forms.LinkLabel()
        Me.LinkChooseCommon = New System.Windows.Forms.LinkLabel()
        Me.ComboListCommon = New 双龙文件批量改名.ComboList()
        Me.TabReplace = New System.Windows.Forms.TabPage()
        Me.LinkReplaceReplace = New System.Windows.Forms.LinkLabel()
        Me.LabelRangeReplace = New System.Windows.Forms.Label()
        Me.ComboListReplace = New 双龙文件批量改名.ComboList()
        Me.TabExtract = New System.Windows.Forms.TabPage()
        Me.ComboExtractAction = New System.Windows.Forms.ComboBox()
        Me.LabelExtractAction = New System.Windows.Forms.Label()
        Me.LabelExtractRename = New System.Windows.Forms.Label()
        Me.LinkExtractTo = New System.Windows.Forms.LinkLabel()
        Me.ComboExtractChoose2 = New System.Windows.Forms.ComboBox()
        Me.ComboExtractChoose1 = New System.Windows.Forms.ComboBox()
        Me.LabelExtractChoose = New System.Windows.Forms.Label()
        Me.ComboExtractRange = New System.Windows.Forms.ComboBox()
        Me.LabelExtractRange = New System.Windows.Forms.Label()
        Me.ComboListExtract = New 双龙文件批量改名.ComboList()
        Me.LimitComboExtractTo = New 双龙文件批量改名.LimitCombo(Me.components)
        Me.TabClassify = New System.Windows.Forms.TabPage()
        Me.LinkClassify = New System.Windows.Forms.LinkLabel()
        Me.ComboClassifyAction = New System.Windows.Forms.ComboBox()
        Me.LabelClassifyAction = New System.Windows.Forms.Label()
        Me.ComboClassifyType2 = New System.Windows.Forms.ComboBox()
        Me.ComboClassifyType1 = New System.Windows.Forms.ComboBox()
        Me.LabelClassifyType1 = New System.Windows.Forms.Label()
        Me.ComboListClassify = New 双龙文件批量改名.ComboList()
        Me.PictureWait = New System.Windows.Forms.PictureBox()
        Me.TextPath = New System.Windows.Forms.TextBox()
        Me.RadioFile = New System.Windows.Forms.RadioButton()
        Me.RadioFolder = New System.Windows.Forms.RadioButton()
        Me.LabelCheckInfo = New System.Windows.Forms.Label()
        Me.TimerShowCheckInf = New System.Windows.Forms.Timer(Me.components)
        Me.ButtonSaveChange = New System.Windows.Forms.Button()
        Me.ButtonExit = New System.Windows.Forms.Button()
        Me.BackFolder = New System.ComponentModel.BackgroundWorker()
        Me.BackFile = New System.ComponentModel.BackgroundWorker()
        Me.ButtonRefresh = New System.Windows.Forms.Button()
        Me.LinkAbout = New System.Windows.Forms.LinkLabel()
        Me.MenuFilesC = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.剪切TToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.复制CToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Watcher = New System.IO.FileSystemWatcher()
        Me.TabFunction.SuspendLayout()
        Me.TabCommon.SuspendLayout()
        Me.TabReplace.SuspendLayout()
        Me.TabExtract.SuspendLayout()
        Me.TabClassify.SuspendLayout()
        CType(Me.PictureWait, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuFilesC.SuspendLayout()
        CType(Me.Watcher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboDrive
        '
        Me.ComboDrive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDrive.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboDrive.FormattingEnabled = True
        Me.ComboDrive.Location = New System.Drawing.Point(68, 22)
        Me.ComboDrive.Name = "ComboDrive"
        Me.ComboDrive.Size = New System.Drawing.Size(168, 20)
        Me.ComboDrive.TabIndex = 0
        '
        'LabelDrive
        '
        Me.LabelDrive.AutoSize = True
        Me.LabelDrive.BackColor = System.Drawing.Color.Transparent
        Me.LabelDrive.Location = New System.Drawing.Point(21, 25)
        Me.LabelDrive.Name = "LabelDrive"
        Me.LabelDrive.Size = New System.Drawing.Size(41, 12)
        Me.LabelDrive.TabIndex = 1
        Me.LabelDrive.Text = "硬盘："
        '
        'LabelPath
        '
        Me.LabelPath.AutoSize = True
        Me.LabelPath.Location = New System.Drawing.Point(21, 58)
        Me.LabelPath.Name = "LabelPath"
        Me.LabelPath.Size = New System.Drawing.Size(41, 12)
        Me.LabelPath.TabIndex = 2
        Me.LabelPath.Text = "路径："
        '
        'ListFolder
        '
        Me.ListFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListFolder.LargeImageList = Me.ImageFolder
        Me.ListFolder.Location = New System.Drawing.Point(23, 80)
        Me.ListFolder.MultiSelect = False
        Me.ListFolder.Name = "ListFolder"
        Me.ListFolder.Size = New System.Drawing.Size(213, 187)
        Me.ListFolder.TabIndex = 3
        Me.ListFolder.UseCompatibleStateImageBehavior = False
        '
        'ImageFolder
        '
        Me.ImageFolder.ImageStream = CType(resources.GetObject("ImageFolder.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageFolder.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageFolder.Images.SetKeyName(0, "Folder")
        '
        'ListFiles
        '
        Me.ListFiles.BackColor = System.Drawing.Color.White
        Me.ListFiles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListFiles.CheckBoxes = True
        Me.ListFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Column1, Me.Column2})
        Me.ListFiles.HideSelection = False
        Me.ListFiles.LabelEdit = True
        Me.ListFiles.Location = New System.Drawing.Point(254, 46)
        Me.ListFiles.Name = "ListFiles"
        Me.ListFiles.Size = New System.Drawing.Size(422, 221)
        Me.ListFiles.SmallImageList = Me.ImageFile
        Me.ListFiles.TabIndex = 4
        Me.ListFiles.UseCompatibleStateImageBehavior = False
        Me.ListFiles.View = System.Windows.Forms.View.Details
        '
        'Column1
        '
        Me.Column1.Text = "文件名"
        Me.Column1.Width = 300
        '
        'Column2
        '
        Me.Column2.Text = "大小"
        Me.Column2.Width = 84
        '
        'ImageFile
        '
        Me.ImageFile.ImageStream = CType(resources.GetObject("ImageFile.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageFile.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageFile.Images.SetKeyName(0, "18.ico")
        Me.ImageFile.Images.SetKeyName(1, "5.ico")
        '
        'Check
        '
        Me.Check.AutoSize = True
        Me.Check.Checked = True
        Me.Check.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Check.Location = New System.Drawing.Point(254, 22)
        Me.Check.Name = "Check"
        Me.Check.Size = New System.Drawing.Size(46, 16)
        Me.Check.TabIndex = 5
        Me.Check.Text = "勾选"
        Me.Check.UseVisualStyleBackColor = True
        '
        'LinkAll
        '
        Me.LinkAll.AutoSize = True
        Me.LinkAll.Location = New System.Drawing.Point(612, 25)
        Me.LinkAll.Name = "LinkAll"
        Me.LinkAll.Size = New System.Drawing.Size(29, 12)
        Me.LinkAll.TabIndex = 6
        Me.LinkAll.TabStop = True
        Me.LinkAll.Text = "全选"
        '
        'LinkInverse
        '
        Me.LinkInverse.AutoSize = True
        Me.LinkInverse.Location = New System.Drawing.Point(647, 25)
        Me.LinkInverse.Name = "LinkInverse"
        Me.LinkInverse.Size = New System.Drawing.Size(29, 12)
        Me.LinkInverse.TabIndex = 7
        Me.LinkInverse.TabStop = True
        Me.LinkInverse.Text = "反选"
        '
        'TabFunction
        '
        Me.TabFunction.Controls.Add(Me.TabCommon)
        Me.TabFunction.Controls.Add(Me.TabReplace)
        Me.TabFunction.Controls.Add(Me.TabExtract)
        Me.TabFunction.Controls.Add(Me.TabClassify)
        Me.TabFunction.Location = New System.Drawing.Point(23, 273)
        Me.TabFunction.Name = "TabFunction"
        Me.TabFunction.SelectedIndex = 0
        Me.TabFunction.Size = New System.Drawing.Size(652, 173)
        Me.TabFunction.TabIndex = 8
        '
        'TabCommon
        '
        Me.TabCommon.Controls.Add(Me.LinkChangeCommon)
        Me.TabCommon.Controls.Add(Me.LinkChooseCommon)
        Me.TabCommon.Controls.Add(Me.ComboListCommon)
        Me.TabCommon.Location = New System.Drawing.Point(4, 22)
        Me.TabCommon.Name = "TabCommon"
        Me.TabCommon.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCommon.Size = New System.Drawing.Size(644, 147)
        Me.TabCommon.TabIndex = 0
        Me.TabCommon.Text = "通配修改"
        Me.TabCommon.UseVisualStyleBackColor = True
        '
        'LinkChangeCommon
        '
        Me.LinkChangeCommon.AutoSize = True
        Me.LinkChangeCommon.Location = New System.Drawing.Point(15, 82)
        Me.LinkChangeCommon.Name = "LinkChangeCommon"
        Me.LinkChangeCommon.Size = New System.Drawing.Size(41, 12)
        Me.LinkChangeCommon.TabIndex = 4
        Me.LinkChangeCommon.TabStop = True
        Me.LinkChangeCommon.Text = "更改："
        '
        'LinkChooseCommon
        '
        Me.LinkChooseCommon.AutoSize = True
        Me.LinkChooseCommon.Location = New System.Drawing.Point(15, 45)
        Me.LinkChooseCommon.Name = "LinkChooseCommon"
        Me.LinkChooseCommon.Size = New System.Drawing.Size(41, 12)
        Me.LinkChooseCommon.TabIndex = 3
        Me.LinkChooseCommon.TabStop = True
        Me.LinkChooseCommon.Text = "筛选："
        '
        'ComboListCommon
        '
        Me.ComboListCommon.AutoScroll = True
        Me.ComboListCommon.BackColor = System.Drawing.Color.White
        Me.ComboListCommon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ComboListCommon.Location = New System.Drawing.Point(62, 21)
        Me.ComboListCommon.Name = "ComboListCommon"
        Me.ComboListCommon.Size = New System.Drawing.Size(555, 102)
        Me.ComboListCommon.TabIndex = 0
        '
        'TabReplace
        '
        Me.TabReplace.Controls.Add(Me.LinkReplaceReplace)
        Me.TabReplace.Controls.Add(Me.LabelRangeReplace)
        Me.TabReplace.Controls.Add(Me.ComboListReplace)
        Me.TabReplace.Location = New System.Drawing.Point(4, 22)
        Me.TabReplace.Name = "TabReplace"
        Me.TabReplace.Padding = New System.Windows.Forms.Padding(3)
        Me.TabReplace.Size = New System.Drawing.Size(644, 147)
        Me.TabReplace.TabIndex = 1
        Me.TabReplace.Text = "逻辑替换"
        Me.TabReplace.UseVisualStyleBackColor = True
        '
        'LinkReplaceReplace
        '
        Me.LinkReplaceReplace.AutoSize = True
        Me.LinkReplaceReplace.Location = New System.Drawing.Point(14, 86)
        Me.LinkReplaceReplace.Name = "LinkReplaceReplace"
        Me.LinkReplaceReplace.Size = New System.Drawing.Size(41, 12)
        Me.LinkReplaceReplace.TabIndex = 2
        Me.LinkReplaceReplace.TabStop = True
        Me.LinkReplaceReplace.Text = "替换："
        '
        'LabelRangeReplace
        '
        Me.LabelRangeReplace.AutoSize = True
        Me.LabelRangeReplace.Location = New System.Drawing.Point(14, 34)
        Me.LabelRangeReplace.Name = "LabelRangeReplace"
        Me.LabelRangeReplace.Size = New System.Drawing.Size(41, 12)
        Me.LabelRangeReplace.TabIndex = 1
        Me.LabelRangeReplace.Text = "范围："
        '
        'ComboListReplace
        '
        Me.ComboListReplace.AutoScroll = True
        Me.ComboListReplace.BackColor = System.Drawing.Color.White
        Me.ComboListReplace.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ComboListReplace.Location = New System.Drawing.Point(61, 16)
        Me.ComboListReplace.Name = "ComboListReplace"
        Me.ComboListReplace.Size = New System.Drawing.Size(561, 115)
        Me.ComboListReplace.TabIndex = 0
        '
        'TabExtract
        '
        Me.TabExtract.Controls.Add(Me.ComboExtractAction)
        Me.TabExtract.Controls.Add(Me.LabelExtractAction)
        Me.TabExtract.Controls.Add(Me.LabelExtractRename)
        Me.TabExtract.Controls.Add(Me.LinkExtractTo)
        Me.TabExtract.Controls.Add(Me.ComboExtractChoose2)
        Me.TabExtract.Controls.Add(Me.ComboExtractChoose1)
        Me.TabExtract.Controls.Add(Me.LabelExtractChoose)
        Me.TabExtract.Controls.Add(Me.ComboExtractRange)
        Me.TabExtract.Controls.Add(Me.LabelExtractRange)
        Me.TabExtract.Controls.Add(Me.ComboListExtract)
        Me.TabExtract.Controls.Add(Me.LimitComboExtractTo)
        Me.TabExtract.Location = New System.Drawing.Point(4, 22)
        Me.TabExtract.Name = "TabExtract"
        Me.TabExtract.Size = New System.Drawing.Size(644, 147)
        Me.TabExtract.TabIndex = 2
        Me.TabExtract.Text = "逻辑提取"
        Me.TabExtract.UseVisualStyleBackColor = True
        '
        'ComboExtractAction
        '
        Me.ComboExtractAction.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.ComboExtractAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboExtractAction.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboExtractAction.FormattingEnabled = True
        Me.ComboExtractAction.Items.AddRange(New Object() {"移动", "复制"})
        Me.ComboExtractAction.Location = New System.Drawing.Point(548, 20)
        Me.ComboExtractAction.Name = "ComboExtractAction"
        Me.ComboExtractAction.Size = New System.Drawing.Size(65, 20)
        Me.ComboExtractAction.TabIndex = 11
        '
        'LabelExtractAction
        '
        Me.LabelExtractAction.AutoSize = True
        Me.LabelExtractAction.Location = New System.Drawing.Point(511, 25)
        Me.LabelExtractAction.Name = "LabelExtractAction"
        Me.LabelExtractAction.Size = New System.Drawing.Size(41, 12)
        Me.LabelExtractAction.TabIndex = 10
        Me.LabelExtractAction.Text = "操作："
        '
        'LabelExtractRename
        '
        Me.LabelExtractRename.AutoSize = True
        Me.LabelExtractRename.Location = New System.Drawing.Point(24, 68)
        Me.LabelExtractRename.Name = "LabelExtractRename"
        Me.LabelExtractRename.Size = New System.Drawing.Size(41, 12)
        Me.LabelExtractRename.TabIndex = 8
        Me.LabelExtractRename.Text = "改名："
        '
        'LinkExtractTo
        '
        Me.LinkExtractTo.AutoSize = True
        Me.LinkExtractTo.Location = New System.Drawing.Point(22, 109)
        Me.LinkExtractTo.Name = "LinkExtractTo"
        Me.LinkExtractTo.Size = New System.Drawing.Size(53, 12)
        Me.LinkExtractTo.TabIndex = 7
        Me.LinkExtractTo.TabStop = True
        Me.LinkExtractTo.Text = "提取至："
        '
        'ComboExtractChoose2
        '
        Me.ComboExtractChoose2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.ComboExtractChoose2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboExtractChoose2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboExtractChoose2.FormattingEnabled = True
        Me.ComboExtractChoose2.Location = New System.Drawing.Point(392, 20)
        Me.ComboExtractChoose2.Name = "ComboExtractChoose2"
        Me.ComboExtractChoose2.Size = New System.Drawing.Size(108, 20)
        Me.ComboExtractChoose2.TabIndex = 4
        '
        'ComboExtractChoose1
        '
        Me.ComboExtractChoose1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.ComboExtractChoose1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboExtractChoose1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboExtractChoose1.FormattingEnabled = True
        Me.ComboExtractChoose1.Location = New System.Drawing.Point(276, 20)
        Me.ComboExtractChoose1.Name = "ComboExtractChoose1"
        Me.ComboExtractChoose1.Size = New System.Drawing.Size(104, 20)
        Me.ComboExtractChoose1.TabIndex = 3
        '
        'LabelExtractChoose
        '
        Me.LabelExtractChoose.AutoSize = True
        Me.LabelExtractChoose.Location = New System.Drawing.Point(229, 25)
        Me.LabelExtractChoose.Name = "LabelExtractChoose"
        Me.LabelExtractChoose.Size = New System.Drawing.Size(41, 12)
        Me.LabelExtractChoose.TabIndex = 2
        Me.LabelExtractChoose.Text = "筛选："
        '
        'ComboExtractRange
        '
        Me.ComboExtractRange.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.ComboExtractRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboExtractRange.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboExtractRange.FormattingEnabled = True
        Me.ComboExtractRange.Location = New System.Drawing.Point(71, 20)
        Me.ComboExtractRange.Name = "ComboExtractRange"
        Me.ComboExtractRange.Size = New System.Drawing.Size(138, 20)
        Me.ComboExtractRange.TabIndex = 1
        '
        'LabelExtractRange
        '
        Me.LabelExtractRange.AutoSize = True
        Me.LabelExtractRange.Location = New System.Drawing.Point(24, 25)
        Me.LabelExtractRange.Name = "LabelExtractRange"
        Me.LabelExtractRange.Size = New System.Drawing.Size(41, 12)
        Me.LabelExtractRange.TabIndex = 0
        Me.LabelExtractRange.Text = "范围："
        '
        'ComboListExtract
        '
        Me.ComboListExtract.AutoScroll = True
        Me.ComboListExtract.BackColor = System.Drawing.Color.White
        Me.ComboListExtract.Location = New System.Drawing.Point(59, 56)
        Me.ComboListExtract.Name = "ComboListExtract"
        Me.ComboListExtract.Size = New System.Drawing.Size(555, 34)
        Me.ComboListExtract.TabIndex = 9
        '
        'LimitComboExtractTo
        '
        Me.LimitComboExtractTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.LimitComboExtractTo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LimitComboExtractTo.ForbiddenString = CType(resources.GetObject("LimitComboExtractTo.ForbiddenString"), System.Collections.Generic.List(Of Char))
        Me.LimitComboExtractTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LimitComboExtractTo.FormattingEnabled = True
        Me.LimitComboExtractTo.Items.AddRange(New Object() {"根目录"})
        Me.LimitComboExtractTo.Location = New System.Drawing.Point(83, 106)
        Me.LimitComboExtractTo.Name = "LimitComboExtractTo"
        Me.LimitComboExtractTo.SelectItemColor = System.Drawing.Color.Blue
        Me.LimitComboExtractTo.Size = New System.Drawing.Size(473, 20)
        Me.LimitComboExtractTo.TabIndex = 6
        Me.LimitComboExtractTo.ToolTipText = ""
        '
        'TabClassify
        '
        Me.TabClassify.Controls.Add(Me.LinkClassify)
        Me.TabClassify.Controls.Add(Me.ComboClassifyAction)
        Me.TabClassify.Controls.Add(Me.LabelClassifyAction)
        Me.TabClassify.Controls.Add(Me.ComboClassifyType2)
        Me.TabClassify.Controls.Add(Me.ComboClassifyType1)
        Me.TabClassify.Controls.Add(Me.LabelClassifyType1)
        Me.TabClassify.Controls.Add(Me.ComboListClassify)
        Me.TabClassify.Location = New System.Drawing.Point(4, 22)
        Me.TabClassify.Name = "TabClassify"
        Me.TabClassify.Size = New System.Drawing.Size(644, 147)
        Me.TabClassify.TabIndex = 3
        Me.TabClassify.Text = "分类"
        Me.TabClassify.UseVisualStyleBackColor = True
        '
        'LinkClassify
        '
        Me.LinkClassify.AutoSize = True
        Me.LinkClassify.Location = New System.Drawing.Point(25, 81)
        Me.LinkClassify.Name = "LinkClassify"
        Me.LinkClassify.Size = New System.Drawing.Size(29, 12)
        Me.LinkClassify.TabIndex = 14
        Me.LinkClassify.TabStop = True
        Me.LinkClassify.Text = "分类"
        '
        'ComboClassifyAction
        '
        Me.ComboClassifyAction.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.ComboClassifyAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboClassifyAction.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboClassifyAction.FormattingEnabled = True
        Me.ComboClassifyAction.Items.AddRange(New Object() {"移动", "复制"})
        Me.ComboClassifyAction.Location = New System.Drawing.Point(437, 19)
        Me.ComboClassifyAction.Name = "ComboClassifyAction"
        Me.ComboClassifyAction.Size = New System.Drawing.Size(65, 20)
        Me.ComboClassifyAction.TabIndex = 13
        '
        'LabelClassifyAction
        '
        Me.LabelClassifyAction.AutoSize = True
        Me.LabelClassifyAction.Location = New System.Drawing.Point(400, 24)
        Me.LabelClassifyAction.Name = "LabelClassifyAction"
        Me.LabelClassifyAction.Size = New System.Drawing.Size(41, 12)
        Me.LabelClassifyAction.TabIndex = 12
        Me.LabelClassifyAction.Text = "操作："
        '
        'ComboClassifyType2
        '
        Me.ComboClassifyType2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.ComboClassifyType2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboClassifyType2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboClassifyType2.FormattingEnabled = True
        Me.ComboClassifyType2.Location = New System.Drawing.Point(227, 19)
        Me.ComboClassifyType2.Name = "ComboClassifyType2"
        Me.ComboClassifyType2.Size = New System.Drawing.Size(148, 20)
        Me.ComboClassifyType2.TabIndex = 2
        '
        'ComboClassifyType1
        '
        Me.ComboClassifyType1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.ComboClassifyType1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboClassifyType1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboClassifyType1.FormattingEnabled = True
        Me.ComboClassifyType1.Items.AddRange(New Object() {"单层分类"})
        Me.ComboClassifyType1.Location = New System.Drawing.Point(101, 19)
        Me.ComboClassifyType1.Name = "ComboClassifyType1"
        Me.ComboClassifyType1.Size = New System.Drawing.Size(94, 20)
        Me.ComboClassifyType1.TabIndex = 1
        '
        'LabelClassifyType1
        '
        Me.LabelClassifyType1.AutoSize = True
        Me.LabelClassifyType1.Location = New System.Drawing.Point(25, 23)
        Me.LabelClassifyType1.Name = "LabelClassifyType1"
        Me.LabelClassifyType1.Size = New System.Drawing.Size(65, 12)
        Me.LabelClassifyType1.TabIndex = 0
        Me.LabelClassifyType1.Text = "分类方式："
        '
        'ComboListClassify
        '
        Me.ComboListClassify.AutoScroll = True
        Me.ComboListClassify.BackColor = System.Drawing.Color.White
        Me.ComboListClassify.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ComboListClassify.Location = New System.Drawing.Point(60, 49)
        Me.ComboListClassify.Name = "ComboListClassify"
        Me.ComboListClassify.Size = New System.Drawing.Size(554, 82)
        Me.ComboListClassify.TabIndex = 3
        '
        'PictureWait
        '
        Me.PictureWait.Image = CType(resources.GetObject("PictureWait.Image"), System.Drawing.Image)
        Me.PictureWait.Location = New System.Drawing.Point(584, 20)
        Me.PictureWait.Name = "PictureWait"
        Me.PictureWait.Size = New System.Drawing.Size(22, 20)
        Me.PictureWait.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureWait.TabIndex = 20
        Me.PictureWait.TabStop = False
        Me.PictureWait.Visible = False
        '
        'TextPath
        '
        Me.TextPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextPath.Location = New System.Drawing.Point(68, 53)
        Me.TextPath.Name = "TextPath"
        Me.TextPath.Size = New System.Drawing.Size(151, 21)
        Me.TextPath.TabIndex = 24
        '
        'RadioFile
        '
        Me.RadioFile.AutoSize = True
        Me.RadioFile.Checked = True
        Me.RadioFile.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.RadioFile.Location = New System.Drawing.Point(326, 21)
        Me.RadioFile.Name = "RadioFile"
        Me.RadioFile.Size = New System.Drawing.Size(46, 16)
        Me.RadioFile.TabIndex = 25
        Me.RadioFile.TabStop = True
        Me.RadioFile.Text = "文件"
        Me.RadioFile.UseVisualStyleBackColor = True
        '
        'RadioFolder
        '
        Me.RadioFolder.AutoSize = True
        Me.RadioFolder.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.RadioFolder.Location = New System.Drawing.Point(379, 21)
        Me.RadioFolder.Name = "RadioFolder"
        Me.RadioFolder.Size = New System.Drawing.Size(58, 16)
        Me.RadioFolder.TabIndex = 26
        Me.RadioFolder.Text = "文件夹"
        Me.RadioFolder.UseVisualStyleBackColor = True
        '
        'LabelCheckInfo
        '
        Me.LabelCheckInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelCheckInfo.BackColor = System.Drawing.Color.Transparent
        Me.LabelCheckInfo.Location = New System.Drawing.Point(415, 270)
        Me.LabelCheckInfo.Name = "LabelCheckInfo"
        Me.LabelCheckInfo.Size = New System.Drawing.Size(259, 22)
        Me.LabelCheckInfo.TabIndex = 27
        Me.LabelCheckInfo.Text = "已选择：0/0"
        Me.LabelCheckInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TimerShowCheckInf
        '
        Me.TimerShowCheckInf.Enabled = True
        Me.TimerShowCheckInf.Interval = 1200
        '
        'ButtonSaveChange
        '
        Me.ButtonSaveChange.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.ButtonSaveChange.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonSaveChange.Location = New System.Drawing.Point(473, 454)
        Me.ButtonSaveChange.Name = "ButtonSaveChange"
        Me.ButtonSaveChange.Size = New System.Drawing.Size(94, 28)
        Me.ButtonSaveChange.TabIndex = 28
        Me.ButtonSaveChange.Text = "保存修改"
        Me.ButtonSaveChange.UseVisualStyleBackColor = False
        '
        'ButtonExit
        '
        Me.ButtonExit.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.ButtonExit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonExit.Location = New System.Drawing.Point(601, 454)
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Size = New System.Drawing.Size(75, 28)
        Me.ButtonExit.TabIndex = 29
        Me.ButtonExit.Text = "退出"
        Me.ButtonExit.UseVisualStyleBackColor = False
        '
        'BackFolder
        '
        Me.BackFolder.WorkerReportsProgress = True
        Me.BackFolder.WorkerSupportsCancellation = True
        '
        'BackFile
        '
        Me.BackFile.WorkerReportsProgress = True
        Me.BackFile.WorkerSupportsCancellation = True
        '
        'ButtonRefresh
        '
        Me.ButtonRefresh.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.ButtonRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ButtonRefresh.Location = New System.Drawing.Point(219, 53)
        Me.ButtonRefresh.Name = "ButtonRefresh"
        Me.ButtonRefresh.Size = New System.Drawing.Size(17, 21)
        Me.ButtonRefresh.TabIndex = 30
        Me.ButtonRefresh.Text = "R"
        Me.ButtonRefresh.UseVisualStyleBackColor = False
        '
        'LinkAbout
        '
        Me.LinkAbout.AutoSize = True
        Me.LinkAbout.Location = New System.Drawing.Point(25, 462)
        Me.LinkAbout.Name = "LinkAbout"
        Me.LinkAbout.Size = New System.Drawing.Size(59, 12)
        Me.LinkAbout.TabIndex = 31
        Me.LinkAbout.TabStop = True
        Me.LinkAbout.Text = "LinkAbout"
        '
        'MenuFilesC
        '
        Me.MenuFilesC.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.剪切TToolStripMenuItem, Me.复制CToolStripMenuItem})
        Me.MenuFilesC.Name = "MenuFilesC"
        Me.MenuFilesC.Size = New System.Drawing.Size(153, 70)
        '
        '剪切TToolStripMenuItem
        '
        Me.剪切TToolStripMenuItem.Name = "剪切TToolStripMenuItem"
        Me.剪切TToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.剪切TToolStripMenuItem.Text = "剪切(&T)"
        '
        '复制CToolStripMenuItem
        '
        Me.复制CToolStripMenuItem.Name = "复制CToolStripMenuItem"
        Me.复制CToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.复制CToolStripMenuItem.Text = "复制(&C)"
        '
        'Watcher
        '
        Me.Watcher.EnableRaisingEvents = True
        Me.Watcher.SynchronizingObject = Me
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(699, 492)
        Me.Controls.Add(Me.LinkAbout)
        Me.Controls.Add(Me.ButtonRefresh)
        Me.Controls.Add(Me.ButtonExit)
        Me.Controls.Add(Me.ButtonSaveChange)
        Me.Controls.Add(Me.LabelCheckInfo)
        Me.Controls.Add(Me.RadioFolder)
        Me.Controls.Add(Me.RadioFile)
        Me.Controls.Add(Me.TextPath)
        Me.Controls.Add(Me.PictureWait)
        Me.Controls.Add(Me.TabFunction)
        Me.Controls.Add(Me.LinkInverse)
        Me.Controls.Add(Me.LinkAll)
        Me.Controls.Add(Me.Check)
        Me.Controls.Add(Me.ListFiles)
        Me.Controls.Add(Me.ListFolder)
        Me.Controls.Add(Me.LabelPath)
        Me.Controls.Add(Me.LabelDrive)
        Me.Controls.Add(Me.ComboDrive)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormMain"
        Me.Text = "双龙文件批量改名"
        Me.TabFunction.ResumeLayout(False)
        Me.TabCommon.ResumeLayout(False)
        Me.TabCommon.PerformLayout()
        Me.TabReplace.ResumeLayout(False)
        Me.TabReplace.PerformLayout()
        Me.TabExtract.ResumeLayout(False)
        Me.TabExtract.PerformLayout()
        Me.TabClassify.ResumeLayout(False)
        Me.TabClassify.PerformLayout()
        CType(Me.PictureWait, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuFilesC.ResumeLayout(False)
        CType(Me.Watcher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboDrive As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDrive As System.Windows.Forms.Label
    Friend WithEvents LabelPath As System.Windows.Forms.Label
    Friend WithEvents ListFolder As System.Windows.Forms.ListView
    Friend WithEvents ListFiles As System.Windows.Forms.ListView
    Friend WithEvents ImageFolder As System.Windows.Forms.ImageList
    Friend WithEvents ImageFile As System.Windows.Forms.ImageList
    Friend WithEvents Check As System.Windows.Forms.CheckBox
    Friend WithEvents LinkAll As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkInverse As System.Windows.Forms.LinkLabel
    Friend WithEvents TabFunction As System.Windows.Forms.TabControl
    Friend WithEvents TabCommon As System.Windows.Forms.TabPage
    Friend WithEvents TabReplace As System.Windows.Forms.TabPage
    Friend WithEvents PictureWait As System.Windows.Forms.PictureBox
    Friend WithEvents TextPath As System.Windows.Forms.TextBox
    Friend WithEvents RadioFile As System.Windows.Forms.RadioButton
    Friend WithEvents RadioFolder As System.Windows.Forms.RadioButton
    Friend WithEvents Column1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ComboListCommon As 双龙文件批量改名.ComboList
    Friend WithEvents LinkChooseCommon As System.Windows.Forms.LinkLabel
    Friend WithEvents LabelCheckInfo As System.Windows.Forms.Label
    Friend WithEvents TimerShowCheckInf As System.Windows.Forms.Timer
    Friend WithEvents Column2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LinkChangeCommon As System.Windows.Forms.LinkLabel
    Friend WithEvents ButtonSaveChange As System.Windows.Forms.Button
    Friend WithEvents ButtonExit As System.Windows.Forms.Button
    Friend WithEvents ComboListReplace As 双龙文件批量改名.ComboList
    Friend WithEvents LabelRangeReplace As System.Windows.Forms.Label
    Friend WithEvents LinkReplaceReplace As System.Windows.Forms.LinkLabel
    Friend WithEvents BackFolder As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackFile As System.ComponentModel.BackgroundWorker
    Friend WithEvents TabExtract As System.Windows.Forms.TabPage
    Friend WithEvents LimitComboExtractTo As 双龙文件批量改名.LimitCombo
    Friend WithEvents ComboExtractChoose2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboExtractChoose1 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelExtractChoose As System.Windows.Forms.Label
    Friend WithEvents ComboExtractRange As System.Windows.Forms.ComboBox
    Friend WithEvents LabelExtractRange As System.Windows.Forms.Label
    Friend WithEvents LinkExtractTo As System.Windows.Forms.LinkLabel
    Friend WithEvents ComboListExtract As 双龙文件批量改名.ComboList
    Friend WithEvents LabelExtractRename As System.Windows.Forms.Label
    Friend WithEvents ComboExtractAction As System.Windows.Forms.ComboBox
    Friend WithEvents LabelExtractAction As System.Windows.Forms.Label
    Friend WithEvents TabClassify As System.Windows.Forms.TabPage
    Friend WithEvents ComboClassifyType2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboClassifyType1 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelClassifyType1 As System.Windows.Forms.Label
    Friend WithEvents ComboListClassify As 双龙文件批量改名.ComboList
    Friend WithEvents ComboClassifyAction As System.Windows.Forms.ComboBox
    Friend WithEvents LabelClassifyAction As System.Windows.Forms.Label
    Friend WithEvents LinkClassify As System.Windows.Forms.LinkLabel
    Friend WithEvents ButtonRefresh As System.Windows.Forms.Button
    Friend WithEvents LinkAbout As System.Windows.Forms.LinkLabel
    Friend WithEvents MenuFilesC As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 复制CToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 剪切TToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Watcher As System.IO.FileSystemWatcher

End Class
