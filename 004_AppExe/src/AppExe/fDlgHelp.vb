' Shows a document image in a help window, one frame (page) at a time, with zoom, paging and wheel
' scrolling. The constructor loads the file into imgDocument, and a one-shot timer started on Load
' then calls ReDisplay. ReDisplay resets the zoom, selects the current frame, restores the scroll
' position and restores the saved form size. The Paint handler draws the frame at late(intIdx)
' scale and sizes pctDocument to match, which fires pctDocument_Resize to re-centre it in Panel1.
' Closing by the user only hides the form, so the page and scroll state survive until it is shown
' again.
Namespace AppExe
Public Class fDlgHelp
    ''' <summary>
    ''' Read only by InitControl, which runs from the constructor, so changing FileName later does
    ''' not reload the image.
    ''' </summary>
    Private mstrFileName As String
    ''' <summary>
    ''' Zero-based frame index into imgDocument, while PageNo exposes it one-based.
    ''' </summary>
    Private mintPageNo As Integer
    ''' <summary>
    ''' Vertical scroll offset in pixels, positive downward, which ReDisplay and the paging buttons
    ''' pass to DocumentScroll.
    ''' </summary>
    Private mintScroll As Integer
    Private imgDocument As Image                        ' ドキュメントイメージ
    Private fdDocument As Imaging.FrameDimension        ' ドキュメントイメージのページ時は、Pdfのページを選択する場合、必要
    ''' <summary>
    ''' Index into late, kept within 0 to late.Length - 1 by the zoom buttons; ReDisplay resets it
    ''' to 2, which is factor 0.3.
    ''' </summary>
    Private intIdx As Integer = 2
    ''' <summary>
    ''' Zoom factors applied to the image width and height in Paint, for example 0.3 turning a
    ''' 1000x1400 image into 300x420.
    ''' </summary>
    Private late() As Single = New Single() _
        {0.1F, 0.2F, 0.3F, 0.4F, 0.5F, 0.6F, 0.7F, 0.8F, 0.9F, 1.0F, 1.5F, 2.0F}
    ''' <summary>
    ''' Captured at the end of InitControl and written back to Width and Height by every ReDisplay.
    ''' </summary>
    Private pointOld As Point                           ' 変更前のﾌｫｰﾑサイズ

    '-------------------------------------------------------------------------------
    '　ヘルプウィンドウ処理
    '-------------------------------------------------------------------------------
    ''' <summary>
    ''' クラス初期化
    ''' </summary>
    ''' <param name="strFileName"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strfileName As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        Me.InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.mstrFileName = strfileName

        ' mstrFileName must be assigned before this, since InitControl loads the image from it.
        Me.InitControl()

    End Sub

    ''' <summary>
    ''' フォームクローズ時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub fDlgHelp_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Windowsを表示していない時に再度クリックした場合を考慮し、
        ' クローズの抑止と隠蔽化
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        ' Only user closes are cancelled and turned into Hide; any other CloseReason lets the form
        ' close normally.
        e.Cancel = True
        Me.Hide()

    End Sub

    ''' <summary>
    ''' 閉じたとき
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub fDlgHelp_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' ウィンドウオープン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub fDlgHelp_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        ' The timer only defers the first ReDisplay until after Load; its Tick stops it at once.
        Me.tmrScroll.Enabled = True

    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitControl()

        ' The drawing here goes to a temporary Graphics and is lost on the next repaint; lasting
        ' output comes from pctDocument_Paint.
        Dim g As Graphics       ' 描画オブジェクト

        Me.Text = "HELP"
        Me.pctDocument.SizeMode = PictureBoxSizeMode.AutoSize

        ' 画像の作成
        g = Me.pctDocument.CreateGraphics()

        ' DocumentImage の作成
        Me.imgDocument = System.Drawing.Image.FromFile(Me.mstrFileName)
        ' イメージのフレームを作成
        Me.fdDocument = New Imaging.FrameDimension(Me.imgDocument.FrameDimensionsList(0))
        ' Image の選択ページを設定
        Me.imgDocument.SelectActiveFrame(Me.fdDocument, Me.mintPageNo)

        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        ' 最初は拡大率１００％
        g.DrawImage(Me.imgDocument, 0, 0, Me.imgDocument.Width, Me.imgDocument.Height)

        g.Dispose()

        ' This size is the one ReDisplay restores later.
        Me.pointOld.X = Me.Width
        Me.pointOld.Y = Me.Height

    End Sub


    ''' <summary>
    ''' メニューサイズ可変時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub fDlgHelp_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize

        ' Centres pnlButton in splBase horizontally and in Panel2 vertically, clamping to 0 when
        ' the panel is smaller than the buttons.
        Dim pointLoc As Point

        ' Base 中央になる様にボタンの位置を決定
        pointLoc.X = Me.splBase.Width \ 2 - Me.pnlButton.Width \ 2
        If pointLoc.X < 0 Then pointLoc.X = 0

        pointLoc.Y = Me.splBase.Panel2.Height \ 2 - Me.pnlButton.Height \ 2
        If pointLoc.Y < 0 Then pointLoc.Y = 0

        Me.pnlButton.Location = pointLoc

        ' イメージが枠より大きければ 中央になるイメージを表示する様に位置を決定する
        ' Base 中央になる様にイメージＢｏｘの位置を決定
        If Me.splBase.Panel1.Width > Me.pctDocument.Width Then
            ' Integer / gives a Double that is rounded back to Integer; for Panel1 width 800 and
            ' box width 300 this gives 400 - 150 - 10 = 240.
            pointLoc.X = Me.splBase.Panel1.Width / 2 - Me.pctDocument.Width / 2 - 10
            If pointLoc.X < 0 Then pointLoc.X = 0
        Else
            pointLoc.X = 0
        End If
        If Me.splBase.Panel1.Height > Me.pctDocument.Height Then
            pointLoc.Y = Me.splBase.Panel1.Height / 2 - Me.pctDocument.Height / 2 - 10
            If pointLoc.Y < 0 Then pointLoc.Y = 0
        Else
            pointLoc.Y = 0
        End If

        Me.pctDocument.Location = pointLoc

    End Sub

    ''' <summary>
    ''' ファイル名のプロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FileName() As String
        Get
            Return Me.mstrFileName
        End Get
        Set(ByVal value As String)
            Me.mstrFileName = value
        End Set
    End Property

    ' 1　から始める
    Public Property PageNo() As Integer
        Get
            ' Internal 0 is reported as page 1.
            Return Me.mintPageNo + 1
        End Get
        Set(ByVal value As Integer)
            ' Selecting the frame happens only in ReDisplay or the paging buttons, so setting this
            ' alone does not change the shown page.
            Me.mintPageNo = value - 1
        End Set
    End Property

    ''' <summary>
    ''' スクロールﾎﾟｲﾝﾄのプロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ScrollPoint() As Integer
        Get
            Return Me.mintScroll
        End Get
        Set(ByVal value As Integer)
            Me.mintScroll = value
            ' ReDisplay also resets the zoom to index 2 and restores the saved form size, not just
            ' the scroll.
            Me.ReDisplay()
        End Set
    End Property

    ''' <summary>
    ''' ドキュメントの垂直方向スクロール
    ''' </summary>
    ''' <param name="intValue"></param>
    ''' <remarks></remarks>
    Public Sub DocumentScroll(ByVal intValue As Integer)
        Dim point As System.Drawing.Point

        point = Me.splBase.Panel1.AutoScrollPosition
        ' AutoScrollPosition reads back negative offsets but is set with positive ones, so X is
        ' negated to keep the horizontal position unchanged.
        point.X = -point.X
        point.Y = intValue
        Me.splBase.Panel1.AutoScrollPosition = point

    End Sub

    ''' <summary>
    ''' 終了ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click

        ' MDIの場合、終了で Disposeしてしまうため、再表示の場合、
        ' コンストラクタが呼ばれてしまい処理速度に影響するため、
        ' 隠蔽化する
        Me.Hide()

    End Sub

    ''' <summary>
    '''拡大ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnZoomIn_Click(sender As System.Object, e As System.EventArgs) Handles btnZoomIn.Click

        Dim g As Graphics       ' 描画オブジェクト

        ' 非表示にしてからの処理でないと 描画されない
        Me.pctDocument.Visible = False

        ' 画像の作成
        g = Me.pctDocument.CreateGraphics()

        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        ' 拡大率を上げる
        Me.intIdx += 1
        ' Keeps the index at 11 (factor 2.0) when already at the largest zoom.
        If Not (Me.intIdx < Me.late.Length) Then
            Me.intIdx = Me.late.Length - 1
        End If

        ' 大きいイメージの先頭矩形に描画されてしまうため、
        ' 大きい矩形から描画
        Dim rect As New RectangleF(0, 0, Me.late(Me.intIdx) * Me.imgDocument.Width, _
                                  Me.late(Me.intIdx) * Me.imgDocument.Height)
        ' Both DrawImage calls go to a temporary Graphics of the hidden box; the visible result
        ' comes from Paint after Refresh.
        g.DrawImage(Me.imgDocument, rect)

        g.DrawImage(Me.imgDocument, 0, 100, Me.late(Me.intIdx) * Me.imgDocument.Width, _
                                  Me.late(Me.intIdx) * Me.imgDocument.Height)

        g.Dispose()

        Me.pctDocument.Visible = True
        ' Refresh raises Paint, which draws at the new factor and resizes pctDocument, which in
        ' turn re-centres it through pctDocument_Resize.
        Me.pctDocument.Refresh()
        ' Stores the current scroll as a positive value so a later ReDisplay returns to it.
        Me.mintScroll = -Me.splBase.Panel1.AutoScrollPosition.Y


    End Sub

    ''' <summary>
    '''縮小ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnZoomOut_Click(sender As System.Object, e As System.EventArgs) Handles btnZoomOut.Click

        Dim g As Graphics       ' 描画オブジェクト


        ' 非表示にしてからの処理でないと 描画されない
        Me.pctDocument.Visible = False

        ' 画像の作成
        g = Me.pctDocument.CreateGraphics()

        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        ' 拡大率を下げる
        Me.intIdx -= 1
        ' Keeps the index at 0 (factor 0.1) when already at the smallest zoom.
        If Me.intIdx < 0 Then
            Me.intIdx = 0
        End If

        ' 大きいイメージの先頭矩形に描画されてしまうため、
        ' 大きい矩形から描画
        Dim rect As New RectangleF(0, 0, Me.late(Me.intIdx) * Me.imgDocument.Width, _
                                  Me.late(Me.intIdx) * Me.imgDocument.Height)
        g.DrawImage(Me.imgDocument, rect)

        g.DrawImage(Me.imgDocument, 0, 100, Me.late(Me.intIdx) * Me.imgDocument.Width, _
                                  Me.late(Me.intIdx) * Me.imgDocument.Height)

        g.Dispose()

        Me.pctDocument.Visible = True
        Me.pctDocument.Refresh()
        Me.mintScroll = -Me.splBase.Panel1.AutoScrollPosition.Y


    End Sub

    ''' <summary>
    ''' ページ送りボタン処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnPageLast_Click(sender As System.Object, e As System.EventArgs) Handles btnPageLast.Click


        ' Moves to the previous frame only when not already on the first; the scroll resets to the
        ' top of the new page.
        If Me.mintPageNo > 0 Then
            Me.mintPageNo -= 1
            Me.mintScroll = 0
            Me.imgDocument.SelectActiveFrame(Me.fdDocument, Me.mintPageNo)
            Me.DocumentScroll(Me.mintScroll)
            Me.pctDocument.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' ページ送りボタン処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnPageNext_Click(sender As System.Object, e As System.EventArgs) Handles btnPageNext.Click

        ' Advances only while a later frame exists, for example with 3 frames the index stops at
        ' 2.
        If (Me.imgDocument.GetFrameCount(Me.fdDocument) - 1) > Me.mintPageNo Then
            Me.mintPageNo += 1
            Me.mintScroll = 0
            Me.imgDocument.SelectActiveFrame(Me.fdDocument, Me.mintPageNo)
            Me.DocumentScroll(Me.mintScroll)
            Me.pctDocument.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' PICTUREBOXの描画処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pctDocument_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles pctDocument.Paint

        Dim g As Graphics
        Dim rect As System.Drawing.Rectangle

        If Me.imgDocument IsNot Nothing Then
            g = e.Graphics
            ' The scaled size comes from the current zoom index, so every repaint follows the last
            ' zoom button press or ReDisplay.
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

            ' 矩形の大きさは、保持している配列(列挙)に該当する倍率で表示
            rect.Height = Me.late(Me.intIdx) * Me.imgDocument.Height
            rect.Width = Me.late(Me.intIdx) * Me.imgDocument.Width

            ' The Single products are rounded into the Integer rectangle fields; the Size
            ' assignment below fires pctDocument_Resize when the size changes.
            e.Graphics.DrawImage(Me.imgDocument, 0, 0, rect.Width, rect.Height)

            ' イメージのサイズで、ピクチャーボックスのサイズを決定
            Me.pctDocument.Size = rect.Size

        End If

    End Sub

    ''' <summary>
    ''' ピクチャーボックスの可変
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pctDocument_Resize(sender As Object, e As System.EventArgs) Handles pctDocument.Resize

        Dim pointLoc As System.Drawing.Point

        ' イメージが枠より大きければ 中央になるイメージを表示する様に位置を決定する
        ' Base 中央になる様にイメージＢｏｘの位置を決定
        If Me.splBase.Panel1.Width > Me.pctDocument.Width Then
            ' Same centring as in fDlgHelp_Resize, rerun here because Paint changes the box size
            ' after zooming.
            pointLoc.X = Me.splBase.Panel1.Width / 2 - Me.pctDocument.Width / 2 - 10
            If pointLoc.X < 0 Then pointLoc.X = 0
        Else
            pointLoc.X = 0
        End If

        If Me.splBase.Panel1.Height > Me.pctDocument.Height Then
            pointLoc.Y = Me.splBase.Panel1.Height / 2 - Me.pctDocument.Height / 2 - 10
            If pointLoc.Y < 0 Then pointLoc.Y = 0
        Else
            pointLoc.Y = 0
        End If

        Me.pctDocument.Location = CType(pointLoc, Drawing.Point)

    End Sub

    ''' <summary>
    ''' 表示の為の遅延処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmrScroll_Tick(sender As System.Object, e As System.EventArgs) Handles tmrScroll.Tick

        ' Stopping first makes this a single deferred ReDisplay rather than a repeating one.
        Me.tmrScroll.Stop()
        Me.ReDisplay()

    End Sub

    ''' <summary>
    ''' 再表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReDisplay()

        ' Every redisplay starts again at zoom factor 0.3 whatever zoom was in use before.
        Me.intIdx = 2
        Me.imgDocument.SelectActiveFrame(Me.fdDocument, Me.mintPageNo)
        ' 再表示の場合
        Me.DocumentScroll(Me.mintScroll)

        ' Restoring the size raises fDlgHelp_Resize when the size differs, which re-lays out the
        ' buttons and image box.
        Me.Width = Me.pointOld.X
        Me.Height = Me.pointOld.Y

    End Sub

    ''' <summary>
    ''' マウスホイール
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub splBase_MouseWheel(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles splBase.MouseWheel

        Dim intScroll As Integer

        ' Reads the live position first, since the user may have moved the scroll bar since
        ' mintScroll was last stored.
        Me.mintScroll = -Me.splBase.Panel1.AutoScrollPosition.Y

        ' Downward wheel at the maximum falls into this empty branch and scrolls nothing; upward
        ' at the minimum leaves at once.
        If e.Delta < 0 And Me.mintScroll >= Me.splBase.Panel1.VerticalScroll.Maximum Then
            ' ホイールさせて下方向の時、最大値である場合は、Screenダウン処理
        ElseIf e.Delta > 0 And Me.mintScroll <= Me.splBase.Panel1.VerticalScroll.Minimum Then
            ' ホイールさせて上方向の時、最小値である場合は、Screenアップ処理
            Exit Sub
        Else
            ' マイナス(下方向)
            If e.Delta < 0 Then
                ' Each wheel notch moves 80 pixels, for example 100 becomes 180 when scrolling
                ' down.
                intScroll = Me.mintScroll + 80
            Else
                intScroll = Me.mintScroll - 80
            End If

            ' Clamps the new offset into the Minimum to Maximum range of Panel1's vertical scroll
            ' bar before applying it.
            If intScroll < Me.splBase.Panel1.VerticalScroll.Minimum Then
                intScroll = Me.splBase.Panel1.VerticalScroll.Minimum
            End If
            If intScroll > Me.splBase.Panel1.VerticalScroll.Maximum Then
                intScroll = Me.splBase.Panel1.VerticalScroll.Maximum
            End If

            Me.mintScroll = intScroll
            Me.DocumentScroll(Me.mintScroll)

        End If

    End Sub

End Class
End Namespace
