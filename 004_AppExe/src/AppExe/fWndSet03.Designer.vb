Namespace AppExe
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fWndSEt03
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fWndSEt03))
        Me.grpBase = New System.Windows.Forms.GroupBox()
        Me.ctrlFunction = New AppExe.uFunctionControl()
        Me.ctrlBlind = New AppExe.uCheckBlindControl()
        Me.pnlEditIf = New System.Windows.Forms.Panel()
        Me.ctrlValue00 = New EditIfControl.uEditIfControl()
        Me.ctrlValue07 = New EditIfControl.uEditIfControl()
        Me.ctrlValue01 = New EditIfControl.uEditIfControl()
        Me.ctrlValue06 = New EditIfControl.uEditIfControl()
        Me.ctrlValue02 = New EditIfControl.uEditIfControl()
        Me.ctrlValue05 = New EditIfControl.uEditIfControl()
        Me.ctrlValue03 = New EditIfControl.uEditIfControl()
        Me.ctrlValue04 = New EditIfControl.uEditIfControl()
        Me.pnlBase = New System.Windows.Forms.Panel()
        Me.grpBase.SuspendLayout()
        Me.pnlEditIf.SuspendLayout()
        Me.pnlBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpBase
        '
        Me.grpBase.Controls.Add(Me.ctrlFunction)
        Me.grpBase.Controls.Add(Me.ctrlBlind)
        Me.grpBase.Controls.Add(Me.pnlEditIf)
        resources.ApplyResources(Me.grpBase, "grpBase")
        Me.grpBase.Name = "grpBase"
        Me.grpBase.TabStop = False
        '
        'ctrlFunction
        '
        Me.ctrlFunction.BlindEnabled = True
        resources.ApplyResources(Me.ctrlFunction, "ctrlFunction")
        Me.ctrlFunction.Name = "ctrlFunction"
        Me.ctrlFunction.SelectChecked = False
        Me.ctrlFunction.SelectEnabled = True
        '
        'ctrlBlind
        '
        Me.ctrlBlind.IsBlindChecked = False
        resources.ApplyResources(Me.ctrlBlind, "ctrlBlind")
        Me.ctrlBlind.Name = "ctrlBlind"
        Me.ctrlBlind.SetNo = "03"
        '
        'pnlEditIf
        '
        resources.ApplyResources(Me.pnlEditIf, "pnlEditIf")
        Me.pnlEditIf.Controls.Add(Me.ctrlValue00)
        Me.pnlEditIf.Controls.Add(Me.ctrlValue07)
        Me.pnlEditIf.Controls.Add(Me.ctrlValue01)
        Me.pnlEditIf.Controls.Add(Me.ctrlValue06)
        Me.pnlEditIf.Controls.Add(Me.ctrlValue02)
        Me.pnlEditIf.Controls.Add(Me.ctrlValue05)
        Me.pnlEditIf.Controls.Add(Me.ctrlValue03)
        Me.pnlEditIf.Controls.Add(Me.ctrlValue04)
        Me.pnlEditIf.Name = "pnlEditIf"
        '
        'ctrlValue00
        '
        Me.ctrlValue00.BlindVisible = True
        Me.ctrlValue00.CaptionButton = ""
        Me.ctrlValue00.CaptionTitle = "lblTitle"
        Me.ctrlValue00.ComboCount = 2
        Me.ctrlValue00.ComboPosition = 0
        Me.ctrlValue00.ComboValue = New String(-1) {}
        Me.ctrlValue00.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue00, "ctrlValue00")
        Me.ctrlValue00.HelpVisible = True
        Me.ctrlValue00.IsBlindChecked = False
        Me.ctrlValue00.IsComboSelectedIndex = -1
        Me.ctrlValue00.IsComboSingleValue = CType(-1, Single)
        Me.ctrlValue00.IsComboValue = -1
        Me.ctrlValue00.IsComboValueString = "-1"
        Me.ctrlValue00.IsLabelValue = "lblValue"
        Me.ctrlValue00.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue00.IsSelectChecked = False
        Me.ctrlValue00.IsTextValue = ""
        Me.ctrlValue00.IsUnit = ""
        Me.ctrlValue00.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue00.ItemType = 0
        Me.ctrlValue00.LimitMessage = 0
        Me.ctrlValue00.LocationButtion = 176
        Me.ctrlValue00.Name = "ctrlValue00"
        Me.ctrlValue00.OsLanguage = CType(0, SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE)
        Me.ctrlValue00.SelectEnabled = True
        Me.ctrlValue00.SelectVisible = True
        Me.ctrlValue00.SendStatus = CType(0, SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS)
        Me.ctrlValue00.SetValueEnabled = True
        Me.ctrlValue00.TextLength = 32767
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
        Me.ctrlValue07.HelpVisible = True
        Me.ctrlValue07.IsBlindChecked = False
        Me.ctrlValue07.IsComboSelectedIndex = -1
        Me.ctrlValue07.IsComboSingleValue = CType(-1, Single)
        Me.ctrlValue07.IsComboValue = -1
        Me.ctrlValue07.IsComboValueString = "-1"
        Me.ctrlValue07.IsLabelValue = "lblValue"
        Me.ctrlValue07.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue07.IsSelectChecked = False
        Me.ctrlValue07.IsTextValue = ""
        Me.ctrlValue07.IsUnit = ""
        Me.ctrlValue07.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue07.ItemType = 0
        Me.ctrlValue07.LimitMessage = 0
        Me.ctrlValue07.LocationButtion = 176
        Me.ctrlValue07.Name = "ctrlValue07"
        Me.ctrlValue07.OsLanguage = CType(0, SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE)
        Me.ctrlValue07.SelectEnabled = True
        Me.ctrlValue07.SelectVisible = True
        Me.ctrlValue07.SendStatus = CType(0, SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS)
        Me.ctrlValue07.SetValueEnabled = True
        Me.ctrlValue07.TextLength = 32767
        '
        'ctrlValue01
        '
        Me.ctrlValue01.BlindVisible = True
        Me.ctrlValue01.CaptionButton = ""
        Me.ctrlValue01.CaptionTitle = "lblTitle"
        Me.ctrlValue01.ComboCount = 2
        Me.ctrlValue01.ComboPosition = 0
        Me.ctrlValue01.ComboValue = New String(-1) {}
        Me.ctrlValue01.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue01, "ctrlValue01")
        Me.ctrlValue01.HelpVisible = True
        Me.ctrlValue01.IsBlindChecked = False
        Me.ctrlValue01.IsComboSelectedIndex = -1
        Me.ctrlValue01.IsComboSingleValue = CType(-1, Single)
        Me.ctrlValue01.IsComboValue = -1
        Me.ctrlValue01.IsComboValueString = "-1"
        Me.ctrlValue01.IsLabelValue = "lblValue"
        Me.ctrlValue01.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue01.IsSelectChecked = False
        Me.ctrlValue01.IsTextValue = ""
        Me.ctrlValue01.IsUnit = "lblUnit"
        Me.ctrlValue01.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue01.ItemType = 0
        Me.ctrlValue01.LimitMessage = 0
        Me.ctrlValue01.LocationButtion = 176
        Me.ctrlValue01.Name = "ctrlValue01"
        Me.ctrlValue01.OsLanguage = CType(0, SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE)
        Me.ctrlValue01.SelectEnabled = True
        Me.ctrlValue01.SelectVisible = True
        Me.ctrlValue01.SendStatus = CType(0, SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS)
        Me.ctrlValue01.SetValueEnabled = True
        Me.ctrlValue01.TextLength = 32767
        '
        'ctrlValue06
        '
        Me.ctrlValue06.BlindVisible = True
        Me.ctrlValue06.CaptionButton = ""
        Me.ctrlValue06.CaptionTitle = "lblTitle"
        Me.ctrlValue06.ComboCount = 2
        Me.ctrlValue06.ComboPosition = 0
        Me.ctrlValue06.ComboValue = New String(-1) {}
        Me.ctrlValue06.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue06, "ctrlValue06")
        Me.ctrlValue06.HelpVisible = True
        Me.ctrlValue06.IsBlindChecked = False
        Me.ctrlValue06.IsComboSelectedIndex = -1
        Me.ctrlValue06.IsComboSingleValue = CType(-1, Single)
        Me.ctrlValue06.IsComboValue = -1
        Me.ctrlValue06.IsComboValueString = "-1"
        Me.ctrlValue06.IsLabelValue = "lblValue"
        Me.ctrlValue06.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue06.IsSelectChecked = False
        Me.ctrlValue06.IsTextValue = ""
        Me.ctrlValue06.IsUnit = ""
        Me.ctrlValue06.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue06.ItemType = 0
        Me.ctrlValue06.LimitMessage = 0
        Me.ctrlValue06.LocationButtion = 176
        Me.ctrlValue06.Name = "ctrlValue06"
        Me.ctrlValue06.OsLanguage = CType(0, SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE)
        Me.ctrlValue06.SelectEnabled = True
        Me.ctrlValue06.SelectVisible = True
        Me.ctrlValue06.SendStatus = CType(0, SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS)
        Me.ctrlValue06.SetValueEnabled = True
        Me.ctrlValue06.TextLength = 32767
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
        Me.ctrlValue02.HelpVisible = True
        Me.ctrlValue02.IsBlindChecked = False
        Me.ctrlValue02.IsComboSelectedIndex = -1
        Me.ctrlValue02.IsComboSingleValue = CType(-1, Single)
        Me.ctrlValue02.IsComboValue = -1
        Me.ctrlValue02.IsComboValueString = "-1"
        Me.ctrlValue02.IsLabelValue = "lblValue"
        Me.ctrlValue02.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue02.IsSelectChecked = False
        Me.ctrlValue02.IsTextValue = ""
        Me.ctrlValue02.IsUnit = "lblUnit"
        Me.ctrlValue02.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue02.ItemType = 0
        Me.ctrlValue02.LimitMessage = 0
        Me.ctrlValue02.LocationButtion = 176
        Me.ctrlValue02.Name = "ctrlValue02"
        Me.ctrlValue02.OsLanguage = CType(0, SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE)
        Me.ctrlValue02.SelectEnabled = True
        Me.ctrlValue02.SelectVisible = True
        Me.ctrlValue02.SendStatus = CType(0, SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS)
        Me.ctrlValue02.SetValueEnabled = True
        Me.ctrlValue02.TextLength = 32767
        '
        'ctrlValue05
        '
        Me.ctrlValue05.BlindVisible = True
        Me.ctrlValue05.CaptionButton = ""
        Me.ctrlValue05.CaptionTitle = "lblTitle"
        Me.ctrlValue05.ComboCount = 2
        Me.ctrlValue05.ComboPosition = 0
        Me.ctrlValue05.ComboValue = New String(-1) {}
        Me.ctrlValue05.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue05, "ctrlValue05")
        Me.ctrlValue05.HelpVisible = True
        Me.ctrlValue05.IsBlindChecked = False
        Me.ctrlValue05.IsComboSelectedIndex = -1
        Me.ctrlValue05.IsComboSingleValue = CType(-1, Single)
        Me.ctrlValue05.IsComboValue = -1
        Me.ctrlValue05.IsComboValueString = "-1"
        Me.ctrlValue05.IsLabelValue = "lblValue"
        Me.ctrlValue05.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue05.IsSelectChecked = False
        Me.ctrlValue05.IsTextValue = ""
        Me.ctrlValue05.IsUnit = "lblUnit"
        Me.ctrlValue05.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue05.ItemType = 0
        Me.ctrlValue05.LimitMessage = 0
        Me.ctrlValue05.LocationButtion = 176
        Me.ctrlValue05.Name = "ctrlValue05"
        Me.ctrlValue05.OsLanguage = CType(0, SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE)
        Me.ctrlValue05.SelectEnabled = True
        Me.ctrlValue05.SelectVisible = True
        Me.ctrlValue05.SendStatus = CType(0, SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS)
        Me.ctrlValue05.SetValueEnabled = True
        Me.ctrlValue05.TextLength = 32767
        '
        'ctrlValue03
        '
        Me.ctrlValue03.BlindVisible = True
        Me.ctrlValue03.CaptionButton = ""
        Me.ctrlValue03.CaptionTitle = "lblTitle"
        Me.ctrlValue03.ComboCount = 2
        Me.ctrlValue03.ComboPosition = 0
        Me.ctrlValue03.ComboValue = New String(-1) {}
        Me.ctrlValue03.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue03, "ctrlValue03")
        Me.ctrlValue03.HelpVisible = True
        Me.ctrlValue03.IsBlindChecked = False
        Me.ctrlValue03.IsComboSelectedIndex = -1
        Me.ctrlValue03.IsComboSingleValue = CType(-1, Single)
        Me.ctrlValue03.IsComboValue = -1
        Me.ctrlValue03.IsComboValueString = "-1"
        Me.ctrlValue03.IsLabelValue = "lblValue"
        Me.ctrlValue03.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue03.IsSelectChecked = False
        Me.ctrlValue03.IsTextValue = ""
        Me.ctrlValue03.IsUnit = "lblUnit"
        Me.ctrlValue03.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue03.ItemType = 0
        Me.ctrlValue03.LimitMessage = 0
        Me.ctrlValue03.LocationButtion = 176
        Me.ctrlValue03.Name = "ctrlValue03"
        Me.ctrlValue03.OsLanguage = CType(0, SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE)
        Me.ctrlValue03.SelectEnabled = True
        Me.ctrlValue03.SelectVisible = True
        Me.ctrlValue03.SendStatus = CType(0, SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS)
        Me.ctrlValue03.SetValueEnabled = True
        Me.ctrlValue03.TextLength = 32767
        '
        'ctrlValue04
        '
        Me.ctrlValue04.BlindVisible = True
        Me.ctrlValue04.CaptionButton = ""
        Me.ctrlValue04.CaptionTitle = "lblTitle"
        Me.ctrlValue04.ComboCount = 2
        Me.ctrlValue04.ComboPosition = 0
        Me.ctrlValue04.ComboValue = New String(-1) {}
        Me.ctrlValue04.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue04, "ctrlValue04")
        Me.ctrlValue04.HelpVisible = True
        Me.ctrlValue04.IsBlindChecked = False
        Me.ctrlValue04.IsComboSelectedIndex = -1
        Me.ctrlValue04.IsComboSingleValue = CType(-1, Single)
        Me.ctrlValue04.IsComboValue = -1
        Me.ctrlValue04.IsComboValueString = "-1"
        Me.ctrlValue04.IsLabelValue = "lblValue"
        Me.ctrlValue04.IsNumericValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ctrlValue04.IsSelectChecked = False
        Me.ctrlValue04.IsTextValue = ""
        Me.ctrlValue04.IsUnit = "lblUnit"
        Me.ctrlValue04.IsUnits = New String() {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue04.ItemType = 0
        Me.ctrlValue04.LimitMessage = 0
        Me.ctrlValue04.LocationButtion = 176
        Me.ctrlValue04.Name = "ctrlValue04"
        Me.ctrlValue04.OsLanguage = CType(0, SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE)
        Me.ctrlValue04.SelectEnabled = True
        Me.ctrlValue04.SelectVisible = True
        Me.ctrlValue04.SendStatus = CType(0, SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS)
        Me.ctrlValue04.SetValueEnabled = True
        Me.ctrlValue04.TextLength = 32767
        '
        'pnlBase
        '
        resources.ApplyResources(Me.pnlBase, "pnlBase")
        Me.pnlBase.Controls.Add(Me.grpBase)
        Me.pnlBase.Name = "pnlBase"
        '
        'fWndSEt03
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlBase)
        Me.Name = "fWndSEt03"
        Me.grpBase.ResumeLayout(False)
        Me.pnlEditIf.ResumeLayout(False)
        Me.pnlBase.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpBase As System.Windows.Forms.GroupBox
    Friend WithEvents pnlEditIf As System.Windows.Forms.Panel
    Friend WithEvents ctrlValue00 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue07 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue01 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue06 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue02 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue05 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue03 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue04 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlBlind As AppExe.uCheckBlindControl
    Friend WithEvents ctrlFunction As AppExe.uFunctionControl
    Friend WithEvents pnlBase As System.Windows.Forms.Panel
End Class
End Namespace
