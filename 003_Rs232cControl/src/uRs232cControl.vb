' Wraps a serial port in a hidden user control that sends framed requests to a device and turns
' its replies into events. Each Send*Request method builds a frame of STX, a two-digit address, a
' letter, a command, optional data and ETX. It hands the frame to SendData, which may append an
' XOR check byte and keeps a copy for resending, then records the kind of reply awaited in the
' shared status field and starts the response timer. Received bytes collect in a string buffer
' until a whole frame is seen; RecievedComplete then runs on the control's thread, checks the
' frame and raises the event matching the awaited reply. ComSettings and OsLanguage must be set
' before CtrlEnabled is set to True, because that setter copies the settings into the port and
' timers and opens the port.
Option Strict On

Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms
Imports System.IO.Ports
Imports SystemDef.SystemDefWrap.cSystemDef
Imports C_SYSDEF = SystemDef.SystemDefWrap.cSystemDef

''' <summary>
'''  Rs232c通信処理クラス
''' </summary>
''' <remarks></remarks>
Public Class uRs232cControl

#Region "変数宣言"

    ''' <summary> STX </summary>
    Private Const STX As Byte = &H2
    ''' <summary> ETX </summary>
    Private Const ETX As Byte = &H3
    ''' <summary> ACK </summary>
    Private Const ACK As Byte = &H6
    ''' <summary> NAK </summary>
    Private Const NAK As Byte = &H15
    ''' <summary> STR（制御）要求のRS232タイムアウト時間(ms) </summary>
    Private Const STR_TIMEOUT As Integer = 6000

    ''' <summary>
    ''' 通信状態(列挙型)
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum COM_STATUS As Integer
        ''' <summary> アイドル状態 </summary>
        Idle = 0
        ''' <summary> 読込コマンド発行後 </summary>
        ReadRequest = 1
        ''' <summary> 設定コマンド発行後 </summary>
        WriteRequest = 2
        ''' <summary> 通信試験コマンド発行後 </summary>
        TestRequest = 3
    End Enum

    ''' <summary>
    ''' RS-232Cプロトコル通信状態を表すフィールド変数
    ''' </summary>
    ''' <remarks></remarks>
    Private mintComStatus As COM_STATUS
    ''' <summary>
    ''' COMポートオープンクラス
    ''' </summary>
    ''' <remarks></remarks>
    Private mobjPort As SerialPort
    ''' <summary> 受信ポーリング(Mono は DataReceived を発生しないため) </summary>
    Private WithEvents tmrRecvPoll As New Timer With {.Interval = 10}
    ''' <summary>
    ''' 受信データバッファ
    ''' </summary>
    ''' <remarks></remarks>
    Private mstrInpBuff As String
    ''' <summary> 送信したコマンド文字列の保持 </summary>
    Private mstrSndCmd As String
    ''' <summary> リトライ時の前回の通信状態 </summary>
    Private mintRetryStatus As COM_STATUS
    ''' <summary> リトライしたカウント数 </summary>
    Private mintRetryCnt As Integer
    ''' <summary> 送信したコマンド文字列の保持 </summary>
    Private mblnSendBuff As Byte()
    ''' <summary> コントロール判別フラグ </summary>
    Private mblnCtrlEnabled As Boolean

    ''' <summary> COMポートの設定情報 </summary>
    Private mudtComSettings As C_SYSDEF.COM_SETTINGS
    ''' <summary> Windows言語設定 </summary>
    Private mintOsLanguage As C_SYSDEF.OS_LANGUAGE

#Region "イベント"

#Region "実行時に実施"
    ''' <summary>
    ''' 送信完了
    ''' </summary>
    ''' <param name="strData">送信データ</param>
    ''' <remarks></remarks>
    Public Event OnSendComplete(ByVal strData As String)

    ''' <summary>
    ''' 受信完了
    ''' </summary>
    ''' <param name="strData">受信データ</param>
    ''' <remarks></remarks>
    Public Event OnReceivedComplete(ByVal strData As String)

    ''' <summary>
    ''' 応答タイムアウトエラー発生
    ''' </summary>
    ''' <param name="strMessage">
    ''' タイムアウト前の状態文字列
    ''' </param>
    ''' <remarks></remarks>
    Public Event OnResponseTimeOut( _
        ByVal strMessage As String)

    ''' <summary>
    ''' 読込要求完了(無応答)
    ''' </summary>
    ''' <remarks></remarks>
    Public Event OnReadResponse( _
        ByVal strCommand As String, _
        ByVal strData As String)

    ''' <summary>
    ''' 書込要求完了(無応答)
    ''' </summary>
    ''' <remarks></remarks>
    Public Event OnWriteResponse()

    ''' <summary>
    ''' 通信試験要求完了
    ''' </summary>
    ''' <param name="strData">応答データ</param>
    ''' <remarks></remarks>
    Public Event OnTestResponce( _
        ByVal strData As String)

    ''' <summary>
    ''' 要求異常発生
    ''' </summary>
    ''' <param name="intErrCode">エラー要因コード</param>
    ''' <param name="strErrCmd">エラー発生コマンド</param>
    ''' <remarks></remarks>
    Public Event OnErrorResponse( _
        ByVal intErrCode As Integer, _
        ByVal strErrCmd As String)

    ''' <summary>
    ''' 対象外応答発生
    ''' </summary>
    ''' <remarks></remarks>
    Public Event OnReceivedFormatError()

    ''' <summary>
    ''' 初期化 エラー発生時
    ''' </summary>
    ''' <remarks></remarks>
    Public Event OnInitErr( _
        ByVal strErrMsg As String)

#End Region  '実行時に実施

#End Region  'イベント

#End Region  '変数宣言


#Region "システム処理"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Visible = False
        ' The port is created closed; its name, speed and framing are filled in only when
        ' CtrlEnabled is set to True.
        Me.mobjPort = New SerialPort
        Me.mstrInpBuff = String.Empty
        ' Starting Idle lets the first Send*Request call pass the idle check in SendData, which
        ' refuses to send while any other status is set.
        Me.mintComStatus = COM_STATUS.Idle
        Me.mstrSndCmd = String.Empty

    End Sub

#End Region  'システム処理

#Region "共通処理"

    ''' <summary>
    ''' ユーザーコントロール有効化フラグ(プロパティ)
    ''' </summary>
    ''' <param name="intNoErr">0:エラーMsgあり 1:エラーMsgなし</param>
    ''' <remarks></remarks>
    Public Property CtrlEnabled( _
        Optional ByVal intNoErr As Integer = 0 _
        ) As Boolean
        Get
            Return Me.mblnCtrlEnabled
        End Get

        Set(ByVal value As Boolean)
            ' Setting True reopens the port with the current ComSettings; setting False stops
            ' polling, then closes and disposes the port. Both paths empty the receive buffer and
            ' return to Idle, so a half-received frame or an awaited reply is dropped. Any
            ' exception, such as a missing or busy port, leaves the flag False.
            Try
                Me.mblnCtrlEnabled = value

                If (Me.mblnCtrlEnabled = True) Then

                    ' The port is closed first because SerialPort does not allow PortName to be
                    ' changed while it is open; closing an already closed port does nothing.
                    Me.mobjPort.Close()
                    'バッファのクリア
                    Me.mstrInpBuff = String.Empty
                    Me.mintComStatus = COM_STATUS.Idle

                    '設定を反映
                    Me.tmrResponseTimeOut.Interval = Me.mudtComSettings.intTimeOut
                    ' Timer intervals are in milliseconds, so intTimeOut and intRetryInterval are
                    ' read as millisecond values.
                    Me.tmrRetryInterval.Interval = Me.mudtComSettings.intRetryInterval

                    ' The port number becomes the port name, e.g. 3 gives "COM3".
                    Me.mobjPort.PortName = "COM" & _
                        Me.mudtComSettings.intPortNo.ToString
                    Me.mobjPort.BaudRate = _
                        CInt(Me.mudtComSettings.intBaudrate)
                    Me.mobjPort.DataBits = _
                        CInt(Me.mudtComSettings.intDataLen)
                    Me.mobjPort.Parity = _
                        Me.IsParity(Me.mudtComSettings.strParity)
                    ' The stop bit number is cast directly to the StopBits enum, where 1 and 2
                    ' mean one and two stop bits.
                    Me.mobjPort.StopBits = _
                        CType(Me.mudtComSettings.intStopBit, StopBits)

                    'ポートデータ受信時のイベントを追加
                    RemoveHandler Me.mobjPort.DataReceived, New SerialDataReceivedEventHandler(AddressOf SerialPort_DataReceived)
                    ' Removing before adding keeps a single subscription when CtrlEnabled is set
                    ' to True more than once; delegates to the same method on the same object
                    ' compare equal, so the removal matches the earlier addition.
                    AddHandler Me.mobjPort.DataReceived, New SerialDataReceivedEventHandler(AddressOf SerialPort_DataReceived)
                    'ポート（プロセス）オープン
                    Me.mobjPort.Open()
                    Me.mobjPort.DtrEnable = True
                    Me.mobjPort.RtsEnable = True
                    ' The Mono.Runtime type is found only when running under Mono; there the 10 ms
                    ' polling timer calls the receive handler instead.
                    If (Type.GetType("Mono.Runtime") IsNot Nothing) Then Me.tmrRecvPoll.Start()
                Else
                    '通信ポートクローズ
                    Me.tmrRecvPoll.Stop()
                    Me.mobjPort.Close()
                    Me.mobjPort.Dispose()
                    'バッファのクリア
                    Me.mstrInpBuff = String.Empty
                    Me.mintComStatus = COM_STATUS.Idle
                End If

            Catch ex As Exception
                'エラーの場合はユーザーコントロールを無効にする
                Me.mblnCtrlEnabled = False
                Dim strMessage As String

                ' A value of 0 reports the failure through OnInitErr; any other value fails
                ' silently, leaving CtrlEnabled reading False as the only sign.
                If (intNoErr = 0) Then

                    If (Me.mintOsLanguage = C_SYSDEF.OS_LANGUAGE.OS_JPN) Then
                        strMessage = "シリアルポートを確認してください。"
                    Else
                        strMessage = "Please check The RS232C Port."
                    End If

                    ' The message joins the exception text and a localized hint on a second line;
                    ' the hint is Japanese only when OsLanguage is OS_JPN and English otherwise.
                    RaiseEvent OnInitErr(ex.Message & vbCrLf & strMessage)

                End If
            End Try
        End Set
    End Property

    ''' <summary>
    ''' パリティープロパティ
    ''' </summary>
    ''' <param name="strData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsParity(ByVal strData As String) As Parity
        ' Maps a one-letter parity code in either case to the Parity enum; any other value falls
        ' back to no parity instead of failing.
        Select Case strData
            Case "N", "n"
                Return Parity.None
            Case "E", "e"
                Return Parity.Even
            Case "O", "o"
                Return Parity.Odd
            Case "S", "s"
                Return Parity.Space
            Case "M", "m"
                Return Parity.Mark
            Case Else
                Return Parity.None
        End Select
    End Function

    ''' <summary>
    ''' COMポート設定項目のプロパティ(読込時に外部から代入)
    ''' </summary>
    ''' <value>COMポート設定内容</value>
    ''' <returns>COMポート設定内容</returns>
    ''' <remarks></remarks>
    Public Property ComSettings() As SystemDef.SystemDefWrap.cSystemDef.COM_SETTINGS
        Get
            Return Me.mudtComSettings
        End Get
        Set(ByVal value As SystemDef.SystemDefWrap.cSystemDef.COM_SETTINGS)
            ' A new value takes effect on the port and timers only at the next set of CtrlEnabled
            ' to True, while intBcc, intTimeOut and intMaxRetry are also read on every send, reply
            ' and timeout.
            Me.mudtComSettings = value
        End Set
    End Property

    ''' <summary>
    ''' 選択された国の言語プロパティ(読込時に外部から代入)
    ''' </summary>
    ''' <value>選択された国の言語</value>
    ''' <returns>選択された国の言語</returns>
    ''' <remarks></remarks>
    Public Property OsLanguage() As SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE
        Get
            Return Me.mintOsLanguage
        End Get
        Set(ByVal value As SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE)
            ' The language only picks Japanese or English for the port hint raised through
            ' OnInitErr.
            Me.mintOsLanguage = value
        End Set
    End Property

    ''' <summary>
    ''' データの送信
    ''' </summary>
    ''' <param name="bytData">送信するバイト配列</param>
    ''' <returns>結果(正常:1、異常:0)</returns>
    ''' <remarks></remarks>
    Private Function SendData(ByVal bytData As Byte()) As Integer

        ' The retry buffer is saved after the idle check and before any BCC is added. ReDim
        ' Preserve below makes a new array, so the saved copy never holds a BCC and each resend
        ' computes it again.
        If ((0 < bytData.Length) _
            And (Me.mintComStatus = COM_STATUS.Idle)) Then

            '再送バッファに保存
            Me.mblnSendBuff = bytData

            ' With BCC on, a 3-byte input 02 41 03 gets the check byte 40 appended, so 4 bytes are
            ' written. Returns 1 only after a write; 0 means the array was empty, a reply was
            ' still awaited, or the port was closed.
            Dim bytBcc As Byte
            Dim shtLen As Int16
            Dim strData As String
            Dim strMessage As String

            'byte配列のサイズ取得、格納
            shtLen = CShort(bytData.Length)

            'BCCの指定がある場合
            If (Me.mudtComSettings.intBcc = 1) Then
                'BCC計算
                bytBcc = Me.IsBcc(bytData)

                '領域のcopy
                ReDim Preserve bytData(shtLen)
                'BCC格納
                bytData(shtLen) = bytBcc
                'バイト数追加
                shtLen += CShort(1)
            End If

            ' A closed port sends nothing and is reported through OnInitErr, the same event used
            ' for open failures, with the localized port hint.
            If (Me.mobjPort.IsOpen = True) Then

                'データを送信する
                Me.mobjPort.Write( _
                    bytData, _
                    0, _
                    CInt(shtLen))

                ' The event text is built from the array that includes the check byte, so with BCC
                ' on it ends in that byte shown as hex in parentheses.
                strData = Me.ConvByteToString(bytData)

                Debug.WriteLine("送信完了：" & strData)

                RaiseEvent OnSendComplete( _
                    strData)

                ' Callers set the awaited status only after this returns 1, since a status other
                ' than Idle would make their own call fail here.
                Return 1
            Else
                If (Me.mintOsLanguage = C_SYSDEF.OS_LANGUAGE.OS_JPN) Then
                    strMessage = "シリアルポートを確認してください。"
                Else
                    strMessage = "Please check The RS232C Port."
                End If

                RaiseEvent OnInitErr(strMessage)

                Return 0
            End If
        Else
            ' Reached when the data is empty or a previous request is still awaiting its reply;
            ' nothing is sent or saved and no event is raised.
            Return 0
        End If
    End Function

    ''' <summary>
    ''' バイト配列を文字列へ変換する
    ''' </summary>
    ''' <param name="bytData">TargetData of Convert => Convert対象の対象データ</param>
    ''' <returns>Data of Converted => Convert後のデータ</returns>
    ''' <remarks></remarks>
    Private Function ConvByteToString(ByVal bytData As Byte()) As String

        ' Builds display text for logs and events: STX, ETX, ACK and NAK appear as bracketed
        ' names, other bytes are decoded one at a time as Shift_JIS, and with BCC on the final
        ' byte is shown as two hex digits in parentheses.
        Dim strMsg As String = String.Empty
        Dim strHex As String = String.Empty
        Dim intNo As Integer
        Dim intLoop As Integer

        'BCCの指定がある場合
        If (Me.mudtComSettings.intBcc = 1) Then
            ' The last byte is treated as the check byte whenever BCC is on, for both sent and
            ' received frames.
            intNo = 1
        Else
            intNo = 0
        End If


        For intLoop = 0 To bytData.Length - 1
            If (intLoop < (bytData.Length - intNo)) Then

                Select Case bytData(intLoop)
                    'STXの場合
                    Case STX
                        strMsg = strMsg & "[STX]"

                        'ETXの場合
                    Case ETX
                        strMsg = strMsg & "[ETX]"

                        'ACKの場合
                    Case ACK
                        strMsg = strMsg & "[ACK]"

                        'NAKの場合
                    Case NAK
                        strMsg = strMsg & "[NAK]"

                        '制御文字以外の場合
                    Case Else
                        strMsg = strMsg & _
                            System.Text.Encoding.GetEncoding( _
                                "Shift_JIS" _
                            ).GetString(bytData, intLoop, 1)
                End Select
            Else
                ' Hex gives one or two digits; prefixing "0" and keeping the last two pads to
                ' width two, e.g. 5 becomes "05" and 4A stays "4A".
                strHex = "0" & Hex(bytData(intLoop))
                strMsg = strMsg & _
                    "(" & _
                    strHex.Substring(strHex.Length - 2, 2) & _
                    ")"
            End If
        Next intLoop

        Return strMsg
    End Function

    ''' <summary>
    ''' BCCを計算します。
    ''' </summary>
    ''' <param name="bytData">対象のバイト配列</param>
    ''' <returns>計算されたBCC</returns>
    ''' <remarks></remarks>
    Private Function IsBcc(ByVal bytData As Byte()) As Byte
        ' XORs every byte of the array, STX and ETX included, starting from zero; e.g. 02, 41, 03
        ' gives 02 xor 41 = 43, then 43 xor 03 = 40. An empty array gives 0.
        Dim bytResult As Byte

        For intNo As Integer = 0 To bytData.Length - 1
            bytResult = _
                CByte(( _
                    bytResult Xor bytData(intNo)) And &HFF _
                )
        Next
        Return bytResult
    End Function


    ''' <summary>
    ''' データ受信イベントのハンドラ
    ''' </summary>
    ''' <param name="sender">センダー</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub SerialPort_DataReceived( _
        ByVal sender As Object, _
        ByVal e As System.IO.Ports.SerialDataReceivedEventArgs _
        )
        ' Reads one byte at a time while any are waiting and appends it to the shared buffer. A
        ' frame is complete when it starts with STX and ends in ETX, or, with BCC on, when ETX is
        ' second to last so the check byte has also arrived.
        Dim bytData As Byte()
        Dim intRecv As Integer

        ' Any exception while reading, such as the port being closed under the loop, ends the
        ' handler silently; bytes already in the buffer stay for the next call.
        Try
            '受信バッファ内に文字列が存在する間ループ
            Do While (Me.mobjPort.BytesToRead <> 0)
                ' Returns at once once the control has been disabled, leaving any unread bytes in
                ' the port.
                If (Me.mblnCtrlEnabled = False) Then

                    Exit Sub
                End If

                'データの読込み
                intRecv = Me.mobjPort.ReadByte()

                '受信バッファに格納
                Me.mstrInpBuff = Me.mstrInpBuff & ChrW(intRecv)
                ' Each byte value 0 to 255 is stored as the character with the same code, and
                ' ISO-8859-1 maps those characters back to the same values, so bytData mirrors the
                ' raw bytes received so far.
                bytData = System.Text.Encoding.GetEncoding("iso-8859-1").GetBytes(Me.mstrInpBuff)

                'バッファのデータ数が3つ以上の場合チェック
                If (bytData.Length > 2) Then


                    'STXのチェック 
                    If (bytData(0).Equals(STX)) Then

                        'BCCの使用の設定
                        If ( _
                            (Me.mudtComSettings.intBcc.Equals(1) And _
                                (bytData(bytData.Length - 2).Equals(ETX))) Or _
                            (Me.mudtComSettings.intBcc.Equals(0) And _
                                (bytData(bytData.Length - 1).Equals(ETX))) _
                           ) Then
                            'データ受信完了
                            Me.BeginInvoke( _
                                New RecievedCompleteDelegate( _
                                    AddressOf Me.RecievedComplete), _
                                New Object() {Me.mstrInpBuff} _
                                )

                            ' DataReceived fires on a port thread, so BeginInvoke runs
                            ' RecievedComplete on the control's thread where the timers and
                            ' subscribers live. The current buffer string is passed, and clearing
                            ' the field afterwards starts the next frame empty.
                            mstrInpBuff = String.Empty
                        End If
                    End If
                End If
            Loop

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 受信ポーリング(ポートオープン中、受信待ちのデータを受信イベントのハンドラへ渡す)
    ''' </summary>
    Private Sub tmrRecvPoll_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrRecvPoll.Tick
        ' Passes Nothing as the event arguments, which the receive handler never reads; the IsOpen
        ' test skips ticks after the port has been closed.
        If (Me.mobjPort.IsOpen = True) Then Me.SerialPort_DataReceived(sender, Nothing)
    End Sub

    ''' <summary>
    ''' 受信完了時の動作
    ''' </summary>
    ''' <param name="strData">受信データ</param>
    ''' <remarks></remarks>
    Private Sub RecievedComplete(ByVal strData As String)

            ' Reply layout: STX, two address characters, ACK or NAK at index 3, then for a read
            ' the three-character command at 4 to 6 and data from 7 up to ETX, followed by the
            ' check byte when BCC is on. The response timer is stopped first, so no resend follows
            ' a reply, even a malformed one, and every branch returns to Idle except a reply
            ' arriving while Idle.
            Dim strCommand As String
            Dim bytBcc As Byte
            Dim bytData As Byte()
            Dim strMessage As String
            Dim intEtx As Integer

            '受信完了イベント処理
            Me.tmrResponseTimeOut.Stop()

            ' ISO-8859-1 turns the buffer string back into the exact received bytes, as in the
            ' receive handler.
            bytData = System.Text.Encoding.GetEncoding("iso-8859-1").GetBytes(strData)

            strMessage = ConvByteToString(bytData)

            Debug.WriteLine("受信完了：" & strMessage)

            ' Subscribers get the display text of the whole frame, check byte included, before any
            ' validation, so this fires for bad frames too.
            RaiseEvent OnReceivedComplete( _
                strMessage)

            'BCCの使用の設定
            If (Me.mudtComSettings.intBcc = 1) Then
                'BCCを取得
                bytBcc = bytData(bytData.Length - 1)

                '配列をBCCを除く数に再設定
                ReDim Preserve bytData(bytData.Length - 2)

                'エラー検出(BCC) 
                If (bytBcc <> Me.IsBcc(bytData)) Then

                    ' The received last byte is compared with the XOR of all bytes before it; a
                    ' mismatch, like a short frame below, ends in OnReceivedFormatError with no
                    ' reply event.
                    Me.mintComStatus = COM_STATUS.Idle
                    RaiseEvent OnReceivedFormatError()
                    Exit Sub
                End If

            End If

            ' STX, two address bytes and the ACK or NAK byte are needed before index 3 can be
            ' read; the count here excludes the check byte.
            If (bytData.Length < 4) Then
                Me.mintComStatus = COM_STATUS.Idle
                RaiseEvent OnReceivedFormatError()
                Exit Sub
            End If

            'ACKによる データ受信
            If bytData(3).Equals(ACK) Then

                Select Case Me.mintComStatus
                    '   読み込む
                    Case COM_STATUS.ReadRequest

                        '   読み込み正常を判断
                        If (strData.Length > 7) AndAlso (strData.IndexOf(Chr(ETX)) >= 7) Then

                            ' strData still holds the check byte when BCC is on, but IndexOf stops
                            ' at the first ETX, so it finds the same position as in bytData.
                            ' Example: STX "01" ACK "ABC" "123" ETX gives command "ABC", ETX at 10
                            ' and data "123" from bytes 7 to 9.
                            strCommand = strData.Substring(4, 3)
                            '  ETXを持つ位置を取得
                            intEtx = strData.IndexOf(Chr(ETX))

                            ' An ETX exactly at index 7 gives empty data, which is still a valid
                            ' read reply.
                            strMessage = System.Text.Encoding.GetEncoding("Shift_JIS").GetString(bytData, 7, intEtx - 7)

                            Me.mintComStatus = COM_STATUS.Idle

                            RaiseEvent OnReadResponse( _
                                strCommand, strMessage)
                        Else
                            Me.mintComStatus = COM_STATUS.Idle
                            RaiseEvent OnReceivedFormatError()
                        End If
                    Case COM_STATUS.WriteRequest
                        Me.mintComStatus = COM_STATUS.Idle
                        ' Write and command requests report only success; any data after the ACK
                        ' is not read.
                        RaiseEvent OnWriteResponse()

                    Case COM_STATUS.TestRequest
                        Me.mintComStatus = COM_STATUS.Idle
                        ' strMessage still holds the display text of the whole frame, so test
                        ' subscribers get bracketed control names and, with BCC on, the hex check
                        ' byte.
                        RaiseEvent OnTestResponce(strMessage)
                    Case Else
                        ' An ACK while Idle, such as a late reply after a timeout gave up or after
                        ' RetryCancel, is only logged and changes nothing.
                        Debug.WriteLine("case else mintComStatus = " & mintComStatus.ToString())
                End Select
            ElseIf bytData(3).Equals(NAK) Then
                ' NAKによる エラー応答

                Me.mintComStatus = COM_STATUS.Idle

                ' The byte after NAK is read as one character; a digit 0 to 9 becomes the error
                ' code passed with the last saved command text, and anything else gives -1 with an
                ' empty command.
                strMessage = Chr(bytData(4))

                If (IsNumeric(strMessage) = True) Then

                    RaiseEvent OnErrorResponse( _
                            CType(strMessage, Integer), Me.mstrSndCmd)
                Else

                    RaiseEvent OnErrorResponse(-1, String.Empty)
                End If

            Else
                Me.mintComStatus = COM_STATUS.Idle
                ' Any byte other than ACK or NAK at index 3 counts as a format error.
                RaiseEvent OnReceivedFormatError()
            End If
    End Sub

    ''' <summary>
    ''' タイムアウト
    ''' </summary>
    ''' <param name="sender">センダー</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub tmrResponseTimeOut_Tick( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles tmrResponseTimeOut.Tick

        ' The empty message is what OnResponseTimeOut receives.
        Dim strMessage As String = String.Empty

        ' Each tick makes one decision: while fewer than intMaxRetry resends have been made, the
        ' saved frame is sent again and the timer restarted; after that the request is given up.
        ' Example: with intMaxRetry 2, the first two ticks resend and the third gives up, so the
        ' device sees the frame three times.
        tmrResponseTimeOut.Stop()

        'リトライを行うか否か
        If (Me.mintRetryCnt < Me.mudtComSettings.intMaxRetry) Then

            'リトライカウントをインクリメントする
            Me.mintRetryCnt += 1
            ' The awaited status is saved and set to Idle only so SendData accepts the resend,
            ' then restored so the reply is still dispatched by kind. If the resend fails, status
            ' stays Idle and the timer stays stopped, so no timeout event follows.
            Me.mintRetryStatus = Me.mintComStatus

            'リクエスト前の状態に戻す
            Me.mintComStatus = COM_STATUS.Idle

            'データを送信する
            If (Me.SendData(Me.mblnSendBuff) = 1) Then
                ' Resends always wait intTimeOut, so the 6000 ms wait of a STR command applies to
                ' its first try only.
                Me.tmrResponseTimeOut.Interval = Me.mudtComSettings.intTimeOut
                Me.tmrResponseTimeOut.Start()

                Me.mintComStatus = Me.mintRetryStatus
            End If
        Else
            ' Resetting here means the count also starts from zero for whatever is sent next,
            ' besides the reset each send method makes.
            Me.mintRetryCnt = 0

            'データの受信を中止する
            Me.mintComStatus = COM_STATUS.Idle

            'バッファのクリア
            Me.mstrInpBuff = String.Empty

            ' Clearing the buffer drops any partial reply, so stray bytes from this attempt do not
            ' prefix the next frame.
            RaiseEvent OnResponseTimeOut(strMessage)
        End If
    End Sub

    ''' <summary>
    ''' リトライ間隔の消費
    ''' </summary>
    ''' <param name="sender">センダー</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub tmrRetryInterval_Tick( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs _
        ) Handles tmrRetryInterval.Tick
        ' Stops itself on its first tick, so each start yields a single interval and nothing else
        ' happens.
        Me.tmrRetryInterval.Stop()
    End Sub

    ''' <summary>
    ''' 読込要求発行
    ''' </summary>
    ''' <param name="intAddr">送信先アドレス</param>
    ''' <param name="strCommand">送信するコマンド</param>
    ''' <remarks></remarks>
    Public Function SendReadRequest( _
        ByVal intAddr As Integer, _
        ByVal strCommand As String) As Integer

        ' Example: address 1 and command "AB" give STX "01" "R" " AB" ETX, eight bytes, since
        ' PadLeft(3) adds leading spaces to short commands and the address is zero-padded to two
        ' digits; longer commands are not cut.
        Dim bytSend As Byte()
        Dim strSend As String

        '送信コマンドを保持
        mstrSndCmd = strCommand
        strSend _
            = Chr(STX) & _
            Format( _
                intAddr, "00") & _
            "R" & _
            strCommand.PadLeft(3) & _
            Chr(ETX)

        ' Shift_JIS keeps STX, ETX and ASCII text as single bytes, so an ASCII frame has as many
        ' bytes as characters.
        bytSend = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(strSend)

        ' The status is set only after a successful send, because SendData rejects any call while
        ' a request is pending; the retry count is reset so this request gets the full intMaxRetry
        ' resends.
        If (Me.SendData(bytSend) = 1) Then
            'リトライカウンタを初期化
            Me.mintRetryCnt = 0

            'タイムアウトのコントロール設定を初期化し、タイマーキック(監視時間設定値 秒後にTickイベントが発生する。)
            Me.tmrResponseTimeOut.Interval = Me.mudtComSettings.intTimeOut
            Me.tmrResponseTimeOut.Start()

            'コマンド状態に反映
            Me.mintComStatus = COM_STATUS.ReadRequest

            Return 1
        Else
            ' SendData also fails while another reply is awaited, so forcing Idle here means that
            ' earlier reply, if it comes, is only logged.
            Me.mintComStatus = COM_STATUS.Idle

            Return 0
        End If

    End Function

    ''' <summary>
    ''' 読込要求発行(パターン＆ステップ設定有)
    ''' </summary>
    ''' <param name="intAddr">送信先アドレス</param>
    ''' <param name="strCommand">送信するコマンド</param>
    ''' <param name="intPattern">パターン</param>
    ''' <param name="intStep">ステップ</param>
    ''' <remarks></remarks>
    Public Function SendReadRequest( _
        ByVal intAddr As Integer, _
        ByVal strCommand As String, _
        ByVal intPattern As Integer, _
        ByVal intStep As Integer) As Integer

        ' The saved command includes pattern and step, e.g. "RD", 3, 12 gives " RD0312", so a NAK
        ' reports that whole text through OnErrorResponse.
        Dim bytSend As Byte()
        Dim strSend As String

        '送信コマンドを保持
        Me.mstrSndCmd = _
            strCommand.PadLeft(3) & _
            Format( _
                intPattern, "00") & _
            Format( _
                intStep, "00")

        strSend _
            = Chr(STX) & _
            Format( _
                intAddr, "00") & _
            "R" & _
            mstrSndCmd & _
            Chr(ETX)

        bytSend = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(strSend)

        ' Same send, retry reset, timer start and ReadRequest status as the plain read request.
        If (Me.SendData(bytSend) = 1) Then
            'リトライカウンタを初期化
            Me.mintRetryCnt = 0

            'タイムアウトのコントロール設定を初期化し、タイマーキック(監視時間設定値 秒後にTickイベントが発生する。)
            Me.tmrResponseTimeOut.Interval = Me.mudtComSettings.intTimeOut
            Me.tmrResponseTimeOut.Start()

            'コマンド状態に反映
            Me.mintComStatus = COM_STATUS.ReadRequest

            Return 1
        Else
            Me.mintComStatus = COM_STATUS.Idle

            Return 0
        End If

    End Function

    ''' <summary>
    ''' 読込要求発行(無応答)
    ''' </summary>
    ''' <param name="intAddr">送信先アドレス</param>
    ''' <param name="strCommand">送信するコマンド</param>
    ''' <remarks></remarks>
    Public Function SendReadBlindRequest( _
            ByVal intAddr As Integer, _
            ByVal strCommand As String _
        ) As Integer
        ' Uses the letter "L" instead of "R" but builds the same frame; it still starts the timer
        ' and waits as a read, so an ACK with data raises OnReadResponse.
        Dim bytSend As Byte()
        Dim strSend As String

        '送信コマンドを保持
        Me.mstrSndCmd = strCommand


        strSend _
            = Chr(STX) & _
            Format( _
                intAddr, "00") & _
            "L" & _
            strCommand.PadLeft(3) & _
            Chr(ETX)

        bytSend = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(strSend)

        If (Me.SendData(bytSend) = 1) Then
            'リトライカウンタを初期化
            Me.mintRetryCnt = 0

            'タイムアウトのコントロール設定を初期化し、タイマーキック(監視時間設定値 秒後にTickイベントが発生する。)
            Me.tmrResponseTimeOut.Interval = Me.mudtComSettings.intTimeOut
            Me.tmrResponseTimeOut.Start()

            'コマンド状態に反映
            Me.mintComStatus = COM_STATUS.ReadRequest

            Return 1
        Else
            Me.mintComStatus = COM_STATUS.Idle

            Return 0
        End If
    End Function

    ''' <summary>
    ''' 書込要求発行
    ''' </summary>
    ''' <param name="intAddr">送信先アドレス</param>
    ''' <param name="strCommand">送信するコマンド</param>
    ''' <remarks></remarks>
    Public Function SendWriteRequest( _
        ByVal intAddr As Integer, _
        ByVal strCommand As String, _
        Optional ByVal strData As String = "00000" _
        ) _
    As Integer
        ' The data text follows the padded command unchanged, e.g. address 2 and "SET" with the
        ' default give STX "02W" "SET" "00000" ETX; it is neither padded nor checked.
        Dim bytSend As Byte()
        Dim strSend As String

        '送信コマンドを保持
        Me.mstrSndCmd = strCommand


        strSend _
            = Chr(STX) & _
            Format( _
                intAddr, "00") & _
            "W" & _
            strCommand.PadLeft(3) & _
            strData & _
            Chr(ETX)

        bytSend = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(strSend)

        ' With WriteRequest awaited, any ACK completes the request through OnWriteResponse without
        ' reading data.
        If (Me.SendData(bytSend) = 1) Then
            'リトライカウンタを初期化
            Me.mintRetryCnt = 0

            'タイムアウトのコントロール設定を初期化し、タイマーキック(監視時間設定値 秒後にTickイベントが発生する。)
            Me.tmrResponseTimeOut.Interval = Me.mudtComSettings.intTimeOut
            Me.tmrResponseTimeOut.Start()

            'コマンド状態に反映
            Me.mintComStatus = COM_STATUS.WriteRequest

            Return 1
        Else

            Debug.WriteLine("◇ポートオープンNG")

            Me.mintComStatus = COM_STATUS.Idle

            Return 0
        End If
    End Function

    ''' <summary>
    ''' 書込要求発行(パターンステップあり)
    ''' </summary>
    ''' <param name="intAddr">送信先アドレス</param>
    ''' <param name="strCommand">送信するコマンド</param>
    ''' <remarks></remarks>
    Public Function SendWriteRequest( _
        ByVal intAddr As Integer, _
        ByVal strCommand As String, _
        ByVal intPattern As Integer, _
        ByVal intStep As Integer, _
        Optional ByVal strData As String = "00000" _
        ) _
    As Integer
        ' Same layout as the pattern read overload, with "W" and the data text appended after
        ' pattern and step.
        Dim bytSend As Byte()
        Dim strSend As String

        '送信コマンドを保持
        Me.mstrSndCmd = _
            strCommand.PadLeft(3) & _
            Format( _
                intPattern, "00") & _
            Format( _
                intStep, "00")

        strSend _
            = Chr(STX) & _
            Format( _
                intAddr, "00") & _
            "W" & _
            mstrSndCmd & _
            strData & _
            Chr(ETX)

        bytSend = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(strSend)

        If (Me.SendData(bytSend) = 1) Then
            'リトライカウンタを初期化
            Me.mintRetryCnt = 0

            'タイムアウトのコントロール設定を初期化し、タイマーキック(監視時間設定値 秒後にTickイベントが発生する。)
            Me.tmrResponseTimeOut.Interval = Me.mudtComSettings.intTimeOut
            Me.tmrResponseTimeOut.Start()

            'コマンド状態に反映
            Me.mintComStatus = COM_STATUS.WriteRequest

            Return 1
        Else

            Debug.WriteLine("◇ポートオープンNG")
            Me.mintComStatus = COM_STATUS.Idle

            Return 0
        End If
    End Function

    ''' <summary>
    ''' 書込要求発行(無応答)
    ''' </summary>
    ''' <param name="intAddr">送信先アドレス</param>
    ''' <param name="strCommand">送信するコマンド</param>
    ''' <remarks></remarks>
    Public Function SendWriteBlindRequest( _
            ByVal intAddr As Integer, _
            ByVal strCommand As String, _
            Optional ByVal intData As Integer = 1 _
        ) As Integer
        ' Uses "B" and formats intData as a number of at least five digits, e.g. 1 gives "00001";
        ' the reply is awaited like a normal write.
        Dim bytSend As Byte()
        Dim strSend As String

        '送信コマンドを保持
        Me.mstrSndCmd = strCommand


        strSend _
            = Chr(STX) & _
            Format( _
                intAddr, "00") & _
            "B" & _
            strCommand.PadLeft(3) & _
            Format(intData, "00000") & _
            Chr(ETX)

        bytSend = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(strSend)

        If (Me.SendData(bytSend) = 1) Then
            'リトライカウンタを初期化
            Me.mintRetryCnt = 0

            'タイムアウトのコントロール設定を初期化し、タイマーキック(監視時間設定値 秒後にTickイベントが発生する。)
            Me.tmrResponseTimeOut.Interval = Me.mudtComSettings.intTimeOut
            Me.tmrResponseTimeOut.Start()

            'コマンド状態に反映
            Me.mintComStatus = COM_STATUS.WriteRequest

            Return 1
        Else

            Debug.WriteLine("◇ポートオープンNG")

            Me.mintComStatus = COM_STATUS.Idle

            Return 0
        End If
    End Function

    ''' <summary>
    ''' 書込要求発行
    ''' </summary>
    ''' <param name="intAddr">送信先アドレス</param>
    ''' <param name="strCommand">送信するコマンド</param>
    ''' <remarks></remarks>
    Public Function SendCmdRequest( _
        ByVal intAddr As Integer, _
        ByVal strCommand As String _
            ) As Integer
        ' Builds a "W" frame with no data field, e.g. "STR" at address 1 gives STX "01W" "STR"
        ' ETX.
        Dim bytSend As Byte()
        Dim strSend As String

        '送信コマンドを保持
        Me.mstrSndCmd = strCommand

        strSend _
            = Chr(STX) & _
            Format( _
                intAddr, "00") & _
            "W" & _
            strCommand.PadLeft(3) & _
            Chr(ETX)

        bytSend = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(strSend)

        If (SendData(bytSend) = 1) Then
            'リトライカウンタを初期化
            Me.mintRetryCnt = 0
            'STR（制御）要求のタイムアウト時間 6秒
            If (strCommand.Equals("STR")) Then
                ' Only the exact text "STR" gets the fixed 6000 ms wait; every other command uses
                ' intTimeOut.
                Me.tmrResponseTimeOut.Interval = STR_TIMEOUT
            Else
                Me.tmrResponseTimeOut.Interval = Me.mudtComSettings.intTimeOut
            End If

            Me.tmrResponseTimeOut.Start()

            'コマンド状態に反映
            Me.mintComStatus = COM_STATUS.WriteRequest

            Return 1
        Else
            Me.mintComStatus = COM_STATUS.Idle

            Return 0
        End If
    End Function

    ''' <summary>
    ''' 送信確認 
    ''' </summary>
    ''' <param name="strData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SendTestRequest(ByVal strData As String) As Integer
        ' The text goes between STX and ETX as given, with no address, letter or padding, and the
        ' saved command is not updated, so a NAK reports the command of the previous request.
        Dim bytSend As Byte()
        Dim strSend As String

        strSend _
            = Chr(STX) & _
            strData & _
            Chr(ETX)

        bytSend = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(strSend)

        If (Me.SendData(bytSend) = 1) Then
            'リトライカウンタを初期化
            Me.mintRetryCnt = 0

            'タイムアウトのコントロール設定を初期化し、タイマーキック(監視時間設定値 秒後にTickイベントが発生する。)
            Me.tmrResponseTimeOut.Interval = Me.mudtComSettings.intTimeOut
            Me.tmrResponseTimeOut.Start()

            'コマンド状態に反映
            Me.mintComStatus = COM_STATUS.TestRequest

            Return 1
        Else
            Me.mintComStatus = COM_STATUS.Idle

            Return 0
        End If
    End Function

    ''' <summary>
    ''' リトライをキャンセルする
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RetryCancel()

        'コマンド状態に反映
        Me.mintComStatus = COM_STATUS.Idle

        'リトライ間隔のタイマーを停止する
        Me.tmrRetryInterval.Stop()

        'タイムアウト監視を停止し、リトライ回数を上限にする
        Me.tmrResponseTimeOut.Stop()
        ' With the count at the maximum no more resends would be made for the cancelled request,
        ' and the next Send*Request resets it to zero; the receive buffer is kept, and a reply
        ' that still arrives finds Idle and is only logged.
        Me.mintRetryCnt = Me.mudtComSettings.intMaxRetry

    End Sub

    ''' <summary>
    ''' データ受信完了デリゲート
    ''' </summary>
    ''' <param name="strData">プロトコルデータ</param>
    ''' <remarks></remarks>
    Private Delegate Sub RecievedCompleteDelegate(ByVal strData As String)

#End Region  '共通処理

End Class
