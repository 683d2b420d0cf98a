Namespace PES2017_DpFileList_Generator_1._5
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.DlcVersion = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.MyPgr = New DevExpress.XtraEditors.ProgressBarControl()
        Me.LblPercent = New DevExpress.XtraEditors.LabelControl()
        Me.CbkSave = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.BinName = New DevExpress.XtraEditors.TextEdit()
        Me.txtdpfilelist = New DevExpress.XtraEditors.TextEdit()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.BtnCheckAll = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnUncheckAll = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnGenerate = New DevExpress.XtraEditors.SimpleButton()
        Me.Lblcpkselect = New DevExpress.XtraEditors.LabelControl()
        Me.LblTotalCpk = New DevExpress.XtraEditors.LabelControl()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.txtnotif1 = New DevExpress.XtraEditors.LabelControl()
        Me.CpkList = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.LbcEmu = New DevExpress.XtraEditors.ListBoxControl()
        Me.listBoxDP = New DevExpress.XtraEditors.ListBoxControl()
        Me.dlc2 = New System.Windows.Forms.Label()
        Me.offs2 = New System.Windows.Forms.Label()
        Me.offs1 = New System.Windows.Forms.Label()
        Me.dlc1 = New System.Windows.Forms.Label()
        Me.TxtFolder = New DevExpress.XtraEditors.TextEdit()
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.SwTheme = New DevExpress.XtraEditors.ToggleSwitch()
        Me.MyTitle = New DevExpress.XtraEditors.LabelControl()
        Me.BtnReload = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnChoosePath = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnChooseDpFile = New DevExpress.XtraEditors.SimpleButton()
        Me.tmrnotif = New System.Windows.Forms.Timer(Me.components)
        Me.AutoDLCs = New System.Windows.Forms.Timer(Me.components)
        Me.AutoSeekOffset = New System.Windows.Forms.Timer(Me.components)
        Me.TmrRefreshing = New System.Windows.Forms.Timer(Me.components)
        Me.TmrMyTitle = New System.Windows.Forms.Timer(Me.components)
        Me.txtnotif2 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.DlcVersion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyPgr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbkSave.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BinName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdpfilelist.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.CpkList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LbcEmu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.listBoxDP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtFolder.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SwTheme.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DlcVersion
        '
        Me.DlcVersion.EditValue = "DLC H"
        Me.DlcVersion.Location = New System.Drawing.Point(85, 59)
        Me.DlcVersion.Name = "DlcVersion"
        Me.DlcVersion.Properties.AllowFocused = False
        Me.DlcVersion.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlcVersion.Properties.Appearance.Options.UseFont = True
        Me.DlcVersion.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DlcVersion.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.DlcVersion.Size = New System.Drawing.Size(100, 22)
        Me.DlcVersion.TabIndex = 89
        '
        'MyPgr
        '
        Me.MyPgr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MyPgr.Location = New System.Drawing.Point(11, 595)
        Me.MyPgr.Name = "MyPgr"
        Me.MyPgr.Properties.ProgressViewStyle = DevExpress.XtraEditors.Controls.ProgressViewStyle.Solid
        Me.MyPgr.Properties.Step = 1
        Me.MyPgr.Size = New System.Drawing.Size(310, 19)
        Me.MyPgr.TabIndex = 90
        Me.MyPgr.Visible = False
        '
        'LblPercent
        '
        Me.LblPercent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblPercent.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPercent.Location = New System.Drawing.Point(327, 595)
        Me.LblPercent.Name = "LblPercent"
        Me.LblPercent.Size = New System.Drawing.Size(35, 19)
        Me.LblPercent.TabIndex = 97
        Me.LblPercent.Text = "0%(5-100)"
        Me.LblPercent.Visible = False
        '
        'CbkSave
        '
        Me.CbkSave.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CbkSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbkSave.Location = New System.Drawing.Point(459, 59)
        Me.CbkSave.Name = "CbkSave"
        Me.CbkSave.Properties.AllowFocused = False
        Me.CbkSave.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.CbkSave.Properties.Appearance.Options.UseFont = True
        Me.CbkSave.Properties.Caption = "Save as default"
        Me.CbkSave.Size = New System.Drawing.Size(147, 23)
        Me.CbkSave.TabIndex = 96
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl5.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.LabelControl5.Location = New System.Drawing.Point(201, 60)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(65, 19)
        Me.LabelControl5.TabIndex = 95
        Me.LabelControl5.Text = "DLC"" +""/H"""
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl4.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.LabelControl4.Location = New System.Drawing.Point(12, 35)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(67, 19)
        Me.LabelControl4.TabIndex = 94
        Me.LabelControl4.Text = "DLC List"""
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.LabelControl3.Location = New System.Drawing.Point(11, 7)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(68, 19)
        Me.LabelControl3.TabIndex = 93
        Me.LabelControl3.Text = "Directory"""
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.LabelControl2.Location = New System.Drawing.Point(12, 60)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(36, 19)
        Me.LabelControl2.TabIndex = 91
        Me.LabelControl2.Text = "Name"""
        '
        'BinName
        '
        Me.BinName.EditValue = "DpFileList"
        Me.BinName.Location = New System.Drawing.Point(272, 58)
        Me.BinName.Name = "BinName"
        Me.BinName.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!)
        Me.BinName.Properties.Appearance.Options.UseFont = True
        Me.BinName.Size = New System.Drawing.Size(67, 24)
        Me.BinName.TabIndex = 92
        '
        'txtdpfilelist
        '
        Me.txtdpfilelist.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtdpfilelist.EditValue = ""
        Me.txtdpfilelist.Location = New System.Drawing.Point(85, 33)
        Me.txtdpfilelist.Name = "txtdpfilelist"
        Me.txtdpfilelist.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.txtdpfilelist.Properties.Appearance.Options.UseFont = True
        Me.txtdpfilelist.Properties.ReadOnly = True
        Me.txtdpfilelist.Size = New System.Drawing.Size(543, 22)
        Me.txtdpfilelist.TabIndex = 88
        Me.txtdpfilelist.TabStop = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(11, 557)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.BtnGenerate)
        Me.SplitContainer2.Size = New System.Drawing.Size(701, 34)
        Me.SplitContainer2.SplitterDistance = 351
        Me.SplitContainer2.TabIndex = 87
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.BtnCheckAll)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.BtnUncheckAll)
        Me.SplitContainer3.Size = New System.Drawing.Size(351, 34)
        Me.SplitContainer3.SplitterDistance = 169
        Me.SplitContainer3.TabIndex = 0
        Me.SplitContainer3.TabStop = False
        '
        'BtnCheckAll
        '
        Me.BtnCheckAll.AllowFocus = False
        Me.BtnCheckAll.Appearance.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnCheckAll.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCheckAll.Appearance.ForeColor = System.Drawing.Color.Green
        Me.BtnCheckAll.Appearance.Options.UseBackColor = True
        Me.BtnCheckAll.Appearance.Options.UseFont = True
        Me.BtnCheckAll.Appearance.Options.UseForeColor = True
        Me.BtnCheckAll.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BtnCheckAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnCheckAll.Location = New System.Drawing.Point(0, 0)
        Me.BtnCheckAll.Name = "BtnCheckAll"
        Me.BtnCheckAll.Size = New System.Drawing.Size(169, 34)
        Me.BtnCheckAll.TabIndex = 79
        Me.BtnCheckAll.Text = "Check All"
        '
        'BtnUncheckAll
        '
        Me.BtnUncheckAll.AllowFocus = False
        Me.BtnUncheckAll.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[False]
        Me.BtnUncheckAll.Appearance.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnUncheckAll.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnUncheckAll.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BtnUncheckAll.Appearance.Options.UseBackColor = True
        Me.BtnUncheckAll.Appearance.Options.UseFont = True
        Me.BtnUncheckAll.Appearance.Options.UseForeColor = True
        Me.BtnUncheckAll.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BtnUncheckAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnUncheckAll.Location = New System.Drawing.Point(0, 0)
        Me.BtnUncheckAll.Name = "BtnUncheckAll"
        Me.BtnUncheckAll.Size = New System.Drawing.Size(178, 34)
        Me.BtnUncheckAll.TabIndex = 78
        Me.BtnUncheckAll.Text = "Uncheck All"
        '
        'BtnGenerate
        '
        Me.BtnGenerate.AllowFocus = False
        Me.BtnGenerate.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BtnGenerate.Appearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BtnGenerate.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnGenerate.Appearance.ForeColor = System.Drawing.Color.White
        Me.BtnGenerate.Appearance.Options.UseBackColor = True
        Me.BtnGenerate.Appearance.Options.UseBorderColor = True
        Me.BtnGenerate.Appearance.Options.UseFont = True
        Me.BtnGenerate.Appearance.Options.UseForeColor = True
        Me.BtnGenerate.Appearance.Options.UseTextOptions = True
        Me.BtnGenerate.Appearance.TextOptions.HotkeyPrefix = DevExpress.Utils.HKeyPrefix.Show
        Me.BtnGenerate.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BtnGenerate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnGenerate.Location = New System.Drawing.Point(0, 0)
        Me.BtnGenerate.Name = "BtnGenerate"
        Me.BtnGenerate.Size = New System.Drawing.Size(346, 34)
        Me.BtnGenerate.TabIndex = 77
        Me.BtnGenerate.Text = "Generate DpFileList.bin"
        '
        'Lblcpkselect
        '
        Me.Lblcpkselect.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Lblcpkselect.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.Lblcpkselect.Location = New System.Drawing.Point(366, 532)
        Me.Lblcpkselect.Name = "Lblcpkselect"
        Me.Lblcpkselect.Size = New System.Drawing.Size(79, 19)
        Me.Lblcpkselect.TabIndex = 86
        Me.Lblcpkselect.Text = "Lblcpkselect"
        '
        'LblTotalCpk
        '
        Me.LblTotalCpk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblTotalCpk.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.LblTotalCpk.Location = New System.Drawing.Point(14, 532)
        Me.LblTotalCpk.Name = "LblTotalCpk"
        Me.LblTotalCpk.Size = New System.Drawing.Size(76, 19)
        Me.LblTotalCpk.TabIndex = 85
        Me.LblTotalCpk.Text = "LblTotalCpk"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 86)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtnotif1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CpkList)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LbcEmu)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtnotif2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.listBoxDP)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dlc2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.offs2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.offs1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dlc1)
        Me.SplitContainer1.Size = New System.Drawing.Size(700, 440)
        Me.SplitContainer1.SplitterDistance = 350
        Me.SplitContainer1.TabIndex = 84
        Me.SplitContainer1.TabStop = False
        '
        'txtnotif1
        '
        Me.txtnotif1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtnotif1.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold)
        Me.txtnotif1.Location = New System.Drawing.Point(54, 214)
        Me.txtnotif1.Name = "txtnotif1"
        Me.txtnotif1.Size = New System.Drawing.Size(218, 29)
        Me.txtnotif1.TabIndex = 76
        Me.txtnotif1.Text = "No option selected"
        Me.txtnotif1.Visible = False
        '
        'CpkList
        '
        Me.CpkList.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.CpkList.Appearance.Options.UseFont = True
        Me.CpkList.CheckOnClick = True
        Me.CpkList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CpkList.Location = New System.Drawing.Point(0, 0)
        Me.CpkList.Name = "CpkList"
        Me.CpkList.ShowFocusRect = False
        Me.CpkList.Size = New System.Drawing.Size(350, 440)
        Me.CpkList.TabIndex = 0
        Me.CpkList.TabStop = False
        '
        'LbcEmu
        '
        Me.LbcEmu.AllowDrop = True
        Me.LbcEmu.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LbcEmu.Appearance.Options.UseFont = True
        Me.LbcEmu.HotTrackSelectMode = DevExpress.XtraEditors.HotTrackSelectMode.SelectItemOnClick
        Me.LbcEmu.Location = New System.Drawing.Point(38, 69)
        Me.LbcEmu.Name = "LbcEmu"
        Me.LbcEmu.ShowFocusRect = False
        Me.LbcEmu.Size = New System.Drawing.Size(246, 288)
        Me.LbcEmu.TabIndex = 70
        Me.LbcEmu.Visible = False
        '
        'listBoxDP
        '
        Me.listBoxDP.AllowDrop = True
        Me.listBoxDP.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.listBoxDP.Appearance.Options.UseFont = True
        Me.listBoxDP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listBoxDP.HotTrackSelectMode = DevExpress.XtraEditors.HotTrackSelectMode.SelectItemOnClick
        Me.listBoxDP.Location = New System.Drawing.Point(0, 0)
        Me.listBoxDP.Name = "listBoxDP"
        Me.listBoxDP.ShowFocusRect = False
        Me.listBoxDP.Size = New System.Drawing.Size(346, 440)
        Me.listBoxDP.TabIndex = 0
        '
        'dlc2
        '
        Me.dlc2.AutoSize = True
        Me.dlc2.Location = New System.Drawing.Point(135, 214)
        Me.dlc2.Name = "dlc2"
        Me.dlc2.Size = New System.Drawing.Size(26, 13)
        Me.dlc2.TabIndex = 74
        Me.dlc2.Text = "dlc1"
        Me.dlc2.Visible = False
        '
        'offs2
        '
        Me.offs2.AutoSize = True
        Me.offs2.Location = New System.Drawing.Point(225, 214)
        Me.offs2.Name = "offs2"
        Me.offs2.Size = New System.Drawing.Size(32, 13)
        Me.offs2.TabIndex = 73
        Me.offs2.Text = "offs2"
        Me.offs2.Visible = False
        '
        'offs1
        '
        Me.offs1.AutoSize = True
        Me.offs1.Location = New System.Drawing.Point(180, 214)
        Me.offs1.Name = "offs1"
        Me.offs1.Size = New System.Drawing.Size(32, 13)
        Me.offs1.TabIndex = 72
        Me.offs1.Text = "offs1"
        Me.offs1.Visible = False
        '
        'dlc1
        '
        Me.dlc1.AutoSize = True
        Me.dlc1.Location = New System.Drawing.Point(90, 214)
        Me.dlc1.Name = "dlc1"
        Me.dlc1.Size = New System.Drawing.Size(26, 13)
        Me.dlc1.TabIndex = 71
        Me.dlc1.Text = "dlc1"
        Me.dlc1.Visible = False
        '
        'TxtFolder
        '
        Me.TxtFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtFolder.EditValue = ""
        Me.TxtFolder.Location = New System.Drawing.Point(85, 5)
        Me.TxtFolder.Name = "TxtFolder"
        Me.TxtFolder.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.TxtFolder.Properties.Appearance.Options.UseFont = True
        Me.TxtFolder.Properties.ReadOnly = True
        Me.TxtFolder.Size = New System.Drawing.Size(543, 22)
        Me.TxtFolder.TabIndex = 83
        Me.TxtFolder.TabStop = False
        '
        'DefaultLookAndFeel1
        '
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = "Office 2016 Black"
        '
        'SwTheme
        '
        Me.SwTheme.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SwTheme.EditValue = True
        Me.SwTheme.Location = New System.Drawing.Point(646, 58)
        Me.SwTheme.Name = "SwTheme"
        Me.SwTheme.Properties.AllowFocused = False
        Me.SwTheme.Properties.OffText = "Dark"
        Me.SwTheme.Properties.OnText = "Light"
        Me.SwTheme.Properties.ShowText = False
        Me.SwTheme.Size = New System.Drawing.Size(73, 24)
        Me.SwTheme.TabIndex = 98
        '
        'MyTitle
        '
        Me.MyTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MyTitle.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.MyTitle.Location = New System.Drawing.Point(11, 595)
        Me.MyTitle.Name = "MyTitle"
        Me.MyTitle.Size = New System.Drawing.Size(260, 19)
        Me.MyTitle.TabIndex = 76
        Me.MyTitle.Text = "REFRESHING LIST IN 5 SECONDS"
        '
        'BtnReload
        '
        Me.BtnReload.AllowFocus = False
        Me.BtnReload.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BtnReload.Appearance.BackColor = System.Drawing.Color.DodgerBlue
        Me.BtnReload.Appearance.BackColor2 = System.Drawing.Color.DodgerBlue
        Me.BtnReload.Appearance.BorderColor = System.Drawing.Color.DodgerBlue
        Me.BtnReload.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnReload.Appearance.ForeColor = System.Drawing.Color.White
        Me.BtnReload.Appearance.Options.UseBackColor = True
        Me.BtnReload.Appearance.Options.UseBorderColor = True
        Me.BtnReload.Appearance.Options.UseFont = True
        Me.BtnReload.Appearance.Options.UseForeColor = True
        Me.BtnReload.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BtnReload.Location = New System.Drawing.Point(366, 60)
        Me.BtnReload.Name = "BtnReload"
        Me.BtnReload.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BtnReload.Size = New System.Drawing.Size(79, 21)
        Me.BtnReload.TabIndex = 82
        Me.BtnReload.Text = "Reload CpkList"
        '
        'BtnChoosePath
        '
        Me.BtnChoosePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnChoosePath.Location = New System.Drawing.Point(617, 3)
        Me.BtnChoosePath.Name = "BtnChoosePath"
        Me.BtnChoosePath.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BtnChoosePath.Size = New System.Drawing.Size(95, 25)
        Me.BtnChoosePath.TabIndex = 76
        Me.BtnChoosePath.TabStop = False
        Me.BtnChoosePath.Text = "Choose Path"
        '
        'BtnChooseDpFile
        '
        Me.BtnChooseDpFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnChooseDpFile.Location = New System.Drawing.Point(617, 31)
        Me.BtnChooseDpFile.Name = "BtnChooseDpFile"
        Me.BtnChooseDpFile.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BtnChooseDpFile.Size = New System.Drawing.Size(95, 25)
        Me.BtnChooseDpFile.TabIndex = 77
        Me.BtnChooseDpFile.TabStop = False
        Me.BtnChooseDpFile.Text = "Choose Path"
        '
        'tmrnotif
        '
        Me.tmrnotif.Enabled = True
        '
        'AutoSeekOffset
        '
        Me.AutoSeekOffset.Enabled = True
        '
        'TmrRefreshing
        '
        Me.TmrRefreshing.Interval = 10
        '
        'TmrMyTitle
        '
        Me.TmrMyTitle.Interval = 3000
        '
        'txtnotif2
        '
        Me.txtnotif2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtnotif2.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold)
        Me.txtnotif2.Location = New System.Drawing.Point(72, 214)
        Me.txtnotif2.Name = "txtnotif2"
        Me.txtnotif2.Size = New System.Drawing.Size(218, 29)
        Me.txtnotif2.TabIndex = 77
        Me.txtnotif2.Text = "No option selected"
        Me.txtnotif2.Visible = False
        '
        'MainForm
        '
        Me.ClientSize = New System.Drawing.Size(722, 619)
        Me.Controls.Add(Me.BtnChooseDpFile)
        Me.Controls.Add(Me.BtnChoosePath)
        Me.Controls.Add(Me.BtnReload)
        Me.Controls.Add(Me.SwTheme)
        Me.Controls.Add(Me.DlcVersion)
        Me.Controls.Add(Me.MyPgr)
        Me.Controls.Add(Me.LblPercent)
        Me.Controls.Add(Me.CbkSave)
        Me.Controls.Add(Me.LabelControl5)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.BinName)
        Me.Controls.Add(Me.txtdpfilelist)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.Lblcpkselect)
        Me.Controls.Add(Me.LblTotalCpk)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.TxtFolder)
        Me.Controls.Add(Me.MyTitle)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PES2017 Dpfilelist Generator 1.5"
        CType(Me.DlcVersion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyPgr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbkSave.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BinName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdpfilelist.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.CpkList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LbcEmu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.listBoxDP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtFolder.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SwTheme.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DlcVersion As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents MyPgr As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents LblPercent As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CbkSave As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BinName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtdpfilelist As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents Lblcpkselect As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LblTotalCpk As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents CpkList As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents LbcEmu As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents listBoxDP As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents dlc2 As System.Windows.Forms.Label
    Friend WithEvents offs2 As System.Windows.Forms.Label
    Friend WithEvents offs1 As System.Windows.Forms.Label
    Friend WithEvents dlc1 As System.Windows.Forms.Label
    Friend WithEvents TxtFolder As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtnotif1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents BtnCheckAll As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnUncheckAll As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnGenerate As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SwTheme As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents MyTitle As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtnReload As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnChoosePath As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnChooseDpFile As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents tmrnotif As System.Windows.Forms.Timer
    Friend WithEvents AutoDLCs As System.Windows.Forms.Timer
    Friend WithEvents AutoSeekOffset As System.Windows.Forms.Timer
    Friend WithEvents TmrRefreshing As System.Windows.Forms.Timer
    Friend WithEvents TmrMyTitle As System.Windows.Forms.Timer
    Friend WithEvents txtnotif2 As DevExpress.XtraEditors.LabelControl

End Class
End Namespace
