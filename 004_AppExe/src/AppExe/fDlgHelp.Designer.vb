Namespace AppExe
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fDlgHelp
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fDlgHelp))
        Me.splBase = New System.Windows.Forms.SplitContainer()
        Me.pctDocument = New System.Windows.Forms.PictureBox()
        Me.pnlButton = New System.Windows.Forms.Panel()
        Me.btnPageLast = New System.Windows.Forms.Button()
        Me.btnPageNext = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnZoomIn = New System.Windows.Forms.Button()
        Me.btnZoomOut = New System.Windows.Forms.Button()
        Me.tmrScroll = New System.Windows.Forms.Timer(Me.components)
        Me.splBase.Panel1.SuspendLayout()
        Me.splBase.Panel2.SuspendLayout()
        Me.splBase.SuspendLayout()
        CType(Me.pctDocument, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'splBase
        '
        resources.ApplyResources(Me.splBase, "splBase")
        Me.splBase.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splBase.Name = "splBase"
        '
        'splBase.Panel1
        '
        resources.ApplyResources(Me.splBase.Panel1, "splBase.Panel1")
        Me.splBase.Panel1.Controls.Add(Me.pctDocument)
        '
        'splBase.Panel2
        '
        Me.splBase.Panel2.Controls.Add(Me.pnlButton)
        '
        'pctDocument
        '
        resources.ApplyResources(Me.pctDocument, "pctDocument")
        Me.pctDocument.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pctDocument.Name = "pctDocument"
        Me.pctDocument.TabStop = False
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.btnPageLast)
        Me.pnlButton.Controls.Add(Me.btnPageNext)
        Me.pnlButton.Controls.Add(Me.btnClose)
        Me.pnlButton.Controls.Add(Me.btnZoomIn)
        Me.pnlButton.Controls.Add(Me.btnZoomOut)
        resources.ApplyResources(Me.pnlButton, "pnlButton")
        Me.pnlButton.Name = "pnlButton"
        '
        'btnPageLast
        '
        resources.ApplyResources(Me.btnPageLast, "btnPageLast")
        Me.btnPageLast.Name = "btnPageLast"
        Me.btnPageLast.UseVisualStyleBackColor = True
        '
        'btnPageNext
        '
        resources.ApplyResources(Me.btnPageNext, "btnPageNext")
        Me.btnPageNext.Name = "btnPageNext"
        Me.btnPageNext.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnZoomIn
        '
        resources.ApplyResources(Me.btnZoomIn, "btnZoomIn")
        Me.btnZoomIn.Name = "btnZoomIn"
        Me.btnZoomIn.UseVisualStyleBackColor = True
        '
        'btnZoomOut
        '
        resources.ApplyResources(Me.btnZoomOut, "btnZoomOut")
        Me.btnZoomOut.Name = "btnZoomOut"
        Me.btnZoomOut.UseVisualStyleBackColor = True
        '
        'tmrScroll
        '
        Me.tmrScroll.Interval = 1
        '
        'fDlgHelp
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splBase)
        Me.Name = "fDlgHelp"
        Me.splBase.Panel1.ResumeLayout(False)
        Me.splBase.Panel2.ResumeLayout(False)
        Me.splBase.ResumeLayout(False)
        CType(Me.pctDocument, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents splBase As System.Windows.Forms.SplitContainer
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnZoomOut As System.Windows.Forms.Button
    Friend WithEvents btnZoomIn As System.Windows.Forms.Button
    Friend WithEvents btnPageNext As System.Windows.Forms.Button
    Friend WithEvents btnPageLast As System.Windows.Forms.Button
    Friend WithEvents pnlButton As System.Windows.Forms.Panel
    Friend WithEvents tmrScroll As System.Windows.Forms.Timer
    Friend WithEvents pctDocument As System.Windows.Forms.PictureBox
End Class
End Namespace
