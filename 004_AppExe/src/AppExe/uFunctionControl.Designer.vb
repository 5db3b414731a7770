Namespace AppExe
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uFunctionControl
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uFunctionControl))
        Me.chkSelect = New System.Windows.Forms.CheckBox
        Me.pnl01 = New System.Windows.Forms.Panel
        Me.pnl03 = New System.Windows.Forms.Panel
        Me.chkBlind = New System.Windows.Forms.CheckBox
        Me.pnl02 = New System.Windows.Forms.Panel
        Me.pctColor3 = New System.Windows.Forms.PictureBox
        Me.lblTitle04 = New System.Windows.Forms.Label
        Me.pctColor2 = New System.Windows.Forms.PictureBox
        Me.lblTitle03 = New System.Windows.Forms.Label
        Me.pctColor1 = New System.Windows.Forms.PictureBox
        Me.lblTitle02 = New System.Windows.Forms.Label
        Me.lblTitle01 = New System.Windows.Forms.Label
        Me.pnl01.SuspendLayout()
        Me.pnl03.SuspendLayout()
        Me.pnl02.SuspendLayout()
        CType(Me.pctColor3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctColor2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctColor1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkSelect
        '
        resources.ApplyResources(Me.chkSelect, "chkSelect")
        Me.chkSelect.BackColor = System.Drawing.SystemColors.Control
        Me.chkSelect.Name = "chkSelect"
        Me.chkSelect.UseVisualStyleBackColor = False
        '
        'pnl01
        '
        Me.pnl01.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnl01.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnl01.Controls.Add(Me.chkSelect)
        resources.ApplyResources(Me.pnl01, "pnl01")
        Me.pnl01.Name = "pnl01"
        '
        'pnl03
        '
        Me.pnl03.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnl03.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnl03.Controls.Add(Me.chkBlind)
        resources.ApplyResources(Me.pnl03, "pnl03")
        Me.pnl03.Name = "pnl03"
        '
        'chkBlind
        '
        resources.ApplyResources(Me.chkBlind, "chkBlind")
        Me.chkBlind.BackColor = System.Drawing.SystemColors.Control
        Me.chkBlind.Name = "chkBlind"
        Me.chkBlind.UseVisualStyleBackColor = False
        '
        'pnl02
        '
        Me.pnl02.BackColor = System.Drawing.SystemColors.Window
        Me.pnl02.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnl02.Controls.Add(Me.pctColor3)
        Me.pnl02.Controls.Add(Me.lblTitle04)
        Me.pnl02.Controls.Add(Me.pctColor2)
        Me.pnl02.Controls.Add(Me.lblTitle03)
        Me.pnl02.Controls.Add(Me.pctColor1)
        Me.pnl02.Controls.Add(Me.lblTitle02)
        Me.pnl02.Controls.Add(Me.lblTitle01)
        resources.ApplyResources(Me.pnl02, "pnl02")
        Me.pnl02.Name = "pnl02"
        '
        'pctColor3
        '
        Me.pctColor3.BackColor = System.Drawing.Color.Lime
        resources.ApplyResources(Me.pctColor3, "pctColor3")
        Me.pctColor3.Name = "pctColor3"
        Me.pctColor3.TabStop = False
        '
        'lblTitle04
        '
        resources.ApplyResources(Me.lblTitle04, "lblTitle04")
        Me.lblTitle04.Name = "lblTitle04"
        '
        'pctColor2
        '
        Me.pctColor2.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.pctColor2, "pctColor2")
        Me.pctColor2.Name = "pctColor2"
        Me.pctColor2.TabStop = False
        '
        'lblTitle03
        '
        resources.ApplyResources(Me.lblTitle03, "lblTitle03")
        Me.lblTitle03.Name = "lblTitle03"
        '
        'pctColor1
        '
        Me.pctColor1.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.pctColor1, "pctColor1")
        Me.pctColor1.Name = "pctColor1"
        Me.pctColor1.TabStop = False
        '
        'lblTitle02
        '
        resources.ApplyResources(Me.lblTitle02, "lblTitle02")
        Me.lblTitle02.Name = "lblTitle02"
        '
        'lblTitle01
        '
        resources.ApplyResources(Me.lblTitle01, "lblTitle01")
        Me.lblTitle01.Name = "lblTitle01"
        '
        'uFunctionControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.pnl02)
        Me.Controls.Add(Me.pnl03)
        Me.Controls.Add(Me.pnl01)
        Me.Name = "uFunctionControl"
        resources.ApplyResources(Me, "$this")
        Me.pnl01.ResumeLayout(False)
        Me.pnl03.ResumeLayout(False)
        Me.pnl02.ResumeLayout(False)
        Me.pnl02.PerformLayout()
        CType(Me.pctColor3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctColor2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctColor1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkSelect As System.Windows.Forms.CheckBox
    Friend WithEvents pnl01 As System.Windows.Forms.Panel
    Friend WithEvents pnl03 As System.Windows.Forms.Panel
    Friend WithEvents chkBlind As System.Windows.Forms.CheckBox
    Friend WithEvents pnl02 As System.Windows.Forms.Panel
    Friend WithEvents pctColor3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle04 As System.Windows.Forms.Label
    Friend WithEvents pctColor2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle03 As System.Windows.Forms.Label
    Friend WithEvents pctColor1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle02 As System.Windows.Forms.Label
    Friend WithEvents lblTitle01 As System.Windows.Forms.Label

End Class
End Namespace
