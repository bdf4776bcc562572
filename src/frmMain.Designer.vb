<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.AxSpreadsheet1 = New AxOWC11.AxSpreadsheet()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.AxSpreadsheet2 = New AxOWC11.AxSpreadsheet()
        Me.dlgOpenXLS = New System.Windows.Forms.OpenFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxCol1 = New System.Windows.Forms.ComboBox()
        Me.cbxCol2 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.bMatch = New System.Windows.Forms.Button()
        Me.rbText = New System.Windows.Forms.RadioButton()
        Me.rbValues = New System.Windows.Forms.RadioButton()
        Me.flIgnoreCase = New System.Windows.Forms.CheckBox()
        Me.cbxValues = New System.Windows.Forms.ComboBox()
        Me.lView = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lRows1 = New System.Windows.Forms.Label()
        Me.lRows2 = New System.Windows.Forms.Label()
        Me.cbxTotal1 = New System.Windows.Forms.ComboBox()
        Me.lResult1 = New System.Windows.Forms.Label()
        Me.lResult2 = New System.Windows.Forms.Label()
        Me.cbxTotal2 = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbViewAll = New System.Windows.Forms.RadioButton()
        Me.rbUnmatched = New System.Windows.Forms.RadioButton()
        Me.rbMatched = New System.Windows.Forms.RadioButton()
        Me.ttOpen1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.AxSession1 = New AxMSMAPI.AxMAPISession()
        Me.AxMsg1 = New AxMSMAPI.AxMAPIMessages()
        Me.lResult3 = New System.Windows.Forms.Label()
        Me.cbxTotal3 = New System.Windows.Forms.ComboBox()
        Me.lRows3 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.AxSpreadsheet3 = New AxOWC11.AxSpreadsheet()
        Me.cbxCol3 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tSearch = New System.Windows.Forms.TextBox()
        Me.bClear = New System.Windows.Forms.Button()
        Me.bSearch = New System.Windows.Forms.Button()
        Me.bMail3 = New System.Windows.Forms.Button()
        Me.bPrint3 = New System.Windows.Forms.Button()
        Me.bHideShow3 = New System.Windows.Forms.Button()
        Me.bSave3 = New System.Windows.Forms.Button()
        Me.bLoad3 = New System.Windows.Forms.Button()
        Me.bMail2 = New System.Windows.Forms.Button()
        Me.bMail1 = New System.Windows.Forms.Button()
        Me.bPrint2 = New System.Windows.Forms.Button()
        Me.bPrint1 = New System.Windows.Forms.Button()
        Me.bHideShow2 = New System.Windows.Forms.Button()
        Me.bHideShow1 = New System.Windows.Forms.Button()
        Me.bCalc1 = New System.Windows.Forms.Button()
        Me.bSave2 = New System.Windows.Forms.Button()
        Me.bSave1 = New System.Windows.Forms.Button()
        Me.bLoad2 = New System.Windows.Forms.Button()
        Me.bLoad1 = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.AxSpreadsheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.AxSpreadsheet2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.AxSession1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxMsg1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.AxSpreadsheet3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.White
        Me.ImageList1.Images.SetKeyName(0, "btnOpen.bmp")
        Me.ImageList1.Images.SetKeyName(1, "btnSave.bmp")
        Me.ImageList1.Images.SetKeyName(2, "calc.ico")
        Me.ImageList1.Images.SetKeyName(3, "btnHideShow.bmp")
        Me.ImageList1.Images.SetKeyName(4, "btnPrint.bmp")
        Me.ImageList1.Images.SetKeyName(5, "btnEMail.bmp")
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.AxSpreadsheet1)
        Me.Panel1.Location = New System.Drawing.Point(8, 93)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(833, 134)
        Me.Panel1.TabIndex = 2
        '
        'AxSpreadsheet1
        '
        Me.AxSpreadsheet1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AxSpreadsheet1.DataSource = Nothing
        Me.AxSpreadsheet1.Enabled = True
        Me.AxSpreadsheet1.Location = New System.Drawing.Point(-2, 0)
        Me.AxSpreadsheet1.Name = "AxSpreadsheet1"
        Me.AxSpreadsheet1.OcxState = CType(resources.GetObject("AxSpreadsheet1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxSpreadsheet1.Size = New System.Drawing.Size(830, 113)
        Me.AxSpreadsheet1.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.AxSpreadsheet2)
        Me.Panel2.Location = New System.Drawing.Point(8, 204)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(833, 96)
        Me.Panel2.TabIndex = 3
        '
        'AxSpreadsheet2
        '
        Me.AxSpreadsheet2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AxSpreadsheet2.DataSource = Nothing
        Me.AxSpreadsheet2.Enabled = True
        Me.AxSpreadsheet2.Location = New System.Drawing.Point(-2, 0)
        Me.AxSpreadsheet2.Name = "AxSpreadsheet2"
        Me.AxSpreadsheet2.OcxState = CType(resources.GetObject("AxSpreadsheet2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxSpreadsheet2.Size = New System.Drawing.Size(830, 89)
        Me.AxSpreadsheet2.TabIndex = 2
        '
        'dlgOpenXLS
        '
        Me.dlgOpenXLS.DefaultExt = "xls"
        Me.dlgOpenXLS.Filter = "MS Excel Files (*.xls, *.xlsx)|*.xls; *.xlsx"
        Me.dlgOpenXLS.Title = "Open Workbook"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Spreadsheet 1 Columns"
        '
        'cbxCol1
        '
        Me.cbxCol1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cbxCol1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbxCol1.FormattingEnabled = True
        Me.cbxCol1.Location = New System.Drawing.Point(8, 27)
        Me.cbxCol1.Name = "cbxCol1"
        Me.cbxCol1.Size = New System.Drawing.Size(137, 21)
        Me.cbxCol1.TabIndex = 9
        '
        'cbxCol2
        '
        Me.cbxCol2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cbxCol2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbxCol2.FormattingEnabled = True
        Me.cbxCol2.Location = New System.Drawing.Point(151, 27)
        Me.cbxCol2.Name = "cbxCol2"
        Me.cbxCol2.Size = New System.Drawing.Size(137, 21)
        Me.cbxCol2.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.Location = New System.Drawing.Point(148, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Spreadsheet 2 Columns"
        '
        'bMatch
        '
        Me.bMatch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bMatch.Location = New System.Drawing.Point(312, 55)
        Me.bMatch.Name = "bMatch"
        Me.bMatch.Size = New System.Drawing.Size(93, 25)
        Me.bMatch.TabIndex = 12
        Me.bMatch.Text = "Match"
        Me.bMatch.UseVisualStyleBackColor = True
        '
        'rbText
        '
        Me.rbText.AutoSize = True
        Me.rbText.Checked = True
        Me.rbText.Location = New System.Drawing.Point(628, 446)
        Me.rbText.Name = "rbText"
        Me.rbText.Size = New System.Drawing.Size(46, 17)
        Me.rbText.TabIndex = 13
        Me.rbText.TabStop = True
        Me.rbText.Text = "Text"
        Me.rbText.UseVisualStyleBackColor = True
        Me.rbText.Visible = False
        '
        'rbValues
        '
        Me.rbValues.AutoSize = True
        Me.rbValues.Location = New System.Drawing.Point(680, 446)
        Me.rbValues.Name = "rbValues"
        Me.rbValues.Size = New System.Drawing.Size(57, 17)
        Me.rbValues.TabIndex = 14
        Me.rbValues.TabStop = True
        Me.rbValues.Text = "Values"
        Me.rbValues.UseVisualStyleBackColor = True
        Me.rbValues.Visible = False
        '
        'flIgnoreCase
        '
        Me.flIgnoreCase.AutoSize = True
        Me.flIgnoreCase.Checked = True
        Me.flIgnoreCase.CheckState = System.Windows.Forms.CheckState.Checked
        Me.flIgnoreCase.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.flIgnoreCase.Location = New System.Drawing.Point(628, 469)
        Me.flIgnoreCase.Name = "flIgnoreCase"
        Me.flIgnoreCase.Size = New System.Drawing.Size(83, 17)
        Me.flIgnoreCase.TabIndex = 15
        Me.flIgnoreCase.Text = "Ignore Case"
        Me.flIgnoreCase.UseVisualStyleBackColor = True
        Me.flIgnoreCase.Visible = False
        '
        'cbxValues
        '
        Me.cbxValues.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cbxValues.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbxValues.FormattingEnabled = True
        Me.cbxValues.Location = New System.Drawing.Point(454, 27)
        Me.cbxValues.Name = "cbxValues"
        Me.cbxValues.Size = New System.Drawing.Size(245, 21)
        Me.cbxValues.Sorted = True
        Me.cbxValues.TabIndex = 17
        '
        'lView
        '
        Me.lView.AutoSize = True
        Me.lView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lView.Location = New System.Drawing.Point(450, 9)
        Me.lView.Name = "lView"
        Me.lView.Size = New System.Drawing.Size(94, 13)
        Me.lView.TabIndex = 16
        Me.lView.Text = "Value to Match on"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(591, 5)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(170, 17)
        Me.ProgressBar1.TabIndex = 18
        Me.ProgressBar1.Visible = False
        '
        'lRows1
        '
        Me.lRows1.AutoSize = True
        Me.lRows1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lRows1.Location = New System.Drawing.Point(150, 76)
        Me.lRows1.Name = "lRows1"
        Me.lRows1.Size = New System.Drawing.Size(16, 13)
        Me.lRows1.TabIndex = 21
        Me.lRows1.Text = "of"
        '
        'lRows2
        '
        Me.lRows2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lRows2.AutoSize = True
        Me.lRows2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lRows2.Location = New System.Drawing.Point(149, 191)
        Me.lRows2.Name = "lRows2"
        Me.lRows2.Size = New System.Drawing.Size(16, 13)
        Me.lRows2.TabIndex = 22
        Me.lRows2.Text = "of"
        '
        'cbxTotal1
        '
        Me.cbxTotal1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbxTotal1.FormattingEnabled = True
        Me.cbxTotal1.Items.AddRange(New Object() {"Sum", "Average", "Count", "Max", "Min", "(none)"})
        Me.cbxTotal1.Location = New System.Drawing.Point(289, 178)
        Me.cbxTotal1.Name = "cbxTotal1"
        Me.cbxTotal1.Size = New System.Drawing.Size(84, 21)
        Me.cbxTotal1.TabIndex = 23
        '
        'lResult1
        '
        Me.lResult1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lResult1.Location = New System.Drawing.Point(379, 181)
        Me.lResult1.Name = "lResult1"
        Me.lResult1.Size = New System.Drawing.Size(100, 19)
        Me.lResult1.TabIndex = 25
        Me.lResult1.Text = "Label4"
        '
        'lResult2
        '
        Me.lResult2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lResult2.Location = New System.Drawing.Point(379, 312)
        Me.lResult2.Name = "lResult2"
        Me.lResult2.Size = New System.Drawing.Size(100, 19)
        Me.lResult2.TabIndex = 28
        Me.lResult2.Text = "Label4"
        '
        'cbxTotal2
        '
        Me.cbxTotal2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbxTotal2.FormattingEnabled = True
        Me.cbxTotal2.Items.AddRange(New Object() {"Sum", "Average", "Count", "Max", "Min", "(none)"})
        Me.cbxTotal2.Location = New System.Drawing.Point(289, 309)
        Me.cbxTotal2.Name = "cbxTotal2"
        Me.cbxTotal2.Size = New System.Drawing.Size(84, 21)
        Me.cbxTotal2.TabIndex = 26
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbViewAll)
        Me.GroupBox1.Controls.Add(Me.rbUnmatched)
        Me.GroupBox1.Controls.Add(Me.rbMatched)
        Me.GroupBox1.Location = New System.Drawing.Point(453, 49)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(246, 34)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.TabStop = False
        '
        'rbViewAll
        '
        Me.rbViewAll.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbViewAll.Checked = True
        Me.rbViewAll.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.MenuBar
        Me.rbViewAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbViewAll.Location = New System.Drawing.Point(166, 7)
        Me.rbViewAll.Name = "rbViewAll"
        Me.rbViewAll.Size = New System.Drawing.Size(73, 23)
        Me.rbViewAll.TabIndex = 2
        Me.rbViewAll.TabStop = True
        Me.rbViewAll.Text = "View All"
        Me.rbViewAll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbViewAll.UseVisualStyleBackColor = True
        '
        'rbUnmatched
        '
        Me.rbUnmatched.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbUnmatched.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.MenuBar
        Me.rbUnmatched.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbUnmatched.Location = New System.Drawing.Point(87, 8)
        Me.rbUnmatched.Name = "rbUnmatched"
        Me.rbUnmatched.Size = New System.Drawing.Size(73, 23)
        Me.rbUnmatched.TabIndex = 1
        Me.rbUnmatched.Text = "Unmatched"
        Me.rbUnmatched.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbUnmatched.UseVisualStyleBackColor = True
        '
        'rbMatched
        '
        Me.rbMatched.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbMatched.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.MenuBar
        Me.rbMatched.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbMatched.Location = New System.Drawing.Point(7, 8)
        Me.rbMatched.Name = "rbMatched"
        Me.rbMatched.Size = New System.Drawing.Size(73, 23)
        Me.rbMatched.TabIndex = 0
        Me.rbMatched.Text = "Matched"
        Me.rbMatched.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbMatched.UseVisualStyleBackColor = True
        '
        'AxSession1
        '
        Me.AxSession1.Enabled = True
        Me.AxSession1.Location = New System.Drawing.Point(570, 245)
        Me.AxSession1.Name = "AxSession1"
        Me.AxSession1.OcxState = CType(resources.GetObject("AxSession1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxSession1.Size = New System.Drawing.Size(38, 38)
        Me.AxSession1.TabIndex = 39
        '
        'AxMsg1
        '
        Me.AxMsg1.Enabled = True
        Me.AxMsg1.Location = New System.Drawing.Point(628, 246)
        Me.AxMsg1.Name = "AxMsg1"
        Me.AxMsg1.OcxState = CType(resources.GetObject("AxMsg1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxMsg1.Size = New System.Drawing.Size(38, 38)
        Me.AxMsg1.TabIndex = 38
        '
        'lResult3
        '
        Me.lResult3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lResult3.Location = New System.Drawing.Point(379, 452)
        Me.lResult3.Name = "lResult3"
        Me.lResult3.Size = New System.Drawing.Size(100, 19)
        Me.lResult3.TabIndex = 45
        Me.lResult3.Text = "Label4"
        '
        'cbxTotal3
        '
        Me.cbxTotal3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbxTotal3.FormattingEnabled = True
        Me.cbxTotal3.Items.AddRange(New Object() {"Sum", "Average", "Count", "Max", "Min", "(none)"})
        Me.cbxTotal3.Location = New System.Drawing.Point(289, 449)
        Me.cbxTotal3.Name = "cbxTotal3"
        Me.cbxTotal3.Size = New System.Drawing.Size(84, 21)
        Me.cbxTotal3.TabIndex = 44
        '
        'lRows3
        '
        Me.lRows3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lRows3.AutoSize = True
        Me.lRows3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lRows3.Location = New System.Drawing.Point(149, 331)
        Me.lRows3.Name = "lRows3"
        Me.lRows3.Size = New System.Drawing.Size(16, 13)
        Me.lRows3.TabIndex = 43
        Me.lRows3.Text = "of"
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.AxSpreadsheet3)
        Me.Panel3.Location = New System.Drawing.Point(8, 344)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(833, 96)
        Me.Panel3.TabIndex = 40
        '
        'AxSpreadsheet3
        '
        Me.AxSpreadsheet3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AxSpreadsheet3.DataSource = Nothing
        Me.AxSpreadsheet3.Enabled = True
        Me.AxSpreadsheet3.Location = New System.Drawing.Point(-2, 0)
        Me.AxSpreadsheet3.Name = "AxSpreadsheet3"
        Me.AxSpreadsheet3.OcxState = CType(resources.GetObject("AxSpreadsheet3.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxSpreadsheet3.Size = New System.Drawing.Size(830, 89)
        Me.AxSpreadsheet3.TabIndex = 2
        '
        'cbxCol3
        '
        Me.cbxCol3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cbxCol3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbxCol3.FormattingEnabled = True
        Me.cbxCol3.Location = New System.Drawing.Point(294, 27)
        Me.cbxCol3.Name = "cbxCol3"
        Me.cbxCol3.Size = New System.Drawing.Size(137, 21)
        Me.cbxCol3.TabIndex = 50
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label3.Location = New System.Drawing.Point(291, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(119, 13)
        Me.Label3.TabIndex = 49
        Me.Label3.Text = "Spreadsheet 3 Columns"
        '
        'tSearch
        '
        Me.tSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tSearch.Location = New System.Drawing.Point(702, 27)
        Me.tSearch.Name = "tSearch"
        Me.tSearch.Size = New System.Drawing.Size(95, 20)
        Me.tSearch.TabIndex = 51
        '
        'bClear
        '
        Me.bClear.BackgroundImage = My.Resources.Resources.btnClear
        Me.bClear.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bClear.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bClear.FlatAppearance.BorderSize = 0
        Me.bClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bClear.Location = New System.Drawing.Point(817, 27)
        Me.bClear.Margin = New System.Windows.Forms.Padding(1)
        Me.bClear.Name = "bClear"
        Me.bClear.Size = New System.Drawing.Size(20, 20)
        Me.bClear.TabIndex = 53
        Me.bClear.TabStop = False
        Me.ttOpen1.SetToolTip(Me.bClear, "Clear search results")
        Me.bClear.UseVisualStyleBackColor = True
        '
        'bSearch
        '
        Me.bSearch.BackgroundImage = My.Resources.Resources.btnSearch
        Me.bSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bSearch.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bSearch.FlatAppearance.BorderSize = 0
        Me.bSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bSearch.ImageList = Me.ImageList1
        Me.bSearch.Location = New System.Drawing.Point(797, 27)
        Me.bSearch.Margin = New System.Windows.Forms.Padding(1)
        Me.bSearch.Name = "bSearch"
        Me.bSearch.Size = New System.Drawing.Size(20, 20)
        Me.bSearch.TabIndex = 52
        Me.bSearch.TabStop = False
        Me.ttOpen1.SetToolTip(Me.bSearch, "Search")
        Me.bSearch.UseVisualStyleBackColor = True
        '
        'bMail3
        '
        Me.bMail3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.bMail3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bMail3.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bMail3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bMail3.ImageIndex = 5
        Me.bMail3.ImageList = Me.ImageList1
        Me.bMail3.Location = New System.Drawing.Point(108, 318)
        Me.bMail3.Name = "bMail3"
        Me.bMail3.Size = New System.Drawing.Size(26, 26)
        Me.bMail3.TabIndex = 48
        Me.ttOpen1.SetToolTip(Me.bMail3, "Send via E-mail")
        Me.bMail3.UseVisualStyleBackColor = True
        '
        'bPrint3
        '
        Me.bPrint3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.bPrint3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bPrint3.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bPrint3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bPrint3.ImageIndex = 4
        Me.bPrint3.ImageList = Me.ImageList1
        Me.bPrint3.Location = New System.Drawing.Point(83, 318)
        Me.bPrint3.Name = "bPrint3"
        Me.bPrint3.Size = New System.Drawing.Size(26, 26)
        Me.bPrint3.TabIndex = 47
        Me.ttOpen1.SetToolTip(Me.bPrint3, "Print Worksheet")
        Me.bPrint3.UseVisualStyleBackColor = True
        '
        'bHideShow3
        '
        Me.bHideShow3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.bHideShow3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bHideShow3.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bHideShow3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bHideShow3.ImageIndex = 3
        Me.bHideShow3.ImageList = Me.ImageList1
        Me.bHideShow3.Location = New System.Drawing.Point(58, 318)
        Me.bHideShow3.Name = "bHideShow3"
        Me.bHideShow3.Size = New System.Drawing.Size(26, 26)
        Me.bHideShow3.TabIndex = 46
        Me.ttOpen1.SetToolTip(Me.bHideShow3, "Hide/Show Rows/Columns")
        Me.bHideShow3.UseVisualStyleBackColor = True
        '
        'bSave3
        '
        Me.bSave3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.bSave3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bSave3.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bSave3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bSave3.ImageIndex = 1
        Me.bSave3.ImageList = Me.ImageList1
        Me.bSave3.Location = New System.Drawing.Point(33, 318)
        Me.bSave3.Name = "bSave3"
        Me.bSave3.Size = New System.Drawing.Size(26, 26)
        Me.bSave3.TabIndex = 42
        Me.ttOpen1.SetToolTip(Me.bSave3, "Save Current Workbook")
        Me.bSave3.UseVisualStyleBackColor = True
        '
        'bLoad3
        '
        Me.bLoad3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.bLoad3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bLoad3.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bLoad3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bLoad3.ImageIndex = 0
        Me.bLoad3.ImageList = Me.ImageList1
        Me.bLoad3.Location = New System.Drawing.Point(8, 318)
        Me.bLoad3.Name = "bLoad3"
        Me.bLoad3.Size = New System.Drawing.Size(26, 26)
        Me.bLoad3.TabIndex = 41
        Me.ttOpen1.SetToolTip(Me.bLoad3, "Open Excel WorkBook")
        Me.bLoad3.UseVisualStyleBackColor = True
        '
        'bMail2
        '
        Me.bMail2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.bMail2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bMail2.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bMail2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bMail2.ImageIndex = 5
        Me.bMail2.ImageList = Me.ImageList1
        Me.bMail2.Location = New System.Drawing.Point(108, 178)
        Me.bMail2.Name = "bMail2"
        Me.bMail2.Size = New System.Drawing.Size(26, 26)
        Me.bMail2.TabIndex = 37
        Me.ttOpen1.SetToolTip(Me.bMail2, "Send via E-mail")
        Me.bMail2.UseVisualStyleBackColor = True
        '
        'bMail1
        '
        Me.bMail1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bMail1.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bMail1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bMail1.ImageIndex = 5
        Me.bMail1.ImageList = Me.ImageList1
        Me.bMail1.Location = New System.Drawing.Point(108, 63)
        Me.bMail1.Name = "bMail1"
        Me.bMail1.Size = New System.Drawing.Size(26, 26)
        Me.bMail1.TabIndex = 36
        Me.ttOpen1.SetToolTip(Me.bMail1, "Send via E-mail")
        Me.bMail1.UseVisualStyleBackColor = True
        '
        'bPrint2
        '
        Me.bPrint2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.bPrint2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bPrint2.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bPrint2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bPrint2.ImageIndex = 4
        Me.bPrint2.ImageList = Me.ImageList1
        Me.bPrint2.Location = New System.Drawing.Point(83, 178)
        Me.bPrint2.Name = "bPrint2"
        Me.bPrint2.Size = New System.Drawing.Size(26, 26)
        Me.bPrint2.TabIndex = 35
        Me.ttOpen1.SetToolTip(Me.bPrint2, "Print Worksheet")
        Me.bPrint2.UseVisualStyleBackColor = True
        '
        'bPrint1
        '
        Me.bPrint1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bPrint1.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bPrint1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bPrint1.ImageIndex = 4
        Me.bPrint1.ImageList = Me.ImageList1
        Me.bPrint1.Location = New System.Drawing.Point(83, 63)
        Me.bPrint1.Name = "bPrint1"
        Me.bPrint1.Size = New System.Drawing.Size(26, 26)
        Me.bPrint1.TabIndex = 34
        Me.ttOpen1.SetToolTip(Me.bPrint1, "Print Worksheet")
        Me.bPrint1.UseVisualStyleBackColor = True
        '
        'bHideShow2
        '
        Me.bHideShow2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.bHideShow2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bHideShow2.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bHideShow2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bHideShow2.ImageIndex = 3
        Me.bHideShow2.ImageList = Me.ImageList1
        Me.bHideShow2.Location = New System.Drawing.Point(58, 178)
        Me.bHideShow2.Name = "bHideShow2"
        Me.bHideShow2.Size = New System.Drawing.Size(26, 26)
        Me.bHideShow2.TabIndex = 32
        Me.ttOpen1.SetToolTip(Me.bHideShow2, "Hide/Show Rows/Columns")
        Me.bHideShow2.UseVisualStyleBackColor = True
        '
        'bHideShow1
        '
        Me.bHideShow1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bHideShow1.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bHideShow1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bHideShow1.ImageIndex = 3
        Me.bHideShow1.ImageList = Me.ImageList1
        Me.bHideShow1.Location = New System.Drawing.Point(58, 63)
        Me.bHideShow1.Name = "bHideShow1"
        Me.bHideShow1.Size = New System.Drawing.Size(26, 26)
        Me.bHideShow1.TabIndex = 31
        Me.ttOpen1.SetToolTip(Me.bHideShow1, "Hide/Show Rows/Columns")
        Me.bHideShow1.UseVisualStyleBackColor = True
        '
        'bCalc1
        '
        Me.bCalc1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bCalc1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bCalc1.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bCalc1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bCalc1.ImageIndex = 2
        Me.bCalc1.ImageList = Me.ImageList1
        Me.bCalc1.Location = New System.Drawing.Point(811, 0)
        Me.bCalc1.Name = "bCalc1"
        Me.bCalc1.Size = New System.Drawing.Size(26, 26)
        Me.bCalc1.TabIndex = 24
        Me.bCalc1.UseVisualStyleBackColor = True
        '
        'bSave2
        '
        Me.bSave2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.bSave2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bSave2.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bSave2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bSave2.ImageIndex = 1
        Me.bSave2.ImageList = Me.ImageList1
        Me.bSave2.Location = New System.Drawing.Point(33, 178)
        Me.bSave2.Name = "bSave2"
        Me.bSave2.Size = New System.Drawing.Size(26, 26)
        Me.bSave2.TabIndex = 7
        Me.ttOpen1.SetToolTip(Me.bSave2, "Save Current Workbook")
        Me.bSave2.UseVisualStyleBackColor = True
        '
        'bSave1
        '
        Me.bSave1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bSave1.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bSave1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bSave1.ImageIndex = 1
        Me.bSave1.ImageList = Me.ImageList1
        Me.bSave1.Location = New System.Drawing.Point(33, 63)
        Me.bSave1.Name = "bSave1"
        Me.bSave1.Size = New System.Drawing.Size(26, 26)
        Me.bSave1.TabIndex = 6
        Me.ttOpen1.SetToolTip(Me.bSave1, "Save Current Workbook")
        Me.bSave1.UseVisualStyleBackColor = True
        '
        'bLoad2
        '
        Me.bLoad2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.bLoad2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bLoad2.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bLoad2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bLoad2.ImageIndex = 0
        Me.bLoad2.ImageList = Me.ImageList1
        Me.bLoad2.Location = New System.Drawing.Point(8, 178)
        Me.bLoad2.Name = "bLoad2"
        Me.bLoad2.Size = New System.Drawing.Size(26, 26)
        Me.bLoad2.TabIndex = 5
        Me.ttOpen1.SetToolTip(Me.bLoad2, "Open Excel WorkBook")
        Me.bLoad2.UseVisualStyleBackColor = True
        '
        'bLoad1
        '
        Me.bLoad1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bLoad1.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.bLoad1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bLoad1.ImageIndex = 0
        Me.bLoad1.ImageList = Me.ImageList1
        Me.bLoad1.Location = New System.Drawing.Point(8, 63)
        Me.bLoad1.Name = "bLoad1"
        Me.bLoad1.Size = New System.Drawing.Size(26, 26)
        Me.bLoad1.TabIndex = 4
        Me.ttOpen1.SetToolTip(Me.bLoad1, "Open Excel WorkBook")
        Me.bLoad1.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(849, 499)
        Me.Controls.Add(Me.bClear)
        Me.Controls.Add(Me.bSearch)
        Me.Controls.Add(Me.tSearch)
        Me.Controls.Add(Me.cbxCol3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.bMail3)
        Me.Controls.Add(Me.bPrint3)
        Me.Controls.Add(Me.bHideShow3)
        Me.Controls.Add(Me.lResult3)
        Me.Controls.Add(Me.cbxTotal3)
        Me.Controls.Add(Me.lRows3)
        Me.Controls.Add(Me.bSave3)
        Me.Controls.Add(Me.bLoad3)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.AxSession1)
        Me.Controls.Add(Me.AxMsg1)
        Me.Controls.Add(Me.bMail2)
        Me.Controls.Add(Me.bMail1)
        Me.Controls.Add(Me.bPrint2)
        Me.Controls.Add(Me.bPrint1)
        Me.Controls.Add(Me.bHideShow2)
        Me.Controls.Add(Me.bHideShow1)
        Me.Controls.Add(Me.lView)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lResult2)
        Me.Controls.Add(Me.cbxTotal2)
        Me.Controls.Add(Me.lResult1)
        Me.Controls.Add(Me.bCalc1)
        Me.Controls.Add(Me.cbxTotal1)
        Me.Controls.Add(Me.lRows2)
        Me.Controls.Add(Me.lRows1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.cbxValues)
        Me.Controls.Add(Me.flIgnoreCase)
        Me.Controls.Add(Me.rbValues)
        Me.Controls.Add(Me.rbText)
        Me.Controls.Add(Me.bMatch)
        Me.Controls.Add(Me.cbxCol2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cbxCol1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bSave2)
        Me.Controls.Add(Me.bSave1)
        Me.Controls.Add(Me.bLoad2)
        Me.Controls.Add(Me.bLoad1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "BRARAVO RECONCILIATION TOOL"
        Me.Panel1.ResumeLayout(False)
        CType(Me.AxSpreadsheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.AxSpreadsheet2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.AxSession1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxMsg1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        CType(Me.AxSpreadsheet3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents AxSpreadsheet1 As AxOWC11.AxSpreadsheet
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents AxSpreadsheet2 As AxOWC11.AxSpreadsheet
    Friend WithEvents bLoad1 As System.Windows.Forms.Button
    Friend WithEvents bLoad2 As System.Windows.Forms.Button
    Friend WithEvents bSave1 As System.Windows.Forms.Button
    Friend WithEvents bSave2 As System.Windows.Forms.Button
    Friend WithEvents dlgOpenXLS As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbxCol1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbxCol2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents bMatch As System.Windows.Forms.Button
    Friend WithEvents rbText As System.Windows.Forms.RadioButton
    Friend WithEvents rbValues As System.Windows.Forms.RadioButton
    Friend WithEvents flIgnoreCase As System.Windows.Forms.CheckBox
    Friend WithEvents cbxValues As System.Windows.Forms.ComboBox
    Friend WithEvents lView As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lRows1 As System.Windows.Forms.Label
    Friend WithEvents lRows2 As System.Windows.Forms.Label
    Friend WithEvents cbxTotal1 As System.Windows.Forms.ComboBox
    Friend WithEvents bCalc1 As System.Windows.Forms.Button
    Friend WithEvents lResult1 As System.Windows.Forms.Label
    Friend WithEvents lResult2 As System.Windows.Forms.Label
    Friend WithEvents cbxTotal2 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbUnmatched As System.Windows.Forms.RadioButton
    Friend WithEvents rbMatched As System.Windows.Forms.RadioButton
    Friend WithEvents rbViewAll As System.Windows.Forms.RadioButton
    Friend WithEvents bHideShow1 As System.Windows.Forms.Button
    Friend WithEvents bHideShow2 As System.Windows.Forms.Button
    Friend WithEvents ttOpen1 As System.Windows.Forms.ToolTip
    Friend WithEvents bPrint2 As System.Windows.Forms.Button
    Friend WithEvents bPrint1 As System.Windows.Forms.Button
    Friend WithEvents bMail2 As System.Windows.Forms.Button
    Friend WithEvents bMail1 As System.Windows.Forms.Button
    Friend WithEvents AxMsg1 As AxMSMAPI.AxMAPIMessages
    Friend WithEvents AxSession1 As AxMSMAPI.AxMAPISession
    Friend WithEvents bMail3 As System.Windows.Forms.Button
    Friend WithEvents bPrint3 As System.Windows.Forms.Button
    Friend WithEvents bHideShow3 As System.Windows.Forms.Button
    Friend WithEvents lResult3 As System.Windows.Forms.Label
    Friend WithEvents cbxTotal3 As System.Windows.Forms.ComboBox
    Friend WithEvents lRows3 As System.Windows.Forms.Label
    Friend WithEvents bSave3 As System.Windows.Forms.Button
    Friend WithEvents bLoad3 As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents AxSpreadsheet3 As AxOWC11.AxSpreadsheet
    Friend WithEvents cbxCol3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bClear As System.Windows.Forms.Button
    Friend WithEvents bSearch As System.Windows.Forms.Button
    Friend WithEvents tSearch As System.Windows.Forms.TextBox

End Class
