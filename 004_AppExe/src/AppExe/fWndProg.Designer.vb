Namespace AppExe
Partial Class fWndProg
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fWndProg))
        Me.grpBase = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.gBoxMode = New System.Windows.Forms.GroupBox()
        Me.ctrlValue08 = New EditIfControl.uEditIfControl()
        Me.ctrlValue07 = New EditIfControl.uEditIfControl()
        Me.ctrlValue10 = New EditIfControl.uEditIfControl()
        Me.ctrlValue09 = New EditIfControl.uEditIfControl()
        Me.ctrlValue06 = New EditIfControl.uEditIfControl()
        Me.gBoxProgram = New System.Windows.Forms.GroupBox()
        Me.ctrlValue02 = New EditIfControl.uEditIfControl()
        Me.ctrlValue01 = New EditIfControl.uEditIfControl()
        Me.pnlPattern = New System.Windows.Forms.Panel()
        Me.ctrlValue041 = New EditIfControl.uEditIfControl()
        Me.ctrlValue051 = New EditIfControl.uEditIfControl()
        Me.ctrlValue031 = New EditIfControl.uEditIfControl()
        Me.ctrlValue05 = New EditIfControl.uEditIfControl()
        Me.ctrlValue04 = New EditIfControl.uEditIfControl()
        Me.ctrlValue03 = New EditIfControl.uEditIfControl()
        Me.dgdStep = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.dgdBlind = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewComboBoxColumn2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.tabPattern = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.ctrlValue00 = New EditIfControl.uEditIfControl()
        Me.ctrlValueRunMode = New EditIfControl.uEditIfControl()
        Me.pnlBase = New System.Windows.Forms.Panel()
        Me.ctrlFunction = New uFunctionControl()
        Me.grpBase.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.gBoxMode.SuspendLayout()
        Me.gBoxProgram.SuspendLayout()
        Me.pnlPattern.SuspendLayout()
        CType(Me.dgdStep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgdBlind, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPattern.SuspendLayout()
        Me.pnlBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpBase
        '
        Me.grpBase.Controls.Add(Me.Panel2)
        Me.grpBase.Controls.Add(Me.ctrlFunction)
        resources.ApplyResources(Me.grpBase, "grpBase")
        Me.grpBase.Name = "grpBase"
        Me.grpBase.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.gBoxMode)
        Me.Panel2.Controls.Add(Me.gBoxProgram)
        Me.Panel2.Controls.Add(Me.ctrlValueRunMode)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'gBoxMode
        '
        Me.gBoxMode.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.gBoxMode.Controls.Add(Me.ctrlValue08)
        Me.gBoxMode.Controls.Add(Me.ctrlValue07)
        Me.gBoxMode.Controls.Add(Me.ctrlValue10)
        Me.gBoxMode.Controls.Add(Me.ctrlValue09)
        Me.gBoxMode.Controls.Add(Me.ctrlValue06)
        resources.ApplyResources(Me.gBoxMode, "gBoxMode")
        Me.gBoxMode.Name = "gBoxMode"
        Me.gBoxMode.TabStop = False
        '
        'ctrlValue08
        '
        Me.ctrlValue08.BlindVisible = True
        Me.ctrlValue08.CaptionButton = ""
        Me.ctrlValue08.CaptionTitle = "lblTitle"
        Me.ctrlValue08.ComboCount = 2
        Me.ctrlValue08.ComboPosition = 0
        Me.ctrlValue08.ComboValue = New String(-1) {}
        Me.ctrlValue08.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue08, "ctrlValue08")
        Me.ctrlValue08.HelpVisible = False
        Me.ctrlValue08.IsBlindChecked = False
        Me.ctrlValue08.IsComboSelectedIndex = -1
        Me.ctrlValue08.IsComboSingleValue = -1!
        Me.ctrlValue08.IsComboValue = -1
        Me.ctrlValue08.IsComboValueString = "-1"
        Me.ctrlValue08.IsLabelValue = "lblValue"
        Me.ctrlValue08.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue08.IsSelectChecked = False
        Me.ctrlValue08.IsTextValue = ""
        Me.ctrlValue08.IsUnit = "lblUnit"
        Me.ctrlValue08.IsUnits = New String() {"", "", "", ""}
        Me.ctrlValue08.ItemType = EditIfControl.uEditIfControl.enItemType.iNumber
        Me.ctrlValue08.LimitMessage = 0
        Me.ctrlValue08.LocationButtion = 130
        Me.ctrlValue08.Name = "ctrlValue08"
        Me.ctrlValue08.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.enCountry_US
        Me.ctrlValue08.SelectEnabled = True
        Me.ctrlValue08.SelectVisible = True
        Me.ctrlValue08.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.ST_NO_ASSIGNMENT
        Me.ctrlValue08.SetValueEnabled = True
        Me.ctrlValue08.TextLength = 32767
        '
        'ctrlValue07
        '
        Me.ctrlValue07.BlindVisible = True
        Me.ctrlValue07.CaptionButton = ""
        Me.ctrlValue07.CaptionTitle = "lblTitle"
        Me.ctrlValue07.ComboCount = 2
        Me.ctrlValue07.ComboPosition = 0
        Me.ctrlValue07.ComboValue = New String(-1) {}
        Me.ctrlValue07.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue07, "ctrlValue07")
        Me.ctrlValue07.HelpVisible = False
        Me.ctrlValue07.IsBlindChecked = False
        Me.ctrlValue07.IsComboSelectedIndex = -1
        Me.ctrlValue07.IsComboSingleValue = -1!
        Me.ctrlValue07.IsComboValue = -1
        Me.ctrlValue07.IsComboValueString = "-1"
        Me.ctrlValue07.IsLabelValue = "lblValue"
        Me.ctrlValue07.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue07.IsSelectChecked = False
        Me.ctrlValue07.IsTextValue = ""
        Me.ctrlValue07.IsUnit = "lblUnit"
        Me.ctrlValue07.IsUnits = New String() {"", "", "", ""}
        Me.ctrlValue07.ItemType = EditIfControl.uEditIfControl.enItemType.iNumber
        Me.ctrlValue07.LimitMessage = 0
        Me.ctrlValue07.LocationButtion = 130
        Me.ctrlValue07.Name = "ctrlValue07"
        Me.ctrlValue07.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.enCountry_US
        Me.ctrlValue07.SelectEnabled = True
        Me.ctrlValue07.SelectVisible = True
        Me.ctrlValue07.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.ST_NO_ASSIGNMENT
        Me.ctrlValue07.SetValueEnabled = True
        Me.ctrlValue07.TextLength = 32767
        '
        'ctrlValue10
        '
        Me.ctrlValue10.BlindVisible = True
        Me.ctrlValue10.CaptionButton = ""
        Me.ctrlValue10.CaptionTitle = "lblTitle"
        Me.ctrlValue10.ComboCount = 0
        Me.ctrlValue10.ComboPosition = 0
        Me.ctrlValue10.ComboValue = New String(-1) {}
        Me.ctrlValue10.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue10, "ctrlValue10")
        Me.ctrlValue10.HelpVisible = False
        Me.ctrlValue10.IsBlindChecked = False
        Me.ctrlValue10.IsComboSelectedIndex = -1
        Me.ctrlValue10.IsComboSingleValue = -1!
        Me.ctrlValue10.IsComboValue = -1
        Me.ctrlValue10.IsComboValueString = "-1"
        Me.ctrlValue10.IsLabelValue = "lblValue"
        Me.ctrlValue10.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue10.IsSelectChecked = False
        Me.ctrlValue10.IsTextValue = ""
        Me.ctrlValue10.IsUnit = "lblUnit"
        Me.ctrlValue10.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue10.ItemType = EditIfControl.uEditIfControl.enItemType.iText
        Me.ctrlValue10.LimitMessage = 0
        Me.ctrlValue10.LocationButtion = 130
        Me.ctrlValue10.Name = "ctrlValue10"
        Me.ctrlValue10.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.enCountry_US
        Me.ctrlValue10.SelectEnabled = True
        Me.ctrlValue10.SelectVisible = True
        Me.ctrlValue10.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.ST_NO_ASSIGNMENT
        Me.ctrlValue10.SetValueEnabled = True
        Me.ctrlValue10.TextLength = 32767
        '
        'ctrlValue09
        '
        Me.ctrlValue09.BlindVisible = True
        Me.ctrlValue09.CaptionButton = ""
        Me.ctrlValue09.CaptionTitle = "lblTitle"
        Me.ctrlValue09.ComboCount = 0
        Me.ctrlValue09.ComboPosition = 0
        Me.ctrlValue09.ComboValue = New String(-1) {}
        Me.ctrlValue09.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue09, "ctrlValue09")
        Me.ctrlValue09.HelpVisible = False
        Me.ctrlValue09.IsBlindChecked = False
        Me.ctrlValue09.IsComboSelectedIndex = -1
        Me.ctrlValue09.IsComboSingleValue = -1!
        Me.ctrlValue09.IsComboValue = -1
        Me.ctrlValue09.IsComboValueString = "-1"
        Me.ctrlValue09.IsLabelValue = "lblValue"
        Me.ctrlValue09.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue09.IsSelectChecked = False
        Me.ctrlValue09.IsTextValue = ""
        Me.ctrlValue09.IsUnit = "lblUnit"
        Me.ctrlValue09.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue09.ItemType = EditIfControl.uEditIfControl.enItemType.iText
        Me.ctrlValue09.LimitMessage = 0
        Me.ctrlValue09.LocationButtion = 130
        Me.ctrlValue09.Name = "ctrlValue09"
        Me.ctrlValue09.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.enCountry_US
        Me.ctrlValue09.SelectEnabled = True
        Me.ctrlValue09.SelectVisible = True
        Me.ctrlValue09.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.ST_NO_ASSIGNMENT
        Me.ctrlValue09.SetValueEnabled = True
        Me.ctrlValue09.TextLength = 32767
        '
        'ctrlValue06
        '
        Me.ctrlValue06.BlindVisible = True
        Me.ctrlValue06.CaptionButton = ""
        Me.ctrlValue06.CaptionTitle = "lblTitle"
        Me.ctrlValue06.ComboCount = 0
        Me.ctrlValue06.ComboPosition = 0
        Me.ctrlValue06.ComboValue = New String(-1) {}
        Me.ctrlValue06.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue06, "ctrlValue06")
        Me.ctrlValue06.HelpVisible = False
        Me.ctrlValue06.IsBlindChecked = False
        Me.ctrlValue06.IsComboSelectedIndex = -1
        Me.ctrlValue06.IsComboSingleValue = -1!
        Me.ctrlValue06.IsComboValue = -1
        Me.ctrlValue06.IsComboValueString = "-1"
        Me.ctrlValue06.IsLabelValue = "lblValue"
        Me.ctrlValue06.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue06.IsSelectChecked = False
        Me.ctrlValue06.IsTextValue = ""
        Me.ctrlValue06.IsUnit = "lblUnit"
        Me.ctrlValue06.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue06.ItemType = EditIfControl.uEditIfControl.enItemType.iText
        Me.ctrlValue06.LimitMessage = 0
        Me.ctrlValue06.LocationButtion = 130
        Me.ctrlValue06.Name = "ctrlValue06"
        Me.ctrlValue06.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.enCountry_US
        Me.ctrlValue06.SelectEnabled = True
        Me.ctrlValue06.SelectVisible = True
        Me.ctrlValue06.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.ST_NO_ASSIGNMENT
        Me.ctrlValue06.SetValueEnabled = True
        Me.ctrlValue06.TextLength = 32767
        '
        'gBoxProgram
        '
        Me.gBoxProgram.Controls.Add(Me.ctrlValue02)
        Me.gBoxProgram.Controls.Add(Me.ctrlValue01)
        Me.gBoxProgram.Controls.Add(Me.pnlPattern)
        Me.gBoxProgram.Controls.Add(Me.tabPattern)
        Me.gBoxProgram.Controls.Add(Me.ctrlValue00)
        resources.ApplyResources(Me.gBoxProgram, "gBoxProgram")
        Me.gBoxProgram.Name = "gBoxProgram"
        Me.gBoxProgram.TabStop = False
        '
        'ctrlValue02
        '
        Me.ctrlValue02.BlindVisible = True
        Me.ctrlValue02.CaptionButton = ""
        Me.ctrlValue02.CaptionTitle = "lblTitle"
        Me.ctrlValue02.ComboCount = 2
        Me.ctrlValue02.ComboPosition = 0
        Me.ctrlValue02.ComboValue = New String(-1) {}
        Me.ctrlValue02.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue02, "ctrlValue02")
        Me.ctrlValue02.HelpVisible = False
        Me.ctrlValue02.IsBlindChecked = False
        Me.ctrlValue02.IsComboSelectedIndex = -1
        Me.ctrlValue02.IsComboSingleValue = -1!
        Me.ctrlValue02.IsComboValue = -1
        Me.ctrlValue02.IsComboValueString = "-1"
        Me.ctrlValue02.IsLabelValue = "lblValue"
        Me.ctrlValue02.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue02.IsSelectChecked = False
        Me.ctrlValue02.IsTextValue = ""
        Me.ctrlValue02.IsUnit = "lblUnit"
        Me.ctrlValue02.IsUnits = New String() {"", "", "", ""}
        Me.ctrlValue02.ItemType = EditIfControl.uEditIfControl.enItemType.iNumber
        Me.ctrlValue02.LimitMessage = 0
        Me.ctrlValue02.LocationButtion = 157
        Me.ctrlValue02.Name = "ctrlValue02"
        Me.ctrlValue02.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.enCountry_US
        Me.ctrlValue02.SelectEnabled = True
        Me.ctrlValue02.SelectVisible = True
        Me.ctrlValue02.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.ST_NO_ASSIGNMENT
        Me.ctrlValue02.SetValueEnabled = True
        Me.ctrlValue02.TextLength = 32767
        '
        'ctrlValue01
        '
        Me.ctrlValue01.BlindVisible = True
        Me.ctrlValue01.CaptionButton = ""
        Me.ctrlValue01.CaptionTitle = "lblTitle"
        Me.ctrlValue01.ComboCount = 0
        Me.ctrlValue01.ComboPosition = 0
        Me.ctrlValue01.ComboValue = New String(-1) {}
        Me.ctrlValue01.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue01, "ctrlValue01")
        Me.ctrlValue01.HelpVisible = False
        Me.ctrlValue01.IsBlindChecked = False
        Me.ctrlValue01.IsComboSelectedIndex = -1
        Me.ctrlValue01.IsComboSingleValue = -1!
        Me.ctrlValue01.IsComboValue = -1
        Me.ctrlValue01.IsComboValueString = "-1"
        Me.ctrlValue01.IsLabelValue = "lblValue"
        Me.ctrlValue01.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue01.IsSelectChecked = False
        Me.ctrlValue01.IsTextValue = ""
        Me.ctrlValue01.IsUnit = "lblUnit"
        Me.ctrlValue01.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue01.ItemType = EditIfControl.uEditIfControl.enItemType.iText
        Me.ctrlValue01.LimitMessage = 0
        Me.ctrlValue01.LocationButtion = 110
        Me.ctrlValue01.Name = "ctrlValue01"
        Me.ctrlValue01.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.enCountry_US
        Me.ctrlValue01.SelectEnabled = True
        Me.ctrlValue01.SelectVisible = True
        Me.ctrlValue01.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.ST_NO_ASSIGNMENT
        Me.ctrlValue01.SetValueEnabled = True
        Me.ctrlValue01.TextLength = 32767
        '
        'pnlPattern
        '
        Me.pnlPattern.BackColor = System.Drawing.Color.Transparent
        Me.pnlPattern.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPattern.Controls.Add(Me.ctrlValue041)
        Me.pnlPattern.Controls.Add(Me.ctrlValue051)
        Me.pnlPattern.Controls.Add(Me.ctrlValue031)
        Me.pnlPattern.Controls.Add(Me.ctrlValue05)
        Me.pnlPattern.Controls.Add(Me.ctrlValue04)
        Me.pnlPattern.Controls.Add(Me.ctrlValue03)
        Me.pnlPattern.Controls.Add(Me.dgdStep)
        Me.pnlPattern.Controls.Add(Me.dgdBlind)
        resources.ApplyResources(Me.pnlPattern, "pnlPattern")
        Me.pnlPattern.Name = "pnlPattern"
        '
        'ctrlValue041
        '
        Me.ctrlValue041.BlindVisible = True
        Me.ctrlValue041.CaptionButton = ""
        Me.ctrlValue041.CaptionTitle = "lblTitle"
        Me.ctrlValue041.ComboCount = 0
        Me.ctrlValue041.ComboPosition = 0
        Me.ctrlValue041.ComboValue = New String(-1) {}
        Me.ctrlValue041.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue041, "ctrlValue041")
        Me.ctrlValue041.HelpVisible = False
        Me.ctrlValue041.IsBlindChecked = False
        Me.ctrlValue041.IsComboSelectedIndex = -1
        Me.ctrlValue041.IsComboSingleValue = -1!
        Me.ctrlValue041.IsComboValue = -1
        Me.ctrlValue041.IsComboValueString = "-1"
        Me.ctrlValue041.IsLabelValue = "lblValue"
        Me.ctrlValue041.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue041.IsSelectChecked = False
        Me.ctrlValue041.IsTextValue = ""
        Me.ctrlValue041.IsUnit = "lblUnit"
        Me.ctrlValue041.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue041.ItemType = EditIfControl.uEditIfControl.enItemType.iAllString
        Me.ctrlValue041.LimitMessage = 0
        Me.ctrlValue041.LocationButtion = 80
        Me.ctrlValue041.Name = "ctrlValue041"
        Me.ctrlValue041.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.enCountry_US
        Me.ctrlValue041.SelectEnabled = True
        Me.ctrlValue041.SelectVisible = True
        Me.ctrlValue041.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.ST_NO_ASSIGNMENT
        Me.ctrlValue041.SetValueEnabled = True
        Me.ctrlValue041.TextLength = 32767
        '
        'ctrlValue051
        '
        Me.ctrlValue051.BlindVisible = True
        Me.ctrlValue051.CaptionButton = ""
        Me.ctrlValue051.CaptionTitle = "lblTitle"
        Me.ctrlValue051.ComboCount = 0
        Me.ctrlValue051.ComboPosition = 0
        Me.ctrlValue051.ComboValue = New String(-1) {}
        Me.ctrlValue051.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue051, "ctrlValue051")
        Me.ctrlValue051.HelpVisible = False
        Me.ctrlValue051.IsBlindChecked = False
        Me.ctrlValue051.IsComboSelectedIndex = -1
        Me.ctrlValue051.IsComboSingleValue = -1!
        Me.ctrlValue051.IsComboValue = -1
        Me.ctrlValue051.IsComboValueString = "-1"
        Me.ctrlValue051.IsLabelValue = "lblValue"
        Me.ctrlValue051.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue051.IsSelectChecked = False
        Me.ctrlValue051.IsTextValue = ""
        Me.ctrlValue051.IsUnit = "lblUnit"
        Me.ctrlValue051.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue051.ItemType = EditIfControl.uEditIfControl.enItemType.iAllString
        Me.ctrlValue051.LimitMessage = 0
        Me.ctrlValue051.LocationButtion = 110
        Me.ctrlValue051.Name = "ctrlValue051"
        Me.ctrlValue051.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.enCountry_US
        Me.ctrlValue051.SelectEnabled = True
        Me.ctrlValue051.SelectVisible = True
        Me.ctrlValue051.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.ST_NO_ASSIGNMENT
        Me.ctrlValue051.SetValueEnabled = True
        Me.ctrlValue051.TextLength = 32767
        '
        'ctrlValue031
        '
        Me.ctrlValue031.BlindVisible = True
        Me.ctrlValue031.CaptionButton = ""
        Me.ctrlValue031.CaptionTitle = "lblTitle"
        Me.ctrlValue031.ComboCount = 0
        Me.ctrlValue031.ComboPosition = 0
        Me.ctrlValue031.ComboValue = New String(-1) {}
        Me.ctrlValue031.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue031, "ctrlValue031")
        Me.ctrlValue031.HelpVisible = False
        Me.ctrlValue031.IsBlindChecked = False
        Me.ctrlValue031.IsComboSelectedIndex = -1
        Me.ctrlValue031.IsComboSingleValue = -1!
        Me.ctrlValue031.IsComboValue = -1
        Me.ctrlValue031.IsComboValueString = "-1"
        Me.ctrlValue031.IsLabelValue = "lblValue"
        Me.ctrlValue031.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue031.IsSelectChecked = False
        Me.ctrlValue031.IsTextValue = ""
        Me.ctrlValue031.IsUnit = "lblUnit"
        Me.ctrlValue031.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue031.ItemType = EditIfControl.uEditIfControl.enItemType.iAllString
        Me.ctrlValue031.LimitMessage = 0
        Me.ctrlValue031.LocationButtion = 80
        Me.ctrlValue031.Name = "ctrlValue031"
        Me.ctrlValue031.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.enCountry_US
        Me.ctrlValue031.SelectEnabled = True
        Me.ctrlValue031.SelectVisible = True
        Me.ctrlValue031.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.ST_NO_ASSIGNMENT
        Me.ctrlValue031.SetValueEnabled = True
        Me.ctrlValue031.TextLength = 32767
        '
        'ctrlValue05
        '
        Me.ctrlValue05.BlindVisible = False
        Me.ctrlValue05.CaptionButton = ""
        Me.ctrlValue05.CaptionTitle = "lblTitle"
        Me.ctrlValue05.ComboCount = 0
        Me.ctrlValue05.ComboPosition = 0
        Me.ctrlValue05.ComboValue = New String(-1) {}
        Me.ctrlValue05.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue05, "ctrlValue05")
        Me.ctrlValue05.HelpVisible = False
        Me.ctrlValue05.IsBlindChecked = False
        Me.ctrlValue05.IsComboSelectedIndex = -1
        Me.ctrlValue05.IsComboSingleValue = -1!
        Me.ctrlValue05.IsComboValue = -1
        Me.ctrlValue05.IsComboValueString = "-1"
        Me.ctrlValue05.IsLabelValue = "lblValue"
        Me.ctrlValue05.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue05.IsSelectChecked = False
        Me.ctrlValue05.IsTextValue = ""
        Me.ctrlValue05.IsUnit = "lblUnit"
        Me.ctrlValue05.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue05.ItemType = EditIfControl.uEditIfControl.enItemType.iText
        Me.ctrlValue05.LimitMessage = 0
        Me.ctrlValue05.LocationButtion = 110
        Me.ctrlValue05.Name = "ctrlValue05"
        Me.ctrlValue05.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.enCountry_US
        Me.ctrlValue05.SelectEnabled = True
        Me.ctrlValue05.SelectVisible = True
        Me.ctrlValue05.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.ST_NO_ASSIGNMENT
        Me.ctrlValue05.SetValueEnabled = True
        Me.ctrlValue05.TextLength = 32767
        '
        'ctrlValue04
        '
        Me.ctrlValue04.BlindVisible = False
        Me.ctrlValue04.CaptionButton = ""
        Me.ctrlValue04.CaptionTitle = "lblTitle"
        Me.ctrlValue04.ComboCount = 0
        Me.ctrlValue04.ComboPosition = 0
        Me.ctrlValue04.ComboValue = New String(-1) {}
        Me.ctrlValue04.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue04, "ctrlValue04")
        Me.ctrlValue04.HelpVisible = False
        Me.ctrlValue04.IsBlindChecked = False
        Me.ctrlValue04.IsComboSelectedIndex = -1
        Me.ctrlValue04.IsComboSingleValue = -1!
        Me.ctrlValue04.IsComboValue = -1
        Me.ctrlValue04.IsComboValueString = "-1"
        Me.ctrlValue04.IsLabelValue = "lblValue"
        Me.ctrlValue04.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue04.IsSelectChecked = False
        Me.ctrlValue04.IsTextValue = ""
        Me.ctrlValue04.IsUnit = "lblUnit"
        Me.ctrlValue04.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue04.ItemType = EditIfControl.uEditIfControl.enItemType.iText
        Me.ctrlValue04.LimitMessage = 0
        Me.ctrlValue04.LocationButtion = 80
        Me.ctrlValue04.Name = "ctrlValue04"
        Me.ctrlValue04.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.enCountry_US
        Me.ctrlValue04.SelectEnabled = True
        Me.ctrlValue04.SelectVisible = True
        Me.ctrlValue04.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.ST_NO_ASSIGNMENT
        Me.ctrlValue04.SetValueEnabled = True
        Me.ctrlValue04.TextLength = 32767
        '
        'ctrlValue03
        '
        Me.ctrlValue03.BlindVisible = False
        Me.ctrlValue03.CaptionButton = ""
        Me.ctrlValue03.CaptionTitle = "lblTitle"
        Me.ctrlValue03.ComboCount = 0
        Me.ctrlValue03.ComboPosition = 0
        Me.ctrlValue03.ComboValue = New String(-1) {}
        Me.ctrlValue03.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue03, "ctrlValue03")
        Me.ctrlValue03.HelpVisible = False
        Me.ctrlValue03.IsBlindChecked = False
        Me.ctrlValue03.IsComboSelectedIndex = -1
        Me.ctrlValue03.IsComboSingleValue = -1!
        Me.ctrlValue03.IsComboValue = -1
        Me.ctrlValue03.IsComboValueString = "-1"
        Me.ctrlValue03.IsLabelValue = "lblValue"
        Me.ctrlValue03.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue03.IsSelectChecked = False
        Me.ctrlValue03.IsTextValue = ""
        Me.ctrlValue03.IsUnit = "lblUnit"
        Me.ctrlValue03.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue03.ItemType = EditIfControl.uEditIfControl.enItemType.iText
        Me.ctrlValue03.LimitMessage = 0
        Me.ctrlValue03.LocationButtion = 80
        Me.ctrlValue03.Name = "ctrlValue03"
        Me.ctrlValue03.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.enCountry_US
        Me.ctrlValue03.SelectEnabled = True
        Me.ctrlValue03.SelectVisible = True
        Me.ctrlValue03.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.ST_NO_ASSIGNMENT
        Me.ctrlValue03.SetValueEnabled = True
        Me.ctrlValue03.TextLength = 32767
        '
        'dgdStep
        '
        Me.dgdStep.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgdStep.ColumnHeadersVisible = False
        Me.dgdStep.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        resources.ApplyResources(Me.dgdStep, "dgdStep")
        Me.dgdStep.MultiSelect = False
        Me.dgdStep.Name = "dgdStep"
        Me.dgdStep.RowTemplate.Height = 19
        '
        'Column1
        '
        resources.ApplyResources(Me.Column1, "Column1")
        Me.Column1.Name = "Column1"
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column2
        '
        resources.ApplyResources(Me.Column2, "Column2")
        Me.Column2.Name = "Column2"
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Column3
        '
        resources.ApplyResources(Me.Column3, "Column3")
        Me.Column3.Name = "Column3"
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'dgdBlind
        '
        Me.dgdBlind.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgdBlind.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewComboBoxColumn1, Me.DataGridViewComboBoxColumn2})
        resources.ApplyResources(Me.dgdBlind, "dgdBlind")
        Me.dgdBlind.MultiSelect = False
        Me.dgdBlind.Name = "dgdBlind"
        Me.dgdBlind.RowTemplate.Height = 21
        '
        'DataGridViewTextBoxColumn1
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewComboBoxColumn1
        '
        resources.ApplyResources(Me.DataGridViewComboBoxColumn1, "DataGridViewComboBoxColumn1")
        Me.DataGridViewComboBoxColumn1.Name = "DataGridViewComboBoxColumn1"
        Me.DataGridViewComboBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'DataGridViewComboBoxColumn2
        '
        resources.ApplyResources(Me.DataGridViewComboBoxColumn2, "DataGridViewComboBoxColumn2")
        Me.DataGridViewComboBoxColumn2.Name = "DataGridViewComboBoxColumn2"
        Me.DataGridViewComboBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'tabPattern
        '
        Me.tabPattern.Controls.Add(Me.TabPage1)
        Me.tabPattern.Controls.Add(Me.TabPage2)
        Me.tabPattern.Controls.Add(Me.TabPage3)
        Me.tabPattern.Controls.Add(Me.TabPage4)
        Me.tabPattern.Controls.Add(Me.TabPage5)
        Me.tabPattern.Controls.Add(Me.TabPage6)
        resources.ApplyResources(Me.tabPattern, "tabPattern")
        Me.tabPattern.Name = "tabPattern"
        Me.tabPattern.SelectedIndex = 0
        '
        'TabPage1
        '
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        resources.ApplyResources(Me.TabPage6, "TabPage6")
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'ctrlValue00
        '
        Me.ctrlValue00.BlindVisible = True
        Me.ctrlValue00.CaptionButton = ""
        Me.ctrlValue00.CaptionTitle = "lblTitle"
        Me.ctrlValue00.ComboCount = 0
        Me.ctrlValue00.ComboPosition = 0
        Me.ctrlValue00.ComboValue = New String(-1) {}
        Me.ctrlValue00.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue00, "ctrlValue00")
        Me.ctrlValue00.HelpVisible = False
        Me.ctrlValue00.IsBlindChecked = False
        Me.ctrlValue00.IsComboSelectedIndex = -1
        Me.ctrlValue00.IsComboSingleValue = -1!
        Me.ctrlValue00.IsComboValue = -1
        Me.ctrlValue00.IsComboValueString = "-1"
        Me.ctrlValue00.IsLabelValue = "lblValue"
        Me.ctrlValue00.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue00.IsSelectChecked = False
        Me.ctrlValue00.IsTextValue = ""
        Me.ctrlValue00.IsUnit = "lblUnit"
        Me.ctrlValue00.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue00.ItemType = EditIfControl.uEditIfControl.enItemType.iText
        Me.ctrlValue00.LimitMessage = 0
        Me.ctrlValue00.LocationButtion = 80
        Me.ctrlValue00.Name = "ctrlValue00"
        Me.ctrlValue00.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.enCountry_US
        Me.ctrlValue00.SelectEnabled = True
        Me.ctrlValue00.SelectVisible = True
        Me.ctrlValue00.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.ST_NO_ASSIGNMENT
        Me.ctrlValue00.SetValueEnabled = True
        Me.ctrlValue00.TextLength = 32767
        '
        'ctrlValueRunMode
        '
        Me.ctrlValueRunMode.BlindVisible = True
        Me.ctrlValueRunMode.CaptionButton = ""
        Me.ctrlValueRunMode.CaptionTitle = "lblTitle"
        Me.ctrlValueRunMode.ComboCount = 1
        Me.ctrlValueRunMode.ComboPosition = 0
        Me.ctrlValueRunMode.ComboValue = New String(-1) {}
        Me.ctrlValueRunMode.ControlVisible = True
        resources.ApplyResources(Me.ctrlValueRunMode, "ctrlValueRunMode")
        Me.ctrlValueRunMode.HelpVisible = True
        Me.ctrlValueRunMode.IsBlindChecked = False
        Me.ctrlValueRunMode.IsComboSelectedIndex = -1
        Me.ctrlValueRunMode.IsComboSingleValue = -1!
        Me.ctrlValueRunMode.IsComboValue = -1
        Me.ctrlValueRunMode.IsComboValueString = "-1"
        Me.ctrlValueRunMode.IsLabelValue = "lblValue"
        Me.ctrlValueRunMode.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValueRunMode.IsSelectChecked = False
        Me.ctrlValueRunMode.IsTextValue = ""
        Me.ctrlValueRunMode.IsUnit = "lblUnit"
        Me.ctrlValueRunMode.IsUnits = New String() {"", "", "", ""}
        Me.ctrlValueRunMode.ItemType = EditIfControl.uEditIfControl.enItemType.iNumber
        Me.ctrlValueRunMode.LimitMessage = 0
        Me.ctrlValueRunMode.LocationButtion = 110
        Me.ctrlValueRunMode.Name = "ctrlValueRunMode"
        Me.ctrlValueRunMode.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.enCountry_US
        Me.ctrlValueRunMode.SelectEnabled = True
        Me.ctrlValueRunMode.SelectVisible = True
        Me.ctrlValueRunMode.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.ST_NO_ASSIGNMENT
        Me.ctrlValueRunMode.SetValueEnabled = True
        Me.ctrlValueRunMode.TextLength = 32767
        '
        'pnlBase
        '
        resources.ApplyResources(Me.pnlBase, "pnlBase")
        Me.pnlBase.Controls.Add(Me.grpBase)
        Me.pnlBase.Name = "pnlBase"
        '
        'ctrlFunction
        '
        Me.ctrlFunction.BlindEnabled = True
        resources.ApplyResources(Me.ctrlFunction, "ctrlFunction")
        Me.ctrlFunction.Name = "ctrlFunction"
        Me.ctrlFunction.SelectChecked = False
        Me.ctrlFunction.SelectEnabled = True
        '
        'fWndProg
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlBase)
        Me.Name = "fWndProg"
        Me.grpBase.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.gBoxMode.ResumeLayout(False)
        Me.gBoxProgram.ResumeLayout(False)
        Me.pnlPattern.ResumeLayout(False)
        CType(Me.dgdStep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgdBlind, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPattern.ResumeLayout(False)
        Me.pnlBase.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
