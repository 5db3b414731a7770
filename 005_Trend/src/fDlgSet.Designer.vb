<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fDlgSet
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

    Private components As System.ComponentModel.IContainer

    ' The fixed controls: the AI and DO groups (their channel rows are added by fDlgSet.vb),
    ' the general settings and OK/Cancel. Captions are set in fDlgSet_Load by language.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpAI = New System.Windows.Forms.GroupBox()
        Me.grpDO = New System.Windows.Forms.GroupBox()
        Me.grpGeneral = New System.Windows.Forms.GroupBox()
        Me.lblCircle = New System.Windows.Forms.Label()
        Me.nudCircle = New System.Windows.Forms.NumericUpDown()
        Me.lblMonitorAdr = New System.Windows.Forms.Label()
        Me.nudMonitorAdr = New System.Windows.Forms.NumericUpDown()
        Me.lblLeft = New System.Windows.Forms.Label()
        Me.nudLeftMin = New System.Windows.Forms.NumericUpDown()
        Me.nudLeftMax = New System.Windows.Forms.NumericUpDown()
        Me.txtLeftTitle = New System.Windows.Forms.TextBox()
        Me.lblRight = New System.Windows.Forms.Label()
        Me.nudRightMin = New System.Windows.Forms.NumericUpDown()
        Me.nudRightMax = New System.Windows.Forms.NumericUpDown()
        Me.txtRightTitle = New System.Windows.Forms.TextBox()
        Me.lblAxisHead = New System.Windows.Forms.Label()
        Me.lblBack = New System.Windows.Forms.Label()
        Me.btnAIBack = New System.Windows.Forms.Button()
        Me.btnDOBack = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpGeneral.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpAI
        '
        Me.grpAI.Location = New System.Drawing.Point(8, 8)
        Me.grpAI.Name = "grpAI"
        Me.grpAI.Size = New System.Drawing.Size(468, 468)
        '
        'grpDO
        '
        Me.grpDO.Location = New System.Drawing.Point(484, 8)
        Me.grpDO.Name = "grpDO"
        Me.grpDO.Size = New System.Drawing.Size(440, 232)
        '
        'grpGeneral
        '
        Me.grpGeneral.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblCircle, Me.nudCircle, Me.lblMonitorAdr, Me.nudMonitorAdr,
            Me.lblAxisHead, Me.lblLeft, Me.nudLeftMin, Me.nudLeftMax, Me.txtLeftTitle, Me.lblRight, Me.nudRightMin, Me.nudRightMax, Me.txtRightTitle,
            Me.lblBack, Me.btnAIBack, Me.btnDOBack})
        Me.grpGeneral.Location = New System.Drawing.Point(484, 246)
        Me.grpGeneral.Name = "grpGeneral"
        Me.grpGeneral.Size = New System.Drawing.Size(440, 190)
        '
        Me.lblCircle.Location = New System.Drawing.Point(10, 24)
        Me.lblCircle.Name = "lblCircle"
        Me.lblCircle.Size = New System.Drawing.Size(110, 18)
        Me.nudCircle.Location = New System.Drawing.Point(120, 21)
        Me.nudCircle.Name = "nudCircle"
        Me.nudCircle.Size = New System.Drawing.Size(70, 21)
        Me.nudCircle.Minimum = 1
        Me.nudCircle.Maximum = 3600
        Me.lblMonitorAdr.Location = New System.Drawing.Point(210, 24)
        Me.lblMonitorAdr.Name = "lblMonitorAdr"
        Me.lblMonitorAdr.Size = New System.Drawing.Size(130, 18)
        Me.nudMonitorAdr.Location = New System.Drawing.Point(340, 21)
        Me.nudMonitorAdr.Name = "nudMonitorAdr"
        Me.nudMonitorAdr.Size = New System.Drawing.Size(60, 21)
        '
        Me.lblAxisHead.Location = New System.Drawing.Point(90, 54)
        Me.lblAxisHead.Name = "lblAxisHead"
        Me.lblAxisHead.Size = New System.Drawing.Size(340, 18)
        Me.lblLeft.Location = New System.Drawing.Point(10, 78)
        Me.lblLeft.Name = "lblLeft"
        Me.lblLeft.Size = New System.Drawing.Size(80, 18)
        Me.nudLeftMin.Location = New System.Drawing.Point(90, 75)
        Me.nudLeftMin.Name = "nudLeftMin"
        Me.nudLeftMin.Size = New System.Drawing.Size(90, 21)
        Me.nudLeftMax.Location = New System.Drawing.Point(186, 75)
        Me.nudLeftMax.Name = "nudLeftMax"
        Me.nudLeftMax.Size = New System.Drawing.Size(90, 21)
        Me.txtLeftTitle.Location = New System.Drawing.Point(282, 75)
        Me.txtLeftTitle.Name = "txtLeftTitle"
        Me.txtLeftTitle.Size = New System.Drawing.Size(148, 21)
        Me.lblRight.Location = New System.Drawing.Point(10, 108)
        Me.lblRight.Name = "lblRight"
        Me.lblRight.Size = New System.Drawing.Size(80, 18)
        Me.nudRightMin.Location = New System.Drawing.Point(90, 105)
        Me.nudRightMin.Name = "nudRightMin"
        Me.nudRightMin.Size = New System.Drawing.Size(90, 21)
        Me.nudRightMax.Location = New System.Drawing.Point(186, 105)
        Me.nudRightMax.Name = "nudRightMax"
        Me.nudRightMax.Size = New System.Drawing.Size(90, 21)
        Me.txtRightTitle.Location = New System.Drawing.Point(282, 105)
        Me.txtRightTitle.Name = "txtRightTitle"
        Me.txtRightTitle.Size = New System.Drawing.Size(148, 21)
        '
        Me.lblBack.Location = New System.Drawing.Point(10, 146)
        Me.lblBack.Name = "lblBack"
        Me.lblBack.Size = New System.Drawing.Size(80, 18)
        Me.btnAIBack.Location = New System.Drawing.Point(90, 141)
        Me.btnAIBack.Name = "btnAIBack"
        Me.btnAIBack.Size = New System.Drawing.Size(90, 26)
        Me.btnDOBack.Location = New System.Drawing.Point(186, 141)
        Me.btnDOBack.Name = "btnDOBack"
        Me.btnDOBack.Size = New System.Drawing.Size(90, 26)
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(740, 446)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 28)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(836, 446)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 28)
        '
        'fDlgSet
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(932, 484)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpAI, Me.grpDO, Me.grpGeneral, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fDlgSet"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.grpGeneral.ResumeLayout(False)
        Me.grpGeneral.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpAI As System.Windows.Forms.GroupBox
    Friend WithEvents grpDO As System.Windows.Forms.GroupBox
    Friend WithEvents grpGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents lblCircle As System.Windows.Forms.Label
    Friend WithEvents nudCircle As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMonitorAdr As System.Windows.Forms.Label
    Friend WithEvents nudMonitorAdr As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAxisHead As System.Windows.Forms.Label
    Friend WithEvents lblLeft As System.Windows.Forms.Label
    Friend WithEvents nudLeftMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudLeftMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtLeftTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblRight As System.Windows.Forms.Label
    Friend WithEvents nudRightMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudRightMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtRightTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblBack As System.Windows.Forms.Label
    Friend WithEvents btnAIBack As System.Windows.Forms.Button
    Friend WithEvents btnDOBack As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
