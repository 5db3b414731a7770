' Draws a round status lamp on the pctBase picture box, with its colour following LampStatus.
' Setting the property stores the value and calls Refresh so the Paint handler redraws at once.
Option Strict On

Namespace AppExe
Public Class uLampControl

    Private mintLampStatus As SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS

    Property LampStatus() As SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS
        Get
            Return mintLampStatus
        End Get
        Set(ByVal value As SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS)
            mintLampStatus = value
            Refresh()
        End Set
    End Property

    Private Sub pctBase_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctBase.Paint
        Dim wpct As PictureBox

        wpct = CType(sender, PictureBox)
        ' Each lit state fills first and then outlines in black, so the border sits on top of the
        ' fill. OFF draws the outline alone, and any value not listed leaves the box unpainted.
        Select Case mintLampStatus
            Case SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.OFF

                ' The ellipse is inset by 1 pixel. For a 20x20 box it spans x 1 to 19, which keeps
                ' the 1-pixel pen inside the client area.
                e.Graphics.DrawEllipse(Pens.Black, 1, 1, wpct.Width - 2, wpct.Height - 2) '黒ペンで円の線を描く 

            Case SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.Green

                e.Graphics.FillEllipse(Brushes.Lime, 1, 1, wpct.Width - 2, wpct.Height - 2) '緑ブラシで円を描く 
                e.Graphics.DrawEllipse(Pens.Black, 1, 1, wpct.Width - 2, wpct.Height - 2) '黒ペンで円の線を描く 
            Case SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.Red

                e.Graphics.FillEllipse(Brushes.Red, 1, 1, wpct.Width - 2, wpct.Height - 2) '赤ブラシで円を描く 
                e.Graphics.DrawEllipse(Pens.Black, 1, 1, wpct.Width - 2, wpct.Height - 2) '黒ペンで円の線を描く 
            Case SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.White

                e.Graphics.FillEllipse(Brushes.White, 1, 1, wpct.Width - 2, wpct.Height - 2) '白ブラシで円を描く 
                e.Graphics.DrawEllipse(Pens.Black, 1, 1, wpct.Width - 2, wpct.Height - 2) '黒ペンで円の線を描く 
            Case SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.Black

                e.Graphics.FillEllipse(Brushes.Black, 1, 1, wpct.Width - 2, wpct.Height - 2) '黒ブラシで円を描く 
                e.Graphics.DrawEllipse(Pens.Black, 1, 1, wpct.Width - 2, wpct.Height - 2) '黒ペンで円の線を描く 
        End Select

    End Sub
End Class
End Namespace
