' Builds a strip of three panels laid out at the left, centre and right, with captions chosen from
' mMemo.gintOsLanguage. Each checkbox handler flips its own caption to the opposite action and
' passes the new state to the host through an event. The host can hide either side panel through
' SelectEnabled and BlindEnabled, and Resize keeps all three panels vertically centred.
Option Strict On
Option Explicit On

Namespace AppExe
Public Class uFunctionControl

    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()


        ' Captions are set once here, and any language other than JPN falls back to English. The
        ' checkbox handlers later use the same test when they swap captions.
        If mMemo.gintOsLanguage = mMemo.OS_LANGUAGE.JPN Then
            chkSelect.Text = "全選択"
            chkBlind.Text = "全非表示"
            lblTitle01.Text = "選択ﾎﾞﾀﾝ："
            lblTitle02.Text = "（黄）選択中"
            lblTitle03.Text = "（赤）設定ｴﾗｰ"
            lblTitle04.Text = "（緑）読込ｴﾗｰ"
        Else
            chkSelect.Text = "All on"
            chkBlind.Text = "All B.off"
            lblTitle01.Text = "Button:"
            lblTitle02.Text = "(Y)During"
            lblTitle03.Text = "(R)Send Error"
            lblTitle04.Text = "(G)Read Error"
        End If
    End Sub

    ''' <summary>
    ''' These are raised after the caption swap and carry the checkbox's new Checked value, so the
    ''' host decides what selecting or hiding all means.
    ''' </summary>
    Public Event OnSelectCheckedChanged(ByVal blnChecked As Boolean)
    Public Event OnBlindCheckedChanged(ByVal blnChecked As Boolean)

    ''' <summary>
    ''' Each panel is centred vertically, with pnl01 flush left, pnl02 centred and pnl03 flush
    ''' right. For example, with a 500x60 control and 110x40 panels, Y is 30-20=10, pnl02 X is
    ''' 250-55=195 and pnl03 X is 500-110=390.
    ''' </summary>
    Private Sub uFunctionControl_Resize(ByVal sender As Object, _
                             ByVal e As System.EventArgs) Handles Me.Resize
        Dim intHeight As Integer
        Dim intWidth As Integer
        Dim p As New Point

        intHeight = Me.Height
        intWidth = Me.Width

        p.X = 0
        p.Y = intHeight \ 2 - pnl01.Height \ 2
        pnl01.Location = p

        p.X = intWidth \ 2 - pnl02.Width \ 2
        p.Y = intHeight \ 2 - pnl02.Height \ 2
        pnl02.Location = p

        p.X = intWidth - pnl03.Width
        p.Y = intHeight \ 2 - pnl03.Height \ 2
        pnl03.Location = p

    End Sub


    Private Sub chkSelect_CheckedChanged(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) _
                                     Handles chkSelect.CheckedChanged
        Dim wchk As CheckBox

        wchk = CType(sender, CheckBox)
        ' The caption names the action the next click performs. Once checked it offers to clear
        ' the selection, and once cleared it offers to select all again.
        If wchk.Checked = True Then
            If mMemo.gintOsLanguage = mMemo.OS_LANGUAGE.JPN Then
                wchk.Text = "全非選択"
            Else
                wchk.Text = "All off"
            End If
        Else
            If mMemo.gintOsLanguage = mMemo.OS_LANGUAGE.JPN Then
                wchk.Text = "全選択"
            Else
                wchk.Text = "All on"
            End If
        End If

        RaiseEvent OnSelectCheckedChanged(wchk.Checked)
    End Sub


    Private Sub chkBlind_CheckedChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles chkBlind.CheckedChanged
        ' This local has the same name as the designer field and shadows it inside this handler.
        ' Both refer to the same checkbox here, because only its CheckedChanged is handled.
        Dim chkBlind As CheckBox
        chkBlind = CType(sender, CheckBox)
        If chkBlind.Checked = True Then
            If mMemo.gintOsLanguage = mMemo.OS_LANGUAGE.JPN Then
                chkBlind.Text = "全表示"
            Else
                chkBlind.Text = "All B.on"
            End If
        Else
            If mMemo.gintOsLanguage = mMemo.OS_LANGUAGE.JPN Then
                chkBlind.Text = "全非表示"
            Else
                chkBlind.Text = "All B.off"
            End If
        End If

        RaiseEvent OnBlindCheckedChanged(chkBlind.Checked)
    End Sub

    Property SelectEnabled() As Boolean
        Get
            Return pnl01.Visible
        End Get
        Set(ByVal value As Boolean)
            Dim wSize As Size

            ' Width 110 and height 40 restore the visible size, and hiding shrinks the panel to
            ' 0x0. Layout is only recomputed in Resize, so the panel keeps the Location the last
            ' resize gave it.
            If value = True Then
                wSize.Width = 110
                wSize.Height = 40
                pnl01.Size = wSize
                pnl01.Visible = True
            Else
                wSize.Width = 0
                wSize.Height = 0
                pnl01.Size = wSize
                pnl01.Visible = False
            End If

        End Set
    End Property

    Property BlindEnabled() As Boolean
        Get
            Return pnl03.Visible
        End Get
        Set(ByVal value As Boolean)
            Dim wSize As Size

            If value = True Then
                wSize.Width = 110
                wSize.Height = 40
                pnl03.Size = wSize
                pnl03.Visible = True
            Else
                wSize.Width = 0
                wSize.Height = 0
                pnl03.Size = wSize
                pnl03.Visible = False
            End If

        End Set
    End Property

    Property SelectChecked() As Boolean
        Get
            Return chkSelect.Checked
        End Get
        Set(ByVal value As Boolean)
            Dim e As System.EventArgs

            ' Assigning Checked fires CheckedChanged only when the value actually changes. The
            ' handler is also called directly so the caption matches and OnSelectCheckedChanged is
            ' raised even when value equals the current state.
            chkSelect.Checked = value
            e = New System.EventArgs

            chkSelect_CheckedChanged(chkSelect, e)
        End Set
    End Property

End Class
End Namespace
