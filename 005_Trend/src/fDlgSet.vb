''' <summary>Trend settings dialog: edits mTrendMemo.gTrendSetting; OK applies, Cancel leaves it unchanged.</summary>
Public Class fDlgSet
End Class
