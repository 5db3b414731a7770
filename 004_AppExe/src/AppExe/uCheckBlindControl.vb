' A user control that wraps one check box for hiding or showing a numbered setting group. Its
' caption always shows the current state in the OS language. SetNo builds both captions, and the
' CheckedChanged handler switches between them. The check box is resized to fill the control.
Namespace AppExe
Public Class uCheckBlindControl
    Dim mstrSetNo As String
    ''' <summary>
    ''' Index 0 holds the caption for checked (blind on), and index 1 holds the caption for
    ''' unchecked.
    ''' </summary>
    Dim mstrDspBlind(1) As String

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        InitControl()
    End Sub

    Private Sub InitControl()
    End Sub

    Public Property SetNo() As String
        Get
            Return mstrSetNo
        End Get
        Set(ByVal Value As String)
            ' The language is read only when SetNo is assigned, so captions don't change with a
            ' later language switch. For example, SetNo "1" in English gives "SEt1 B.on" when
            ' checked and "SEt1 B.off" when not.
            Dim strDsp1 As String
            Dim strDsp2 As String
            If (gintOsLanguage = OS_LANGUAGE.JPN) Then
                strDsp1 = "表示"
                strDsp2 = "非表示"
            Else
                strDsp1 = Space(1) + "B.off"
                strDsp2 = Space(1) + "B.on"
            End If
            mstrSetNo = Value
            mstrDspBlind(1) = "SEt" + mstrSetNo + strDsp1
            mstrDspBlind(0) = "SEt" + mstrSetNo + strDsp2
            ' Applies the new caption right away, because CheckedChanged only runs when the state
            ' changes.
            If chkBlind.Checked Then
                chkBlind.Text = mstrDspBlind(0)
            Else
                chkBlind.Text = mstrDspBlind(1)
            End If
        End Set
    End Property


    Private Sub chkBlind_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBlind.CheckedChanged
        Dim chk As CheckBox

        chk = CType(sender, CheckBox)
        ' Before SetNo is assigned, both array entries are still Nothing, so the caption becomes
        ' empty.
        If chk.Checked Then
            chk.Text = mstrDspBlind(0)
        Else
            chk.Text = mstrDspBlind(1)
        End If
    End Sub

    Public Property IsBlindChecked() As Boolean
        Get
            Return chkBlind.Checked
        End Get
        Set(ByVal Value As Boolean)
            ' Setting a different value raises CheckedChanged, which updates the caption.
            chkBlind.Checked = Value
        End Set
    End Property

    Private Sub uCheckBlindControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim mypnt As Point
        Dim mysiz As Size
        ' Puts the check box at the origin with the control's full size, so it fills the whole
        ' control.
        mysiz = Me.Size
        mypnt.X = 0
        mypnt.Y = 0
        Me.chkBlind.Location = mypnt
        Me.chkBlind.Size = mysiz
    End Sub

End Class
End Namespace
