' Builds and runs the trend window, a form whose setup relies on shared trend state. The
' constructor stores the passed TransToTrendInfo in the shared gTransToTrend, then InitControl
' groups the designer checkboxes and picture boxes into indexed arrays and picks language text.
' Load resets the shared gTrendInfo, runs trend, chart and display setup in that order, and starts
' the draw timer. Closing is refused while a trend runs and offers to save unsaved data, and
' FormClosed saves the trend parameters. intOsLanguage serves as a 0/1 array index and, through
' Option Strict Off, as a condition where nonzero selects English.
Option Strict Off
Option Explicit On

Imports System.Threading
Imports C1.Win.C1Chart
Imports System.Drawing.Printing
Imports SystemDef.SystemDefWrap
Imports MainControl

Partial Public Class fWndTrend
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Indexed by gTransToTrend.intOsLanguage in InitControl, so that value must be 0 or 1.
    ''' </summary>
    Dim mstrRunStart() As Object = {"運転開始", "Run Start"}         'ボタンテキスト 0:日本語 1:英語
    Dim mstrRunStop() As Object = {"運転停止", "Run Stop"}     'ボタンテキスト 0:日本語 1:英語

    '**変数宣言 ADD START 2010.09.16**
    Dim mblnMouseDownFlag As Boolean = False        'ChartのMouseDownイベントの関数が実行中かを判断するフラグ
    Dim mblnGraphRateFlag As Boolean = False        'グラフの下にスクロールバーを表示中のフラグ

    ' 90F0934 add 2015.08.18<S>
    Dim mGraphRate() As Double = {1.0, 1.25, 0.8, 0.25, 0.5, 1.0, -0.25, -0.5, -1.0, 1.0, 1.0}
    ' 90F0934 add 2015.08.18<E>

    Dim mchkAI(15) As CheckBox                  'タグ名チェックボックス
    ''' <summary>
    ''' Element n is the marker box paired with checkbox mchkAI(n).
    ''' </summary>
    Dim mpicBoxAI(15) As PictureBox             'マーカ領域のピクチャーボックス
    ''' <summary>
    ''' The digital arrays run opposite to designer numbering: index 0 holds CheckBox24/PictureBox24
    ''' and index 6 holds CheckBox18/PictureBox18.
    ''' </summary>
    Dim mchkDO(6) As CheckBox                  'デジタルトレンドダイアログ
    Dim mpicBoxDO(6) As PictureBox             'デジタルトレンドダイアログ 01/8/16 ADD

    ''' <summary>
    ''' While False, closing with buffered data asks whether to save.
    ''' </summary>
    Dim blnSaveFile As Boolean = False              'データ保存ファイルの有無

    '--------------------------------------------------------------------------------
    '   機能          : フォームの初期化関数
    '   返り値        : なし
    '   機能説明      :
    '   備考          :
    '--------------------------------------------------------------------------------
    Dim blnInitialize As Boolean = True
    ''' <summary>
    ''' gTransToTrend must be assigned before InitControl, which indexes language arrays with it.
    ''' </summary>
    Public Sub New(ByVal myTransToTrend As SystemDef.SystemDefWrap.cSystemDef.TransToTrendInfo)

        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        gTransToTrend = myTransToTrend

        'フォームの初期処理
        InitControl()

    End Sub

    '--------------------------------------------------------------------------------
    '   機能          : フォーム閉時の処理
    '   返り値        : なし
    '   機能説明      :
    '   備考          :
    '--------------------------------------------------------------------------------
    Private Sub fWndTrend_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Runs on every close, including a close where the user declined to save data.
        TrendPara_SaveFile()

        ' The error message form is disposed and its reference cleared, so later code tests
        ' Nothing rather than reaching a disposed form.
        mctrlMain = Nothing

        If mfrmErrorMsg IsNot Nothing Then
            mfrmErrorMsg.Dispose()
            mfrmErrorMsg = Nothing
        End If

    End Sub

    '--------------------------------------------------------------------------------
    '   機能          : フォーム閉時の処理
    '   返り値        : なし
    '   機能説明      : 閉じる前にセーブの確認メッセージを出す
    '   備考          :
    '--------------------------------------------------------------------------------
    Private Sub fWndTrend_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim strTitle As String
        Dim strMsg As String

        ' While measuring, the close is cancelled before any save prompt appears.
        If gTrendInfo.blnTrend Then               'トレンド中は閉じることはできない
            e.Cancel = True
            Exit Sub
        End If

        ' intDataIndex is -1 from Load until data exists, so a window closed with no samples
        ' closes without prompting.
        If gTrendInfo.intDataIndex >= 0 And Not blnSaveFile Then                'データが作成されたかつ未セーブ前
            strTitle = "情報"
            strMsg = "データを保存しますか？"
            If gTransToTrend.intOsLanguage Then
                strTitle = "Information"
                strMsg = "Save data?"
            End If
            ' On No the form closes without saving; on Yes a failed save cancels the close so the
            ' data is kept.
            If MessageBox.Show(strMsg, strTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                If Not mDataFileSaveProcess() Then                  'データの保存処理を行う関数
                    e.Cancel = True
                End If
            End If
        End If

    End Sub

    '--------------------------------------------------------------------------------
    '   機能          :  トレンダの表示時にリストの初期化，読み取り
    '   返り値        : なし
    '   機能説明      :
    '   備考          :
    '--------------------------------------------------------------------------------
    Private Sub fWndTrend_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The title and start text default to Japanese and are replaced when intOsLanguage is
        ' nonzero.
        Me.Text = "プロコン" & gTransToTrend.strVersion
        mnuMonitorTest.Text = "開始"
        If gTransToTrend.intOsLanguage Then
            Me.Text = "Welvedor" & gTransToTrend.strVersion
            mnuMonitorTest.Text = "Start"
        End If
        ' The test button copies the menu caption, so both show the same language.
        btnTest.Text = mnuMonitorTest.Text

        gTrendInfo.blnTrend = False                 '計測中Off
        ' -1 marks an empty buffer, which FormClosing reads as nothing to save.
        gTrendInfo.intDataIndex = -1            'データバッファのインデックス初期化(01/8/9)
        InitilizeTrendPara()                        'トレンドの初期設定

        'チーとを初期化する
        Call InitilizeChart()

        '画面項目へ値をセット
        Call SetDisplayParameter()

        'タイマを起動
        blnInitialize = True
        ' Once enabled, tmrDraw ticks every 100 ms.
        tmrDraw.Interval = 100
        tmrDraw.Enabled = True

    End Sub

    Private Sub InitControl()
        Dim lop As Integer

        cboXInterval.Items.Clear()
        ' Columns of gstrInterval hold the interval choices, and the row is chosen by language,
        ' e.g. row 1 when intOsLanguage is 1.
        For lop = 0 To gstrInterval.GetUpperBound(1)
            cboXInterval.Items.Add(gstrInterval(gTransToTrend.intOsLanguage, lop))
        Next

        mchkAI(0) = CheckBox1
        mchkAI(1) = CheckBox2
        mchkAI(2) = CheckBox3
        mchkAI(3) = CheckBox4
        mchkAI(4) = CheckBox5
        mchkAI(5) = CheckBox6
        mchkAI(6) = CheckBox7
        mchkAI(7) = CheckBox8
        mchkAI(8) = CheckBox9
        mchkAI(9) = CheckBox10
        mchkAI(10) = CheckBox11
        mchkAI(11) = CheckBox12
        mchkAI(12) = CheckBox13
        mchkAI(13) = CheckBox14
        mchkAI(14) = CheckBox15
        mchkAI(15) = CheckBox16

        mpicBoxAI(0) = PictureBox1
        mpicBoxAI(1) = PictureBox2
        mpicBoxAI(2) = PictureBox3
        mpicBoxAI(3) = PictureBox4
        mpicBoxAI(4) = PictureBox5
        mpicBoxAI(5) = PictureBox6
        mpicBoxAI(6) = PictureBox7
        mpicBoxAI(7) = PictureBox8
        mpicBoxAI(8) = PictureBox9
        mpicBoxAI(9) = PictureBox10
        mpicBoxAI(10) = PictureBox11
        mpicBoxAI(11) = PictureBox12
        mpicBoxAI(12) = PictureBox13
        mpicBoxAI(13) = PictureBox14
        mpicBoxAI(14) = PictureBox15
        mpicBoxAI(15) = PictureBox16

        '01/8/16ADD START
        For lop = 0 To 15
            ' All 16 analog checkboxes share one handler, which must tell them apart by sender.
            AddHandler mchkAI(lop).CheckedChanged, AddressOf mchkAI_CheckedChanged      '01/8/16 ADD
        Next
        '01/8/16ADD END
        '01/8/16 ADD START
        mchkDO(0) = CheckBox24
        mchkDO(1) = CheckBox23
        mchkDO(2) = CheckBox22
        mchkDO(3) = CheckBox21
        mchkDO(4) = CheckBox20
        mchkDO(5) = CheckBox19
        mchkDO(6) = CheckBox18
        mpicBoxDO(0) = PictureBox24
        mpicBoxDO(1) = PictureBox23
        mpicBoxDO(2) = PictureBox22
        mpicBoxDO(3) = PictureBox21
        mpicBoxDO(4) = PictureBox20
        mpicBoxDO(5) = PictureBox19
        mpicBoxDO(6) = PictureBox18

        '01/8/16ADD START
        For lop = 0 To 6
            ' All 7 digital checkboxes share mchkDO_CheckedChanged in the same way.
            AddHandler mchkDO(lop).CheckedChanged, AddressOf mchkDO_CheckedChanged          '01/8/16 ADD
        Next
        '01/8/16ADD END

        btnRun.Text = mstrRunStart(gTransToTrend.intOsLanguage)
        ' Both run buttons take their text from the language arrays declared at the top of the
        ' class.
        btnEnd.Text = mstrRunStop(gTransToTrend.intOsLanguage)

    End Sub

End Class
