' Shows a scrolling list of error messages, each stamped with the current time, under a Japanese
' or English title chosen by the OS language.
Imports MainControl
Imports SystemDef.SystemDefWrap

Public Class fWndErrorMsg
    Private Sub fWndErrorMsg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTitle.Text = "エラーメッセージ一覧"
        ' Any OS language other than Japanese gets the English title.
        If gTransToTrend.intOsLanguage <> cSystemDef.OS_LANGUAGE.FC_JA_JP Then
            lblTitle.Text = "Error Message List"
        End If
        Me.Text = lblTitle.Text
        lstMsg.Items.Clear()
        lstMsg.HorizontalExtent = 500
        lstMsg.HorizontalScrollbar = True

    End Sub

    Public WriteOnly Property ErrorMessage() As String
        Set(ByVal Value As String)
            lstMsg.Items.Add(Now & " [" & Value & "]")
            ' Adding the 2001st entry drops the oldest one at index 0, so the list keeps at most
            ' 2000 messages.
            If lstMsg.Items.Count > 2000 Then
                lstMsg.Items.RemoveAt(0)
            End If
        End Set
    End Property

End Class
