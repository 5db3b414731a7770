Namespace AppExe
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fWndSEt00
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fWndSEt00))
        Me.grpBase = New System.Windows.Forms.GroupBox
        Me.grpDebug = New System.Windows.Forms.GroupBox
        Me.chkDebug = New System.Windows.Forms.CheckBox
        Me.txtVer = New System.Windows.Forms.TextBox
        Me.txtType = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.pnl01 = New System.Windows.Forms.Panel
        Me.btnRead = New System.Windows.Forms.Button
        Me.grpOut1 = New System.Windows.Forms.GroupBox
        Me.chkOut1_SSR = New System.Windows.Forms.CheckBox
        Me.chkOut1_Relay = New System.Windows.Forms.CheckBox
        Me.grpOpt = New System.Windows.Forms.GroupBox
        Me.chkOptE = New System.Windows.Forms.CheckBox
        Me.chkOptM = New System.Windows.Forms.CheckBox
        Me.chkOptD = New System.Windows.Forms.CheckBox
        Me.chkOptC = New System.Windows.Forms.CheckBox
        Me.chkOptB = New System.Windows.Forms.CheckBox
        Me.chkOptA = New System.Windows.Forms.CheckBox
        Me.grpType = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtOptB = New System.Windows.Forms.TextBox
        Me.txtOptM = New System.Windows.Forms.TextBox
        Me.txtOut1 = New System.Windows.Forms.TextBox
        Me.txtOut2 = New System.Windows.Forms.TextBox
        Me.txtOptE = New System.Windows.Forms.TextBox
        Me.txtOptD = New System.Windows.Forms.TextBox
        Me.txtOptC = New System.Windows.Forms.TextBox
        Me.txtOptA = New System.Windows.Forms.TextBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblTitle3 = New System.Windows.Forms.Label
        Me.lblTitle2 = New System.Windows.Forms.Label
        Me.lblTitle1 = New System.Windows.Forms.Label
        Me.grpOut2 = New System.Windows.Forms.GroupBox
        Me.chkOut2_Cur = New System.Windows.Forms.CheckBox
        Me.chkOut2_SSR = New System.Windows.Forms.CheckBox
        Me.pnlBase = New System.Windows.Forms.Panel
        Me.grpBase.SuspendLayout()
        Me.grpDebug.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnl01.SuspendLayout()
        Me.grpOut1.SuspendLayout()
        Me.grpOpt.SuspendLayout()
        Me.grpType.SuspendLayout()
        Me.grpOut2.SuspendLayout()
        Me.pnlBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpBase
        '
        Me.grpBase.Controls.Add(Me.grpDebug)
        Me.grpBase.Controls.Add(Me.Panel1)
        Me.grpBase.Controls.Add(Me.btnHelp)
        Me.grpBase.Controls.Add(Me.pnl01)
        Me.grpBase.Controls.Add(Me.grpOut1)
        Me.grpBase.Controls.Add(Me.grpOpt)
        Me.grpBase.Controls.Add(Me.grpType)
        Me.grpBase.Controls.Add(Me.grpOut2)
        resources.ApplyResources(Me.grpBase, "grpBase")
        Me.grpBase.Name = "grpBase"
        Me.grpBase.TabStop = False
        '
        'grpDebug
        '
        Me.grpDebug.Controls.Add(Me.chkDebug)
        Me.grpDebug.Controls.Add(Me.txtVer)
        Me.grpDebug.Controls.Add(Me.txtType)
        resources.ApplyResources(Me.grpDebug, "grpDebug")
        Me.grpDebug.Name = "grpDebug"
        Me.grpDebug.TabStop = False
        '
        'chkDebug
        '
        resources.ApplyResources(Me.chkDebug, "chkDebug")
        Me.chkDebug.Name = "chkDebug"
        Me.chkDebug.UseVisualStyleBackColor = True
        '
        'txtVer
        '
        resources.ApplyResources(Me.txtVer, "txtVer")
        Me.txtVer.Name = "txtVer"
        '
        'txtType
        '
        resources.ApplyResources(Me.txtType, "txtType")
        Me.txtType.Name = "txtType"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.btnClear)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'btnHelp
        '
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'pnl01
        '
        Me.pnl01.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnl01.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnl01.Controls.Add(Me.btnRead)
        resources.ApplyResources(Me.pnl01, "pnl01")
        Me.pnl01.Name = "pnl01"
        '
        'btnRead
        '
        Me.btnRead.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.btnRead, "btnRead")
        Me.btnRead.Name = "btnRead"
        Me.btnRead.UseVisualStyleBackColor = False
        '
        'grpOut1
        '
        Me.grpOut1.Controls.Add(Me.chkOut1_SSR)
        Me.grpOut1.Controls.Add(Me.chkOut1_Relay)
        resources.ApplyResources(Me.grpOut1, "grpOut1")
        Me.grpOut1.Name = "grpOut1"
        Me.grpOut1.TabStop = False
        '
        'chkOut1_SSR
        '
        resources.ApplyResources(Me.chkOut1_SSR, "chkOut1_SSR")
        Me.chkOut1_SSR.BackColor = System.Drawing.SystemColors.ControlLight
        Me.chkOut1_SSR.Name = "chkOut1_SSR"
        Me.chkOut1_SSR.UseVisualStyleBackColor = False
        '
        'chkOut1_Relay
        '
        resources.ApplyResources(Me.chkOut1_Relay, "chkOut1_Relay")
        Me.chkOut1_Relay.BackColor = System.Drawing.SystemColors.ControlLight
        Me.chkOut1_Relay.Name = "chkOut1_Relay"
        Me.chkOut1_Relay.UseVisualStyleBackColor = False
        '
        'grpOpt
        '
        Me.grpOpt.Controls.Add(Me.chkOptE)
        Me.grpOpt.Controls.Add(Me.chkOptM)
        Me.grpOpt.Controls.Add(Me.chkOptD)
        Me.grpOpt.Controls.Add(Me.chkOptC)
        Me.grpOpt.Controls.Add(Me.chkOptB)
        Me.grpOpt.Controls.Add(Me.chkOptA)
        resources.ApplyResources(Me.grpOpt, "grpOpt")
        Me.grpOpt.Name = "grpOpt"
        Me.grpOpt.TabStop = False
        '
        'chkOptE
        '
        resources.ApplyResources(Me.chkOptE, "chkOptE")
        Me.chkOptE.BackColor = System.Drawing.SystemColors.ControlLight
        Me.chkOptE.Name = "chkOptE"
        Me.chkOptE.UseVisualStyleBackColor = False
        '
        'chkOptM
        '
        resources.ApplyResources(Me.chkOptM, "chkOptM")
        Me.chkOptM.BackColor = System.Drawing.SystemColors.ControlLight
        Me.chkOptM.Name = "chkOptM"
        Me.chkOptM.UseVisualStyleBackColor = False
        '
        'chkOptD
        '
        resources.ApplyResources(Me.chkOptD, "chkOptD")
        Me.chkOptD.BackColor = System.Drawing.SystemColors.ControlLight
        Me.chkOptD.Name = "chkOptD"
        Me.chkOptD.UseVisualStyleBackColor = False
        '
        'chkOptC
        '
        resources.ApplyResources(Me.chkOptC, "chkOptC")
        Me.chkOptC.BackColor = System.Drawing.SystemColors.ControlLight
        Me.chkOptC.Name = "chkOptC"
        Me.chkOptC.UseVisualStyleBackColor = False
        '
        'chkOptB
        '
        resources.ApplyResources(Me.chkOptB, "chkOptB")
        Me.chkOptB.BackColor = System.Drawing.SystemColors.ControlLight
        Me.chkOptB.Name = "chkOptB"
        Me.chkOptB.UseVisualStyleBackColor = False
        '
        'chkOptA
        '
        resources.ApplyResources(Me.chkOptA, "chkOptA")
        Me.chkOptA.BackColor = System.Drawing.SystemColors.ControlLight
        Me.chkOptA.Name = "chkOptA"
        Me.chkOptA.UseVisualStyleBackColor = False
        '
        'grpType
        '
        Me.grpType.Controls.Add(Me.Label3)
        Me.grpType.Controls.Add(Me.txtOptB)
        Me.grpType.Controls.Add(Me.txtOptM)
        Me.grpType.Controls.Add(Me.txtOut1)
        Me.grpType.Controls.Add(Me.txtOut2)
        Me.grpType.Controls.Add(Me.txtOptE)
        Me.grpType.Controls.Add(Me.txtOptD)
        Me.grpType.Controls.Add(Me.txtOptC)
        Me.grpType.Controls.Add(Me.txtOptA)
        Me.grpType.Controls.Add(Me.lblTitle)
        Me.grpType.Controls.Add(Me.lblTitle3)
        Me.grpType.Controls.Add(Me.lblTitle2)
        Me.grpType.Controls.Add(Me.lblTitle1)
        resources.ApplyResources(Me.grpType, "grpType")
        Me.grpType.Name = "grpType"
        Me.grpType.TabStop = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtOptB
        '
        Me.txtOptB.AcceptsTab = True
        Me.txtOptB.BackColor = System.Drawing.SystemColors.ControlLightLight
        resources.ApplyResources(Me.txtOptB, "txtOptB")
        Me.txtOptB.Name = "txtOptB"
        Me.txtOptB.ReadOnly = True
        '
        'txtOptM
        '
        Me.txtOptM.BackColor = System.Drawing.SystemColors.ControlLightLight
        resources.ApplyResources(Me.txtOptM, "txtOptM")
        Me.txtOptM.Name = "txtOptM"
        Me.txtOptM.ReadOnly = True
        '
        'txtOut1
        '
        Me.txtOut1.BackColor = System.Drawing.SystemColors.ControlLightLight
        resources.ApplyResources(Me.txtOut1, "txtOut1")
        Me.txtOut1.Name = "txtOut1"
        Me.txtOut1.ReadOnly = True
        '
        'txtOut2
        '
        Me.txtOut2.AcceptsReturn = True
        Me.txtOut2.BackColor = System.Drawing.SystemColors.ControlLightLight
        resources.ApplyResources(Me.txtOut2, "txtOut2")
        Me.txtOut2.Name = "txtOut2"
        Me.txtOut2.ReadOnly = True
        '
        'txtOptE
        '
        Me.txtOptE.BackColor = System.Drawing.SystemColors.ControlLightLight
        resources.ApplyResources(Me.txtOptE, "txtOptE")
        Me.txtOptE.Name = "txtOptE"
        Me.txtOptE.ReadOnly = True
        '
        'txtOptD
        '
        Me.txtOptD.AcceptsReturn = True
        Me.txtOptD.BackColor = System.Drawing.SystemColors.ControlLightLight
        resources.ApplyResources(Me.txtOptD, "txtOptD")
        Me.txtOptD.Name = "txtOptD"
        Me.txtOptD.ReadOnly = True
        '
        'txtOptC
        '
        Me.txtOptC.AcceptsReturn = True
        Me.txtOptC.BackColor = System.Drawing.SystemColors.ControlLightLight
        resources.ApplyResources(Me.txtOptC, "txtOptC")
        Me.txtOptC.Name = "txtOptC"
        Me.txtOptC.ReadOnly = True
        '
        'txtOptA
        '
        Me.txtOptA.AcceptsReturn = True
        Me.txtOptA.BackColor = System.Drawing.SystemColors.ControlLightLight
        resources.ApplyResources(Me.txtOptA, "txtOptA")
        Me.txtOptA.Name = "txtOptA"
        Me.txtOptA.ReadOnly = True
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.UseCompatibleTextRendering = True
        '
        'lblTitle3
        '
        resources.ApplyResources(Me.lblTitle3, "lblTitle3")
        Me.lblTitle3.Name = "lblTitle3"
        '
        'lblTitle2
        '
        resources.ApplyResources(Me.lblTitle2, "lblTitle2")
        Me.lblTitle2.Name = "lblTitle2"
        '
        'lblTitle1
        '
        resources.ApplyResources(Me.lblTitle1, "lblTitle1")
        Me.lblTitle1.Name = "lblTitle1"
        '
        'grpOut2
        '
        Me.grpOut2.Controls.Add(Me.chkOut2_Cur)
        Me.grpOut2.Controls.Add(Me.chkOut2_SSR)
        resources.ApplyResources(Me.grpOut2, "grpOut2")
        Me.grpOut2.Name = "grpOut2"
        Me.grpOut2.TabStop = False
        '
        'chkOut2_Cur
        '
        resources.ApplyResources(Me.chkOut2_Cur, "chkOut2_Cur")
        Me.chkOut2_Cur.BackColor = System.Drawing.SystemColors.ControlLight
        Me.chkOut2_Cur.Name = "chkOut2_Cur"
        Me.chkOut2_Cur.UseVisualStyleBackColor = False
        '
        'chkOut2_SSR
        '
        resources.ApplyResources(Me.chkOut2_SSR, "chkOut2_SSR")
        Me.chkOut2_SSR.BackColor = System.Drawing.SystemColors.ControlLight
        Me.chkOut2_SSR.Name = "chkOut2_SSR"
        Me.chkOut2_SSR.UseVisualStyleBackColor = False
        '
        'pnlBase
        '
        resources.ApplyResources(Me.pnlBase, "pnlBase")
        Me.pnlBase.Controls.Add(Me.grpBase)
        Me.pnlBase.Name = "pnlBase"
        '
        'fWndSEt00
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.pnlBase)
        Me.Name = "fWndSEt00"
        Me.grpBase.ResumeLayout(False)
        Me.grpDebug.ResumeLayout(False)
        Me.grpDebug.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.pnl01.ResumeLayout(False)
        Me.grpOut1.ResumeLayout(False)
        Me.grpOpt.ResumeLayout(False)
        Me.grpType.ResumeLayout(False)
        Me.grpType.PerformLayout()
        Me.grpOut2.ResumeLayout(False)
        Me.pnlBase.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpBase As System.Windows.Forms.GroupBox
    Friend WithEvents grpOpt As System.Windows.Forms.GroupBox
    Friend WithEvents grpOut1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpType As System.Windows.Forms.GroupBox
    Friend WithEvents grpOut2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents txtOptB As System.Windows.Forms.TextBox
    Friend WithEvents txtOptM As System.Windows.Forms.TextBox
    Friend WithEvents txtOut1 As System.Windows.Forms.TextBox
    Friend WithEvents txtOut2 As System.Windows.Forms.TextBox
    Friend WithEvents txtOptE As System.Windows.Forms.TextBox
    Friend WithEvents txtOptD As System.Windows.Forms.TextBox
    Friend WithEvents txtOptC As System.Windows.Forms.TextBox
    Friend WithEvents txtOptA As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblTitle1 As System.Windows.Forms.Label
    Friend WithEvents lblTitle3 As System.Windows.Forms.Label
    Friend WithEvents lblTitle2 As System.Windows.Forms.Label
    Friend WithEvents chkOut1_SSR As System.Windows.Forms.CheckBox
    Friend WithEvents chkOut1_Relay As System.Windows.Forms.CheckBox
    Friend WithEvents chkOut2_Cur As System.Windows.Forms.CheckBox
    Friend WithEvents chkOut2_SSR As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptM As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptD As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptC As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptB As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptA As System.Windows.Forms.CheckBox
    Friend WithEvents pnl01 As System.Windows.Forms.Panel
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnRead As System.Windows.Forms.Button
    Friend WithEvents chkOptE As System.Windows.Forms.CheckBox
    Friend WithEvents txtVer As System.Windows.Forms.TextBox
    Friend WithEvents txtType As System.Windows.Forms.TextBox
    Friend WithEvents grpDebug As System.Windows.Forms.GroupBox
    Friend WithEvents chkDebug As System.Windows.Forms.CheckBox
    Friend WithEvents pnlBase As System.Windows.Forms.Panel
End Class
End Namespace
