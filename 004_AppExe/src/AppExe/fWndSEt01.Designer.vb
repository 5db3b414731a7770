Namespace AppExe
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class fWndSEt01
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fWndSEt01))
        Me.grpBase = New System.Windows.Forms.GroupBox
        Me.pnlEditIf = New System.Windows.Forms.Panel
        Me.ctrlValue03 = New EditIfControl.uEditIfControl
        Me.ctrlValue01 = New EditIfControl.uEditIfControl
        Me.ctrlValue00 = New EditIfControl.uEditIfControl
        Me.ctrlValue02 = New EditIfControl.uEditIfControl
        Me.ctrlBlind = New uCheckBlindControl
        Me.ctrlFunction = New uFunctionControl
        Me.pnlBase = New System.Windows.Forms.Panel
        Me.ctrlValue04 = New EditIfControl.uEditIfControl
        Me.grpBase.SuspendLayout()
        Me.pnlEditIf.SuspendLayout()
        Me.pnlBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpBase
        '
        Me.grpBase.Controls.Add(Me.pnlEditIf)
        Me.grpBase.Controls.Add(Me.ctrlBlind)
        Me.grpBase.Controls.Add(Me.ctrlFunction)
        resources.ApplyResources(Me.grpBase, "grpBase")
        Me.grpBase.Name = "grpBase"
        Me.grpBase.TabStop = False
        '
        'pnlEditIf
        '
        Me.pnlEditIf.Controls.Add(Me.ctrlValue04)
        Me.pnlEditIf.Controls.Add(Me.ctrlValue03)
        Me.pnlEditIf.Controls.Add(Me.ctrlValue01)
        Me.pnlEditIf.Controls.Add(Me.ctrlValue00)
        Me.pnlEditIf.Controls.Add(Me.ctrlValue02)
        resources.ApplyResources(Me.pnlEditIf, "pnlEditIf")
        Me.pnlEditIf.Name = "pnlEditIf"
        '
        'ctrlValue03
        '
        Me.ctrlValue03.BlindVisible = True
        Me.ctrlValue03.CaptionButton = ""
        Me.ctrlValue03.CaptionTitle = "lblTitle"
        Me.ctrlValue03.ComboCount = 0
        Me.ctrlValue03.ComboPosition = 0
        Me.ctrlValue03.ComboValue = New String(-1) {}
        Me.ctrlValue03.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue03, "ctrlValue03")
        Me.ctrlValue03.HelpVisible = True
        Me.ctrlValue03.IsBlindChecked = False
        Me.ctrlValue03.IsComboSelectedIndex = -1
        Me.ctrlValue03.IsComboSingleValue = -1
        Me.ctrlValue03.IsComboValue = -1
        Me.ctrlValue03.IsComboValueString = "-1"
        Me.ctrlValue03.IsLabelValue = "lblValue"
        Me.ctrlValue03.IsNumericValue = New Decimal(0)
        Me.ctrlValue03.IsSelectChecked = False
        Me.ctrlValue03.IsTextValue = ""
        Me.ctrlValue03.IsUnit = "lblUnit"
        Me.ctrlValue03.IsUnits = New String(3) {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue03.ItemType = EditIfControl.uEditIfControl.ITEM_TYPE.EDIT_COMBO_UNIT
        Me.ctrlValue03.LimitMessage = EditIfControl.uEditIfControl.LIMIT_MESSAGE.MESSAGE_BOX
        Me.ctrlValue03.LocationButtion = 200
        Me.ctrlValue03.Name = "ctrlValue03"
        Me.ctrlValue03.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.JPN
        Me.ctrlValue03.SelectEnabled = True
        Me.ctrlValue03.SelectVisible = True
        Me.ctrlValue03.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.NORMAL
        Me.ctrlValue03.SetValueEnabled = True
        Me.ctrlValue03.TextLength = 32767
        '
        'ctrlValue01
        '
        Me.ctrlValue01.BlindVisible = True
        Me.ctrlValue01.CaptionButton = ""
        Me.ctrlValue01.CaptionTitle = "lblTitle"
        Me.ctrlValue01.ComboCount = 1
        Me.ctrlValue01.ComboPosition = 0
        Me.ctrlValue01.ComboValue = New String(-1) {}
        Me.ctrlValue01.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue01, "ctrlValue01")
        Me.ctrlValue01.HelpVisible = True
        Me.ctrlValue01.IsBlindChecked = False
        Me.ctrlValue01.IsComboSelectedIndex = -1
        Me.ctrlValue01.IsComboSingleValue = -1
        Me.ctrlValue01.IsComboValue = -1
        Me.ctrlValue01.IsComboValueString = "-1"
        Me.ctrlValue01.IsLabelValue = "lblValue"
        Me.ctrlValue01.IsNumericValue = New Decimal(0)
        Me.ctrlValue01.IsSelectChecked = False
        Me.ctrlValue01.IsTextValue = ""
        Me.ctrlValue01.IsUnit = ""
        Me.ctrlValue01.IsUnits = New String(3) {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue01.ItemType = EditIfControl.uEditIfControl.ITEM_TYPE.EDIT_COMBO_UNIT
        Me.ctrlValue01.LimitMessage = EditIfControl.uEditIfControl.LIMIT_MESSAGE.MESSAGE_BOX
        Me.ctrlValue01.LocationButtion = 200
        Me.ctrlValue01.Name = "ctrlValue01"
        Me.ctrlValue01.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.JPN
        Me.ctrlValue01.SelectEnabled = True
        Me.ctrlValue01.SelectVisible = True
        Me.ctrlValue01.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.NORMAL
        Me.ctrlValue01.SetValueEnabled = True
        Me.ctrlValue01.TextLength = 32767
        '
        'ctrlValue00
        '
        Me.ctrlValue00.BlindVisible = True
        Me.ctrlValue00.CaptionButton = ""
        Me.ctrlValue00.CaptionTitle = "lblTitle"
        Me.ctrlValue00.ComboCount = 1
        Me.ctrlValue00.ComboPosition = 0
        Me.ctrlValue00.ComboValue = New String(-1) {}
        Me.ctrlValue00.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue00, "ctrlValue00")
        Me.ctrlValue00.HelpVisible = True
        Me.ctrlValue00.IsBlindChecked = False
        Me.ctrlValue00.IsComboSelectedIndex = -1
        Me.ctrlValue00.IsComboSingleValue = -1
        Me.ctrlValue00.IsComboValue = -1
        Me.ctrlValue00.IsComboValueString = "-1"
        Me.ctrlValue00.IsLabelValue = "lblValue"
        Me.ctrlValue00.IsNumericValue = New Decimal(0)
        Me.ctrlValue00.IsSelectChecked = False
        Me.ctrlValue00.IsTextValue = ""
        Me.ctrlValue00.IsUnit = "lblUnit"
        Me.ctrlValue00.IsUnits = New String(3) {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue00.ItemType = EditIfControl.uEditIfControl.ITEM_TYPE.EDIT_COMBO
        Me.ctrlValue00.LimitMessage = EditIfControl.uEditIfControl.LIMIT_MESSAGE.MESSAGE_BOX
        Me.ctrlValue00.LocationButtion = 200
        Me.ctrlValue00.Name = "ctrlValue00"
        Me.ctrlValue00.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.JPN
        Me.ctrlValue00.SelectEnabled = True
        Me.ctrlValue00.SelectVisible = True
        Me.ctrlValue00.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.NORMAL
        Me.ctrlValue00.SetValueEnabled = True
        Me.ctrlValue00.TextLength = 32767
        '
        'ctrlValue02
        '
        Me.ctrlValue02.BlindVisible = True
        Me.ctrlValue02.CaptionButton = ""
        Me.ctrlValue02.CaptionTitle = "lblTitle"
        Me.ctrlValue02.ComboCount = 1
        Me.ctrlValue02.ComboPosition = 0
        Me.ctrlValue02.ComboValue = New String(-1) {}
        Me.ctrlValue02.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue02, "ctrlValue02")
        Me.ctrlValue02.HelpVisible = True
        Me.ctrlValue02.IsBlindChecked = False
        Me.ctrlValue02.IsComboSelectedIndex = -1
        Me.ctrlValue02.IsComboSingleValue = -1
        Me.ctrlValue02.IsComboValue = -1
        Me.ctrlValue02.IsComboValueString = "-1"
        Me.ctrlValue02.IsLabelValue = "lblValue"
        Me.ctrlValue02.IsNumericValue = New Decimal(0)
        Me.ctrlValue02.IsSelectChecked = False
        Me.ctrlValue02.IsTextValue = ""
        Me.ctrlValue02.IsUnit = "lblUnit"
        Me.ctrlValue02.IsUnits = New String(3) {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue02.ItemType = EditIfControl.uEditIfControl.ITEM_TYPE.EDIT_COMBO
        Me.ctrlValue02.LimitMessage = EditIfControl.uEditIfControl.LIMIT_MESSAGE.MESSAGE_BOX
        Me.ctrlValue02.LocationButtion = 200
        Me.ctrlValue02.Name = "ctrlValue02"
        Me.ctrlValue02.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.JPN
        Me.ctrlValue02.SelectEnabled = True
        Me.ctrlValue02.SelectVisible = True
        Me.ctrlValue02.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.NORMAL
        Me.ctrlValue02.SetValueEnabled = True
        Me.ctrlValue02.TextLength = 32767
        '
        'ctrlBlind
        '
        Me.ctrlBlind.IsBlindChecked = False
        resources.ApplyResources(Me.ctrlBlind, "ctrlBlind")
        Me.ctrlBlind.Name = "ctrlBlind"
        Me.ctrlBlind.SetNo = "01"
        '
        'ctrlFunction
        '
        Me.ctrlFunction.BlindEnabled = True
        resources.ApplyResources(Me.ctrlFunction, "ctrlFunction")
        Me.ctrlFunction.Name = "ctrlFunction"
        Me.ctrlFunction.SelectChecked = False
        Me.ctrlFunction.SelectEnabled = True
        '
        'pnlBase
        '
        resources.ApplyResources(Me.pnlBase, "pnlBase")
        Me.pnlBase.Controls.Add(Me.grpBase)
        Me.pnlBase.Name = "pnlBase"
        '
        'ctrlValue04
        '
        Me.ctrlValue04.BlindVisible = True
        Me.ctrlValue04.CaptionButton = ""
        Me.ctrlValue04.CaptionTitle = "lblTitle"
        Me.ctrlValue04.ComboCount = 1
        Me.ctrlValue04.ComboPosition = 0
        Me.ctrlValue04.ComboValue = New String(-1) {}
        Me.ctrlValue04.ControlVisible = True
        resources.ApplyResources(Me.ctrlValue04, "ctrlValue04")
        Me.ctrlValue04.HelpVisible = True
        Me.ctrlValue04.IsBlindChecked = False
        Me.ctrlValue04.IsComboSelectedIndex = -1
        Me.ctrlValue04.IsComboSingleValue = -1
        Me.ctrlValue04.IsComboValue = -1
        Me.ctrlValue04.IsComboValueString = "-1"
        Me.ctrlValue04.IsLabelValue = "lblValue"
        Me.ctrlValue04.IsNumericValue = New Decimal(0)
        Me.ctrlValue04.IsSelectChecked = False
        Me.ctrlValue04.IsTextValue = ""
        Me.ctrlValue04.IsUnit = ""
        Me.ctrlValue04.IsUnits = New String(3) {"lblUnit1", "lblUnit2", "lblUnit3", "lblUnit4"}
        Me.ctrlValue04.ItemType = EditIfControl.uEditIfControl.ITEM_TYPE.EDIT_COMBO_UNIT
        Me.ctrlValue04.LimitMessage = EditIfControl.uEditIfControl.LIMIT_MESSAGE.MESSAGE_BOX
        Me.ctrlValue04.LocationButtion = 200
        Me.ctrlValue04.Name = "ctrlValue04"
        Me.ctrlValue04.OsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.JPN
        Me.ctrlValue04.SelectEnabled = True
        Me.ctrlValue04.SelectVisible = True
        Me.ctrlValue04.SendStatus = SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.NORMAL
        Me.ctrlValue04.SetValueEnabled = True
        Me.ctrlValue04.TextLength = 32767
        '
        'fWndSEt01
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlBase)
        Me.Name = "fWndSEt01"
        Me.grpBase.ResumeLayout(False)
        Me.pnlEditIf.ResumeLayout(False)
        Me.pnlBase.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpBase As System.Windows.Forms.GroupBox
    Friend WithEvents ctrlBlind As uCheckBlindControl
    Friend WithEvents ctrlFunction As uFunctionControl
    Friend WithEvents ctrlValue01 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue00 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue02 As EditIfControl.uEditIfControl
    Friend WithEvents pnlEditIf As System.Windows.Forms.Panel
    Friend WithEvents pnlBase As System.Windows.Forms.Panel
    Friend WithEvents ctrlValue03 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue04 As EditIfControl.uEditIfControl

End Class
End Namespace
