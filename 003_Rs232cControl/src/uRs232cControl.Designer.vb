<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uRs232cControl
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary> コントロール用コンポーネント </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tmrResponseTimeOut As System.Windows.Forms.Timer
    Friend WithEvents tmrRetryInterval As System.Windows.Forms.Timer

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

    ''' <summary>
    ''' デザイナ サポートに必要なメソッドです。
    ''' このメソッドの内容をコード エディタで変更しないでください。
    ''' </summary>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tmrResponseTimeOut = New System.Windows.Forms.Timer(Me.components)
        Me.tmrRetryInterval = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'tmrResponseTimeOut
        '
        Me.tmrResponseTimeOut.Interval = 1000
        '
        'uRs232cControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.Rs232cContorl
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Name = "uRs232cControl"
        Me.Size = New System.Drawing.Size(167, 197)
        Me.ResumeLayout(False)

    End Sub

#End Region  'Windows フォーム デザイナで生成されたコード 

End Class
