''' <summary>
''' Builds one labelled edit row from a title label, a select check box, one value editor, a blind
''' check box and a help button, and shows the value editor picked by ItemType: a numeric up-down,
''' one to four combo boxes with unit labels, a read-only label or a text box. Callers set ItemType,
''' ComboCount and ComboPosition, and the Load and Resize handlers then call SetContorlLocation.
''' That method recomputes every position from the control's size and the select box's X, and hands
''' combo placement to SetComboLocation. Combo items are strings of the form "key:text", and the
''' IsCombo* members read or select items by the part before the first colon. Value edits, combo
''' picks, check changes, help clicks and hovers are passed on as this control's own events, and the
''' numeric box shows messages, in the language set through OsLanguage, when input or new limits
''' fall outside its range.
''' </summary>
Public Class uEditIfControl

    ''' <summary>
    ''' オフセット定義
    ''' </summary>
    ''' <remarks></remarks>
    Const OFFSET_X As Integer = 10

    ''' <summary>
    ''' ヘルプのサイズ定義
    ''' </summary>
    ''' <remarks></remarks>
    Const HELP_WIDTH As Integer = 64

    ''' <summary>
    ''' コンボボックス定義
    ''' </summary>
    ''' <remarks></remarks>
    Private mcboValue() As ComboBox

    ''' <summary>
    ''' 単位定義
    ''' </summary>
    ''' <remarks></remarks>
    Private mlblUnit() As Label

    ''' <summary>
    ''' ＯＳ言語設定用
    ''' </summary>
    ''' <remarks></remarks>
    Private mintOsLanguage As SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE

    ''' <summary>
    ''' アイテムタイプ定義
    ''' </summary>
    ''' <remarks></remarks>
    Private mintItemType As Integer

    ''' <summary>
    ''' コンボボックス幅設定用
    ''' </summary>
    ''' <remarks></remarks>
    Private mintComboCount As Integer = 0

    ''' <summary>
    ''' コンボボックス位置決定設定用
    ''' </summary>
    ''' <remarks></remarks>
    Private mintComboPosition As Integer = 0

    ''' <summary>
    ''' 数値制限変更フラグ(0=ノーチェック, 1=Valueのみ,2=Minのみ, 3=Maxのみ, 4=Value+Min, 5=Value+Max, 6=Min+Max, 7=全てチェック）定義
    ''' </summary>
    ''' <remarks></remarks>
    Private mintLimitChange As Integer

    ''' <summary>
    ''' 数字制限範囲外メッセージフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private mintLimitMessage As Integer

    ''' <summary>
    ''' コントロールの表示設定（非表示時は全ての値を初期化する。）
    ''' </summary>
    ''' <remarks></remarks>
    Private mblnControlVisible As Boolean

    ''' <summary>
    ''' 歪度入力フラグ（仮）
    ''' </summary>
    ''' <remarks></remarks>
    Private mintMsgFlg As Integer = 0

#Region "OnComboSelectedIndexChanged イベント定義"

    ''' <summary>
    ''' OnComboSelectedIndexChanged イベント定義
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <param name="intComboIndex"></param>
    ''' <param name="intSelectedIndex"></param>
    ''' <remarks></remarks>
    Public Event OnComboSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs, ByVal intComboIndex As Integer, ByVal intSelectedIndex As Integer)

#End Region

#Region "OnNumericValueChanged イベント定義"

    ''' <summary>
    ''' OnNumericValueChanged イベント定義
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <param name="decValue"></param>
    ''' <remarks></remarks>
    Public Event OnNumericValueChanged(ByVal sender As Object, ByVal e As System.EventArgs, ByVal decValue As Decimal)

#End Region

#Region "OnHelpButtonClicked イベント定義"

    ''' <summary>
    ''' OnHelpButtonClicked イベント定義
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event OnHelpButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "OnUserMouseHover イベント定義"

    ''' <summary>
    ''' OnUserMouseHover イベント定義
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event OnUserMouseHover(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "OnSelectCheckedChangedEvent イベント定義"

    ''' <summary>
    ''' OnSelectCheckedChangedEvent イベント定義
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event OnSelectCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "OnBlindCheckedChangedEvent イベント定義"

    ''' <summary>
    ''' OnBlindCheckedChangedEvent イベント定義
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event OnBlindCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "OnNumericValueLimitChanged イベント定義"

    ''' <summary>
    ''' OnNumericValueLimitChanged イベント定義
    ''' </summary>
    Public Event OnNumericValueLimitChanged(ByVal sender As Object)

#End Region


#Region "初期設定"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しは、Windows フォームデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Call InitControl()

    End Sub

    ''' <summary>
    ''' コントロールの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitControl()

        ' コンボボックス動的配列の生成
        ReDim mcboValue(3)
        ' Slot i must hold the combo whose name ends in digit i+1, because
        ' mcboValue_SelectedIndexChanged reports the slot from that trailing digit. So cboValue3
        ' sits in slot 2 and is reported as 2. All indexed combo members below use these slot
        ' numbers 0 to 3.
        mcboValue(0) = cboValue1
        mcboValue(1) = cboValue2
        mcboValue(2) = cboValue3
        mcboValue(3) = cboValue4

        ' 単位コントロール動的配列の生成
        ReDim mlblUnit(3)
        ' The four unit labels pair with the four combo slots and start hidden; only the stacked
        ' layout in SetComboLocation shows them. They are separate from lblUnit, which serves the
        ' numeric, label and text editors.
        mlblUnit(0) = lblUnit1
        mlblUnit(1) = lblUnit2
        mlblUnit(2) = lblUnit3
        mlblUnit(3) = lblUnit4

        ' 単位ラベルのくり返し変数
        Dim intIdx As Integer

        ' 単位コントロール用動的配列
        For intIdx = 0 To mlblUnit.Length - 1
            ' 非表示にする
            mlblUnit(intIdx).Visible = False
        Next

        ' イベント処理（くり返し）
        For intIdx = 0 To mcboValue.Length - 1
            ' イベント処理
            AddHandler mcboValue(intIdx).SelectedIndexChanged, AddressOf mcboValue_SelectedIndexChanged
        Next

        ' Min、Maxチェックフラグの初期化
        mintLimitChange = 0
        ' With the flag at 0 the LimitParam setter stays silent when new limits move the value; a
        ' caller must set LimitMessage to 1 to get its messages. The select box caption is cleared
        ' below, which also keeps IsComboValue and IsComboSingleValue from showing their error box
        ' until CaptionButton is set.
        mintLimitMessage = 0

        ' コントロールの表示設定（非表示時は全ての値を初期化する。）
        mblnControlVisible = Me.Visible

        ' ボタンタイトルの初期化
        chkSelect.Text = String.Empty

    End Sub

#End Region


#Region "プロパティ設定"

    '
    ' 表示文字列系
    '

    ''' <summary>
    ''' 項目名の表示文字列
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CaptionTitle() As String
        Get

            ' 項目名の表示文字列を返す。
            Return lblTitle.Text

        End Get
        Set(ByVal Value As String)

            ' 項目名の表示文字列の設定
            lblTitle.Text = Value

        End Set
    End Property

    ''' <summary>
    ''' 選択ボタンのタイトル文字列
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CaptionButton() As String
        Get

            ' 選択ボタンのタイトル文字列を返す。
            Return chkSelect.Text

        End Get
        Set(ByVal Value As String)

            ' 選択ボタンのタイトル文字列の設定
            chkSelect.Text = Value

        End Set
    End Property

    ''' <summary>
    ''' The X given here is both the select box's left edge and the title's width, so the title
    ''' always ends where the select box begins. SetContorlLocation later reads chkSelect.Location.X
    ''' back as the title width, so this value anchors the whole row. The setter does not re-run the
    ''' layout itself; that happens on the next Load or Resize.
    ''' </summary>
    Public Property LocationButtion() As Integer
        Get

            ' X座標を返す
            Return chkSelect.Location.X

        End Get
        Set(ByVal Value As Integer)

            ' X座標の設定
            Dim p As Point
            ' Location returns a Point structure by value, so it is copied, its X changed, and the
            ' whole Point assigned back; setting chkSelect.Location.X directly would not compile.
            p = chkSelect.Location

            p.X = Value
            chkSelect.Location = p

            ' タイトルのサイズ設定
            lblTitle.Width = Value

        End Set
    End Property

    '
    ' コンボボックス
    '

    ''' <summary>
    ''' コンボボックス数の取得および設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ComboCount() As Integer
        Get

            ' コンボボックス数を返す
            Return mintComboCount

        End Get
        Set(ByVal Value As Integer)

            ' コンボボックス数の取得
            mintComboCount = Value

            ' コンボボックスの設定
            If mintComboCount > 0 Then
                ' コンボボックスの幅や位置の設定
                Call SetComboLocation()
            End If

        End Set
    End Property

    ''' <summary>
    ''' コンボボックス(Combo1)表示文字列配列の取得および設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ComboValue() As String()
        Get

            ' コンボボックスの表示文字列配列の取得
            Dim ret() As String = New String(cboValue1.Items.Count - 1) {}

            ' コンボボックスの値用くり返し変数
            Dim intIdx As Integer

            ' Copies cboValue1's items in list order; an empty list gives a zero-length array.
            ' Each item is an Object converted to String on assignment.
            For intIdx = 0 To ret.Length - 1
                ' コンボボックスの値を順次設定する
                ret(intIdx) = cboValue1.Items(intIdx)
            Next

            ' コンボボックスの表示文字列配列を返す
            Return ret

        End Get
        Set(ByVal Value() As String)

            ' コンボボックス(Combo)要素配列のクリア
            cboValue1.Items.Clear()

            ' コンボボックスの値用くり返し変数
            Dim intIdx As Integer

            ' Replaces every item of cboValue1 with the given strings in order. Items are expected
            ' in the "key:text" form that the IsCombo* members parse.
            For intIdx = 0 To Value.Length - 1
                ' コンボボックス(Combo1)表示文字列の追加
                cboValue1.Items.Add(Value(intIdx))
            Next

        End Set
    End Property

    ''' <summary>
    ''' コンボボックス構造体
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ComboValue(ByVal intIdx As Integer) As String()
        Get

            ' コンボボックスの表示文字列配列の取得
            Dim ret() As String = New String(mcboValue(intIdx).Items.Count - 1) {}

            ' コンボボックスの値用くり返し変数
            Dim intIdex As Integer

            ' Same copy as ComboValue, but for the combo in slot intIdx, which must be 0 to 3.
            For intIdex = 0 To ret.Length - 1
                ' コンボボックスの値を順次設定する
                ret(intIdex) = mcboValue(intIdx).Items(intIdex)
            Next

            ' 戻り値の設定
            Return ret

        End Get
        Set(ByVal Value() As String)

            ' コンボボックス(Combo)要素配列のクリア
            mcboValue(intIdx).Items.Clear()

            ' コンボボックスの値用くり返し変数
            Dim intIdex As Integer

            ' Clears and refills the slot's list; its previous selection goes with the old items.
            For intIdex = 0 To Value.Length - 1
                ' コンボボックスの値を順次設定する
                mcboValue(intIdx).Items.Add(Value(intIdex))
            Next

        End Set
    End Property

    ''' <summary>
    ''' アイテムタイプ(0=数値テキスト, 1=コンボボックス, 2=ラベル, 3=テキスト）の取得および設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ItemType() As Integer
        Get
            Return mintItemType
        End Get
        Set(ByVal Value As Integer)

            Dim p As Point

            '0=数値テキスト
            '1=コンボボックス
            '2=ラベル
            '3=テキスト
            mintItemType = Value

            ' コントロールの利用表示設定
            Select Case mintItemType
                ' Each case moves its editor's top to Y=0, shows it and hides the other three
                ' editors. X position and width are left to SetContorlLocation, which runs only on
                ' Load and Resize, so a type change made after loading is laid out at the next
                ' resize.
                Case 0
                    p = nudValue.Location
                    p.Y = 0
                    nudValue.Location = p

                    nudValue.Visible = True
                    cboValue1.Visible = False
                    lblValue.Visible = False
                    txtValue.Visible = False
                Case 1
                    ' The combo type needs at least one combo, since SetComboLocation divides the
                    ' free width by mintComboCount, so a count of 0 is raised to 1. Only cboValue1
                    ' is shown here; the other slots are shown by SetComboLocation.
                    If mintComboCount = 0 Then mintComboCount = 1

                    p = cboValue1.Location
                    p.Y = 0
                    cboValue1.Location = p

                    nudValue.Visible = False
                    cboValue1.Visible = True
                    lblValue.Visible = False
                    txtValue.Visible = False
                Case 2
                    p = lblValue.Location
                    p.Y = 0
                    lblValue.Location = p

                    nudValue.Visible = False
                    cboValue1.Visible = False
                    lblValue.Visible = True
                    txtValue.Visible = False
                Case 3
                    p = txtValue.Location
                    p.Y = 0
                    txtValue.Location = p

                    nudValue.Visible = False
                    cboValue1.Visible = False
                    lblValue.Visible = False
                    txtValue.Visible = True
                ' Any type outside 0 to 3 hides all four editors, leaving only the title, check
                ' boxes and help button; SetContorlLocation also hides every combo and lblUnit for
                ' such types.
                Case Else
                    nudValue.Visible = False
                    cboValue1.Visible = False
                    lblValue.Visible = False
                    txtValue.Visible = False
            End Select

        End Set
    End Property

    ''' <summary>
    ''' コンボボックスの位置設定(0=横,1=縦)の取得および設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ComboPosition() As Integer
        Get
            ' 0 lays the combos side by side on one row; any other value stacks them with unit
            ' labels and pins the title text to the top.
            Return mintComboPosition
        End Get
        Set(ByVal Value As Integer)

            ' Only stored here; it takes effect when SetComboLocation or SetContorlLocation next
            ' runs, for example on setting ComboCount or on Resize.
            mintComboPosition = Value

        End Set
    End Property

    ''' <summary>
    ''' コンボボックス表示インデックスの取得
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsComboValue(ByVal intIdx As Integer) As Integer
        Get

            ' コンボボックス表示インデックス値
            Dim strValue As String

            ' Returns the integer key before the first colon of the slot's displayed text, e.g.
            ' "3:10 ms" gives 3. Empty text or a non-numeric key gives -1. The text must contain a
            ' colon, because IndexOf returns -1 without one and Substring(0, -1) throws.
            If mcboValue(intIdx).Text.Equals(String.Empty) = False Then

                ' コンボボックス表示インデックス取得
                strValue = mcboValue(intIdx).Text.Substring(0, mcboValue(intIdx).Text.IndexOf(":"))

                ' 数値かのチェック
                If IsNumeric(strValue) Then
                    ' コンボボックス表示文字列の設定
                    Return CInt(strValue)
                Else
                    Return -1
                End If

            Else
                Return -1
            End If
        End Get
        Set(ByVal intValue As Integer)
            'コンボボックスIndex
            Dim intIndex As Integer = -1

            ' インデックス選択
            For intIdex As Integer = 0 To mcboValue(intIdx).Items.Count - 1

                ' Searches the slot's items for the first whose key before the colon equals
                ' intValue; e.g. items "0:Off" and "1:On" with intValue 1 select index 1. Empty
                ' items are skipped, and every other item needs a colon. The loop stops at the
                ' first match, so intIndex is -1 whenever nothing matched, and the assignment
                ' after the loop then clears the selection.
                If mcboValue(intIdx).Items(intIdex).Equals(String.Empty) = False Then
                    ' コンボボックス表示インデックス値
                    Dim strValue As String = mcboValue(intIdx).Items(intIdex).Substring(0, mcboValue(intIdx).Items(intIdex).IndexOf(":"))

                    ' 数値かのチェック
                    If IsNumeric(strValue) Then
                        ' 渡された数値と一致した
                        If intValue = CInt(strValue) Then
                            ' Selecting here raises SelectedIndexChanged and so
                            ' OnComboSelectedIndexChanged; the assignment after the loop sets the
                            ' same index again.
                            mcboValue(intIdx).SelectedIndex = intIdex
                            intIndex = intIdex
                            Exit For
                        Else
                            intIndex = -1
                        End If
                    Else
                        intIndex = -1
                    End If
                Else
                    intIndex = -1
                End If
            Next

            ' インデックスの設定 
            mcboValue(intIdx).SelectedIndex = intIndex

        End Set
    End Property

    ''' <summary>
    ''' コンボボックス表示インデックスの取得
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsComboValue() As Integer
        Get

            ' コンボボックス表示インデックス値
            Dim strValue As String

            ' Same key parsing as the indexed IsComboValue, fixed to cboValue1.
            If cboValue1.Text.Equals(String.Empty) = False Then

                ' コンボボックス表示インデックス取得
                strValue = cboValue1.Text.Substring(0, cboValue1.Text.IndexOf(":"))

                ' 数値かのチェック
                If IsNumeric(strValue) Then
                    ' コンボボックス表示文字列の設定
                    Return CInt(strValue)
                Else
                    Return -1
                End If

            Else
                Return -1
            End If
        End Get
        Set(ByVal intValue As Integer)

            'コンボボックスIndex
            Dim intIndex As Integer = -1

            ' インデックス選択
            For intIdx As Integer = 0 To cboValue1.Items.Count - 1

                ' Finds the first item of cboValue1 whose integer key equals intValue, as the
                ' indexed setter does. It does not select inside the loop; selection happens after
                ' the caption check below.
                If cboValue1.Items(intIdx).Equals(String.Empty) = False Then
                    ' コンボボックス表示インデックス値
                    Dim strValue As String = cboValue1.Items(intIdx).Substring(0, cboValue1.Items(intIdx).IndexOf(":"))

                    ' 数値かのチェック
                    If IsNumeric(strValue) Then
                        ' 渡された数値と一致した
                        If intValue = CInt(strValue) Then
                            intIndex = intIdx
                            Exit For
                        Else
                            intIndex = -1
                        End If
                    Else
                        intIndex = -1
                    End If
                Else
                    intIndex = -1
                End If
            Next

            ' インデックスの設定
            If chkSelect.Text.Equals(String.Empty) = False Then
                ' When a caption is set, a value with no matching item is reported in a message
                ' box naming the caption, and the first item is chosen instead. With an empty
                ' caption a miss is left at -1 and clears the selection.
                If intIndex < 0 Then

                    Dim strMsg As String, strTitle As String
                    ' The language set through OsLanguage picks the message; the Japanese text
                    ' names the select caption as the identifier, and the English one does not.
                    If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.Japanese_Language Then
                        strMsg = "不正な値が設定されました。" + vbCrLf + "識別子=" + chkSelect.Text
                        strTitle = "設定エラー"
                    Else
                        strMsg = "Data is incorrect."
                        strTitle = "Error"
                    End If
                    MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    intIndex = 0
                End If
            End If
            ' With no items, assigning index 0 from the fallback would be out of range, so the
            ' selection is left untouched.
            If cboValue1.Items.Count > 0 Then
                cboValue1.SelectedIndex = intIndex
            End If

        End Set
    End Property

    ''' <summary>
    ''' コンボボックス表示インデックスの取得
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsComboSingleValue() As Single
        Get

            ' コンボボックス表示インデックス値
            Dim strValue As String

            ' Like IsComboValue, but the key is parsed as Single, so a fractional key such as
            ' "0.5:..." returns 0.5. Empty text or a non-numeric key gives -1.
            If cboValue1.Text.Equals(String.Empty) = False Then

                ' コンボボックス表示インデックス取得
                strValue = cboValue1.Text.Substring(0, cboValue1.Text.IndexOf(":"))

                ' 数値かのチェック
                If IsNumeric(strValue) Then
                    ' コンボボックス表示文字列の設定
                    Return CSng(strValue)
                Else
                    Return -1
                End If

            Else
                Return -1
            End If

        End Get
        Set(ByVal Value As Single)

            'コンボボックスIndex
            Dim intIndex As Integer = -1

            ' インデックスの選択
            For intIdx As Integer = 0 To cboValue1.Items.Count - 1

                ' Matches by exact Single equality of the parsed key, e.g. 2.5 finds "2.5:High"
                ' but 2.4 finds nothing. A miss then goes through the same caption message and
                ' index 0 fallback as IsComboValue.
                If cboValue1.Items(intIdx).Equals(String.Empty) = False Then

                    ' コンボボックス表示インデックス取得
                    Dim strValue As String = cboValue1.Items(intIdx).Substring(0, cboValue1.Items(intIdx).IndexOf(":"))

                    ' 数値かのチェック
                    If IsNumeric(strValue) Then
                        ' 渡された数値の検証
                        If Value = CSng(strValue) Then
                            intIndex = intIdx
                            Exit For
                        Else
                            intIndex = -1
                        End If
                    Else
                        intIndex = -1
                    End If
                Else
                    intIndex = -1
                End If
            Next

            ' インデックスの設定
            If chkSelect.Text.Equals(String.Empty) = False Then
                ' A miss with a caption set shows the message and falls back to the first item.
                If intIndex < 0 Then

                    Dim strMsg As String, strTitle As String
                    If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.Japanese_Language Then
                        strMsg = "不正な値が設定されました。" + vbCrLf + "識別子=" + chkSelect.Text
                        strTitle = "設定エラー"
                    Else
                        strMsg = "Data is incorrect."
                        strTitle = "Error"
                    End If
                    MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    intIndex = 0
                End If
            End If
            ' The count guard keeps the fallback index 0 from being applied to an empty list.
            If cboValue1.Items.Count > 0 Then
                cboValue1.SelectedIndex = intIndex
            End If

        End Set
    End Property

    ''' <summary>
    ''' コンボボックス表示文字列の取得
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsComboValueAllString(ByVal intIdx As Integer) As String
        Get

            ' Returns the whole displayed text of the slot, key and description together, or an
            ' empty string when nothing is shown.
            If mcboValue(intIdx).Text.Equals(String.Empty) = False Then

                ' コンボボックス表示文字列の設定
                Return mcboValue(intIdx).Text

            Else
                Return String.Empty
            End If

        End Get
        Set(ByVal strValue As String)
            'コンボボックスIndex
            Dim intIndex As Integer = -1

            ' インデックス選択
            For intIdex As Integer = 0 To mcboValue(intIdx).Items.Count - 1

                ' Selects the first item whose entire text equals strValue; unlike the key-based
                ' setters, it needs no colon in the items. A miss leaves intIndex at -1 and clears
                ' the selection.
                If mcboValue(intIdx).Items(intIdex).Equals(String.Empty) = False Then
                    ' The Object item is converted to String here for the comparison.
                    Dim strDepth As String = mcboValue(intIdx).Items(intIdex)

                    ' 渡された文字と一致した
                    If strValue = strDepth Then
                        intIndex = intIdex
                        Exit For
                    Else
                        intIndex = -1
                    End If
                Else
                    intIndex = -1
                End If
            Next

            ' インデックスの設定 
            mcboValue(intIdx).SelectedIndex = intIndex

        End Set
    End Property

    ''' <summary>
    ''' コンボボックス設定数値の取得(数値:設定単位)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsComboValueString(ByVal intIdx As Integer) As String
        Get

            ' Returns the key before the first colon as text without parsing it, so "05:x" gives
            ' "05"; empty text gives an empty string.
            If mcboValue(intIdx).Text.Equals(String.Empty) = False Then

                ' コンボボックス表示文字列の設定
                Dim strRet As String = mcboValue(intIdx).Text.Substring(0, mcboValue(intIdx).Text.IndexOf(":"))

                ' 戻り値の設定
                Return strRet

            Else
                Return String.Empty
            End If

        End Get
        Set(ByVal strValue As String)
            'コンボボックスIndex
            Dim intIndex As Integer = -1

            ' インデックスの選択
            For intIdex As Integer = 0 To mcboValue(intIdx).Items.Count - 1
                Dim strDepth As String

                ' Compares keys as strings, so strValue "5" does not match an item "05:x",
                ' although IsComboValue would treat them as equal numbers.
                If mcboValue(intIdx).Items(intIdex).Equals(String.Empty) = False Then

                    ' コンボボックス表示設定文字列の取得
                    strDepth = mcboValue(intIdx).Items(intIdex).Substring(0, mcboValue(intIdx).Items(intIdex).IndexOf(":"))

                    ' 渡された数値と一致した
                    If strValue = strDepth Then
                        intIndex = intIdex
                        Exit For
                    Else
                        intIndex = -1
                    End If
                Else
                    intIndex = -1
                End If
            Next

            ' インデックスの設定 
            mcboValue(intIdx).SelectedIndex = intIndex

        End Set
    End Property

    ''' <summary>
    ''' コンボボックス設定数値の取得(数値:設定単位)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsComboValueString() As String
        Get

            ' Returns cboValue1's key as text. Unlike the indexed version, empty text returns -1,
            ' which reaches the caller as the string "-1".
            If cboValue1.Text.Equals(String.Empty) = False Then
                ' コンボボックス表示設定文字列の取得
                Return cboValue1.Text.Substring(0, cboValue1.Text.IndexOf(":"))
            Else
                Return -1
            End If

        End Get
        Set(ByVal strValue As String)
            'コンボボックスIndex
            Dim intIndex As Integer = -1

            ' インデックスの選択
            For intIdx As Integer = 0 To cboValue1.Items.Count - 1
                Dim strDepth As String

                ' String-key search on cboValue1; a miss clears the selection without the message
                ' that the numeric setters show.
                If cboValue1.Items(intIdx).Equals(String.Empty) = False Then

                    ' コンボボックス表示設定文字列の取得
                    strDepth = cboValue1.Items(intIdx).Substring(0, cboValue1.Items(intIdx).IndexOf(":"))

                    ' 渡された数値と一致した
                    If strValue = strDepth Then
                        intIndex = intIdx
                        Exit For
                    Else
                        intIndex = -1
                    End If
                Else
                    intIndex = -1
                End If
            Next

            ' インデックスの設定
            cboValue1.SelectedIndex = intIndex

        End Set
    End Property

    ''' <summary>
    ''' コンボボックスインデックスの取得
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsComboSelectedIndex(ByVal intIdx As Integer) As Integer
        Get

            ' コンボボックスインデックスの返却
            Return mcboValue(intIdx).SelectedIndex

        End Get
        Set(ByVal intValue As Integer)

            ' コンボボックスインデックスの設定
            mcboValue(intIdx).SelectedIndex = intValue

        End Set
    End Property

    ''' <summary>
    ''' コンボボックスインデックスの取得
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsComboSelectedIndex() As Integer
        Get

            ' コンボボックスインデックスの返却
            Return cboValue1.SelectedIndex

        End Get
        Set(ByVal Value As Integer)

            ' コンボボックスインデックスの設定
            cboValue1.SelectedIndex = Value

        End Set
    End Property

    ''' <summary>
    ''' 数値表示のためのプロパティの取得および設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsNumericValue() As Decimal
        Get

            '値を返却する。
            Return nudValue.Value

        End Get
        Set(ByVal decValue As Decimal)

            ' The current limits are saved first, because they are widened to ±99999 below so that
            ' assigning decValue does not throw for a value outside them. Reapplying the saved
            ' limits through LimitParam then clamps the value back. Example: limits 0 to 10 and
            ' decValue 25 set Value to 25, then Maximum 10 pulls it to 10, and with LimitMessage 1
            ' the upper-limit message appears. Values beyond ±99999 still throw.
            Dim udtLimit As SystemDef.SystemDefWrap.cSystemDef.LIMIT_PARAM
            udtLimit = LimitParam

            ' 値の設定
            nudValue.Maximum = 99999
            nudValue.Minimum = -99999
            ' Each change of Value raises ValueChanged and so OnNumericValueChanged, so a clamped
            ' assignment can report twice: first the given value, then the bound.
            nudValue.Value = decValue

            ' 範囲設定
            LimitParam = udtLimit

        End Set
    End Property

    ''' <summary>
    ''' 値の設定
    ''' </summary>
    ''' <param name="decValue"></param>
    ''' <param name="udtLimit"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetNumericValue(ByVal decValue As Decimal, ByVal udtLimit As SystemDef.SystemDefWrap.cSystemDef.LIMIT_PARAM) As Integer

        ' 値の設定
        nudValue.Maximum = 99999
        ' Same widening as IsNumericValue, but the given limits are then applied directly rather
        ' than through LimitParam, so a value pushed to a bound is clamped without any message.
        ' The function has no Return, so it always yields 0.
        nudValue.Minimum = -99999
        nudValue.Value = decValue

        ' 範囲設定
        nudValue.Maximum = udtLimit.decMax
        ' Maximum is set before Minimum while the minimum is still -99999, so a range such as 5 to
        ' 10 never passes through a state where Minimum exceeds Maximum.
        nudValue.Minimum = udtLimit.decMin
        nudValue.Increment = udtLimit.decIncriment
        ' DecimalPlaces only changes how many decimals the box shows; Increment sets the step of
        ' the arrow keys and buttons.
        nudValue.DecimalPlaces = udtLimit.intDecimalPlaces

    End Function

    ''' <summary>
    ''' 数字制限範囲外メッセージ表示フラグの取得および設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LimitMessage() As Integer
        Get
            ' 1 turns on the LimitParam setter's message for values moved by new limits; any other
            ' value keeps it silent.
            Return mintLimitMessage
        End Get
        Set(ByVal Value As Integer)
            mintLimitMessage = Value
        End Set
    End Property

    '
    ' ラベル/テキスト
    ' 

    ''' <summary>
    ''' ラベルの表示文字列を返す。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsLabelValue() As String
        Get
            Return lblValue.Text
        End Get
        Set(ByVal Value As String)
            lblValue.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' テキストボックスの表示文字列を返す。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsTextValue() As String
        Get
            Return txtValue.Text
        End Get
        Set(ByVal Value As String)
            txtValue.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' テキストの入力最大文字数
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TextLength() As Integer
        Get
            Return txtValue.MaxLength
        End Get
        Set(ByVal Value As Integer)
            ' MaxLength limits what the user types; text assigned through IsTextValue is not cut.
            txtValue.MaxLength = Value
        End Set
    End Property

    ''' <summary>
    ''' 選択チェックボックスの状態を返す。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsSelectChecked() As Boolean
        Get
            Return chkSelect.Checked
        End Get
        Set(ByVal Value As Boolean)
            ' A change of Checked runs chkSelect_CheckedChanged, which recolours the box and
            ' raises OnSelectCheckedChanged.
            chkSelect.Checked = Value
        End Set
    End Property

    ''' <summary>
    ''' ブラインドチェックボックスの状態を返す。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsBlindChecked() As Boolean
        Get
            Return chkBlind.Checked
        End Get
        Set(ByVal Value As Boolean)
            ' A change here runs chkBlind_CheckedChanged, which switches the caption and raises
            ' OnBlindCheckedChanged.
            chkBlind.Checked = Value
        End Set
    End Property

    ''' <summary>
    ''' 数値表示のためのプロパティを返す。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NumericInfo() As NumericUpDown
        Get
            ' Hands out the live NumericUpDown, so limits or values changed through it skip the
            ' messages of LimitParam and IsNumericValue.
            Return Me.nudValue
        End Get
        Set(ByVal Value As NumericUpDown)
            ' Replaces the box that every numeric member of this control reads and writes.
            nudValue = Value
        End Set
    End Property

    ''' <summary>
    ''' 数値制限
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LimitParam() As SystemDef.SystemDefWrap.cSystemDef.LIMIT_PARAM
        Get

            ' Reads the four limit fields back from the box, so the structure reflects the box's
            ' current settings, including any made through NumericInfo.
            Dim udtLimit As SystemDef.SystemDefWrap.cSystemDef.LIMIT_PARAM

            ' 数値制限の取得
            udtLimit.decMax = nudValue.Maximum
            udtLimit.decMin = nudValue.Minimum
            udtLimit.decIncriment = nudValue.Increment
            udtLimit.intDecimalPlaces = nudValue.DecimalPlaces

            ' 戻り値の設定
            Return udtLimit

        End Get
        Set(ByVal Value As SystemDef.SystemDefWrap.cSystemDef.LIMIT_PARAM)

            'NumericUpDownの保持値を取り出す
            Dim value_pre As Decimal
            ' The value is captured before the limits change so that a message is shown only when
            ' the new limits actually moved it.
            value_pre = nudValue.Value

            ' 数値制限の設定
            nudValue.Maximum = Value.decMax
            ' Setting Maximum or Minimum pulls Value inside the new range, which is what can make
            ' it differ from value_pre.
            nudValue.Minimum = Value.decMin
            nudValue.Increment = Value.decIncriment
            nudValue.DecimalPlaces = Value.intDecimalPlaces

            ' Messages appear only when LimitMessage is 1 and the limits moved the value. Example:
            ' value 50 and new limits 0 to 20 give Value 20, which equals Maximum, so the
            ' upper-limit message is shown.
            If mintLimitMessage = 1 And nudValue.Value <> value_pre Then
                ' Debug.WriteLine writes only in builds with DEBUG defined.
                Debug.WriteLine(chkSelect.Text & " : Val=" & CStr(nudValue.Value) & _
                    " / Min=" & CStr(nudValue.Minimum) & " / Max=" & CStr(nudValue.Maximum))
                ' A moved value sits on the bound it was pushed to, so comparing with Minimum
                ' first and then Maximum tells which limit was crossed.
                If nudValue.Minimum = nudValue.Value Then
                    Dim strMsg As String, strTitle As String
                    If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.Japanese_Language Then
                        strMsg = chkSelect.Text + "の範囲が下限" + nudValue.Minimum.ToString + "を超えました。"
                        strTitle = "編集"
                    Else
                        strMsg = "The range exceed the lower limit." + chkSelect.Text + "=" + nudValue.Minimum.ToString
                        strTitle = "Edit"
                    End If
                    MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf nudValue.Maximum = nudValue.Value Then
                    Dim strMsg As String, strTitle As String
                    If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.Japanese_Language Then
                        strMsg = chkSelect.Text + "の範囲が上限" + nudValue.Maximum.ToString + "を超えました。"
                        strTitle = "編集"
                    Else
                        strMsg = "The range exceed the upper limit." + chkSelect.Text + "=" + nudValue.Maximum.ToString
                        strTitle = "Edit"
                    End If
                    MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Value値が存在する時のEnabled設定を行う。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SetValueEnabled() As Boolean
        Get
            ' The getter reports only the numeric box. The setter enables or disables the numeric
            ' box and all four combos together, but not the text box.
            Return nudValue.Enabled
        End Get
        Set(ByVal Value As Boolean)

            ' Value値のEnabled設定
            nudValue.Enabled = Value

            ' コンボボックスの値用くり返し変数
            Dim intIdx As Integer

            For intIdx = 0 To mcboValue.Length - 1
                ' コンボボックスのEnabled設定
                mcboValue(intIdx).Enabled = Value
            Next

        End Set
    End Property

    ''' <summary>
    ''' 単位
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsUnit() As String
        Get

            ' 単位を返す
            Return lblUnit.Text

        End Get
        Set(ByVal Value As String)

            ' 単位の設定
            lblUnit.Text = Value

        End Set
    End Property

    ''' <summary>
    ''' 単位文字列配列の取得および設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsUnits() As String()
        Get

            ' 単位文字列配列の返却
            Dim ret() As String = New String(mlblUnit.Length - 1) {}
            ' Always returns four texts, one per combo slot's unit label, whether or not the
            ' labels are shown.
            Dim intIdx As Integer

            For intIdx = 0 To ret.Length - 1
                ' 順次、設定する。
                ret(intIdx) = mlblUnit(intIdx).Text
            Next

            Return ret

        End Get
        Set(ByVal Value() As String)

            Dim intIdx As Integer

            ' Writes as many labels as Value has, in slot order. Fewer than four leave the rest
            ' unchanged, and more than four run past the label array.
            For intIdx = 0 To Value.Length - 1
                ' 順次、設定する。
                mlblUnit(intIdx).Text = Value(intIdx)
            Next

        End Set
    End Property

    ''' <summary>
    ''' ブラインドチェックボックスの表示位置
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property BlindVisible() As Boolean
        Get
            Return chkBlind.Visible
        End Get
        Set(ByVal Value As Boolean)
            ' Hiding the blind box does not move anything; SetContorlLocation still places it and
            ' uses its X as the right limit of the value editor.
            chkBlind.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' 選択チェックボックスの表示位置
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SelectVisible() As Boolean
        Get
            Return chkSelect.Visible
        End Get
        Set(ByVal Value As Boolean)
            chkSelect.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' ヘルプの表示設定および取得
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property HelpVisible() As Boolean
        Get
            Return btnHelp.Visible
        End Get
        Set(ByVal Value As Boolean)
            ' The width drops to 0 when hidden so that SetContorlLocation, which measures from
            ' Me.Width minus btnHelp.Width, moves the blind box to the right edge. The shown width
            ' is HELP_WIDTH. The new layout applies at the next Load or Resize.
            btnHelp.Visible = Value
            If Value Then
                btnHelp.Width = HELP_WIDTH
            Else
                btnHelp.Width = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' チェックボックスの使用不能
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SelectEnabled() As Boolean
        Get
            Return chkSelect.Enabled
        End Get
        Set(ByVal Value As Boolean)
            chkSelect.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' コントロールの表示設定（非表示時は全ての値を初期化する。）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ControlVisible() As Boolean
        Get
            Return mblnControlVisible
        End Get
        Set(ByVal Value As Boolean)

            ' コントロールの表示設定（非表示時は全ての値を初期化する。）
            mblnControlVisible = Value

        End Set
    End Property

    ''' <summary>
    ''' 送信状況の取得および設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SendStatus() As SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS
        Get

            ' コントロールの色を返す。
            Dim clrBack As Color = chkSelect.BackColor
            ' The status is kept only as the select box's back colour. Red reads as Login_NG, lime
            ' as Send_OK, and any other colour, including the yellow and system colour the check
            ' handler paints, as Send_NG.
            If clrBack = Color.Red Then
                Return SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.Login_NG
            ElseIf clrBack = Color.Lime Then
                Return SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.Send_OK
            Else
                Return SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.Send_NG
            End If
        End Get
        Set(ByVal value As SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS)

            ' 送信ステータスの設定
            Select Case value
                Case SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.Login_NG
                    chkSelect.BackColor = Color.Red
                Case SystemDef.SystemDefWrap.cSystemDef.SEND_STATUS.Send_OK
                    chkSelect.BackColor = Color.Lime
                Case Else
                    ' Any other status restores the colour for the current check state, matching
                    ' chkSelect_CheckedChanged. A later check change repaints the box, after which
                    ' the getter reports Send_NG.
                    If chkSelect.Checked = True Then
                        chkSelect.BackColor = Color.Yellow
                    Else
                        chkSelect.BackColor = SystemColors.Control
                    End If
            End Select

        End Set
    End Property

    ''' <summary>
    ''' OS言語設定の取得および設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OsLanguage() As SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE
        Get
            Return mintOsLanguage
        End Get
        Set(ByVal Value As SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE)
            ' The language is stored for the messages shown elsewhere, and the blind and help
            ' buttons are relabelled at once.
            mintOsLanguage = Value

            If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.Japanese_Language Then
                ' These are the unchecked captions; chkBlind_CheckedChanged switches them when the
                ' box is toggled.
                chkBlind.Text = "表示"
                btnHelp.Text = "ヘルプ"
            Else
                chkBlind.Text = "B_on"
                btnHelp.Text = "Help"
            End If

        End Set
    End Property

#End Region

#Region "チェックボックス処理"

    ''' <summary>
    ''' ブラインドチェックボックスの状態が変更されたら発生する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkBlind_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBlind.CheckedChanged

        ' キャストしてダウンキャストする。
        Dim chkBox As CheckBox = CType(sender, CheckBox)

        ' チェックされたか。
        If chkBox.Checked = True Then
            ' The caption shows the action the next click would take, in the language stored at
            ' the time of the change.
            If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.Japanese_Language Then
                chkBox.Text = "非表示"
            Else
                chkBox.Text = "B_off"
            End If
        Else
            If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.Japanese_Language Then
                chkBox.Text = "表示"
            Else
                chkBox.Text = "B_on"
            End If
        End If

        ' イベントを発生する。
        RaiseEvent OnBlindCheckedChanged(Me, e)

    End Sub

    ''' <summary>
    ''' 選択チェックボックスの状態が変更されたら発生する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelect.CheckedChanged

        ' キャストしてダウンキャストする。
        Dim chkBox As CheckBox = CType(sender, CheckBox)

        ' チェックされたか。
        If chkBox.Checked = True Then
            ' Yellow marks a checked row; SendStatus reads this colour back, so it reports Send_NG
            ' for a checked or unchecked box.
            chkBox.BackColor = Color.Yellow
        Else
            chkBox.BackColor = SystemColors.Control
        End If

        ' イベントを発生する。
        RaiseEvent OnSelectCheckedChanged(Me, e)

    End Sub

#End Region


#Region "ユーザーコントロール処理"

    ''' <summary>
    ''' フォームロード(コントロール情報の初期設定)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub uEditIfControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Lays out the row once the control is loaded, after callers have set ItemType, ComboCount
        ' and ComboPosition.
        Call SetContorlLocation()

    End Sub

    ''' <summary>
    ''' 各コントロールの座標を設定する。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetContorlLocation()

        ' Lays out the row from left to right around three anchors: the select box's current X,
        ' the right edge of the control and the blind box. Everything is recomputed from Me.Width
        ' and Me.Height, so repeated calls give the same result.
        Dim ptLoc As Point

        ' コントロールの高さを取得
        Dim intH As Integer = Me.Height

        ' タイトルラベルの配置
        If mintComboPosition = 0 Then
            ' In the side-by-side layout all controls are centred on the full height. In the
            ' stacked layout they are centred on the select box's own height, so they line up with
            ' the first combo row at the top.
            lblTitle.TextAlign = ContentAlignment.MiddleLeft
        Else
            intH = chkSelect.Height
            lblTitle.TextAlign = ContentAlignment.TopLeft
        End If
        ' The title always spans the full height, so its alignment decides where the text sits.
        lblTitle.Height = Me.Height
        ptLoc.X = 0
        ptLoc.Y = 0
        lblTitle.Location = ptLoc
        ' The title ends where the select box starts, as LocationButtion also arranges.
        lblTitle.Width = chkSelect.Location.X

        ' 選択ボタンの配置
        ptLoc.X = lblTitle.Width
        ' Integer halving centres each control, e.g. height 30 and a box 17 high give 15 - 8 = 7.
        ptLoc.Y = intH \ 2 - chkSelect.Height \ 2
        chkSelect.Location = ptLoc

        ' ヘルプボタンの配置
        ptLoc.X = Me.Width - btnHelp.Width
        ptLoc.Y = intH \ 2 - btnHelp.Height \ 2
        btnHelp.Location = ptLoc

        ' ブラインドボタンの配置
        ptLoc.X = ptLoc.X - (OFFSET_X + chkBlind.Width)
        ptLoc.Y = intH \ 2 - chkBlind.Height \ 2
        chkBlind.Location = ptLoc

        ' 制御コントロールの設定
        Select Case mintItemType
            ' The numeric box starts OFFSET_X right of the select box and leaves room for lblUnit
            ' and a gap before the blind box. Example: select X 120 and width 80 give X 210. With
            ' blind X 376 and unit width 30, the width is 376 - 210 - 30 - 10 = 126, and the unit
            ' goes at X 336.
            Case 0
                ' 数値テキストボックス
                ptLoc.X = chkSelect.Location.X + chkSelect.Width + OFFSET_X
                ptLoc.Y = intH \ 2 - nudValue.Height \ 2
                nudValue.Width = chkBlind.Location.X - ptLoc.X - lblUnit.Width - OFFSET_X
                nudValue.Location = ptLoc

                ' 単位の設定
                ptLoc.X = ptLoc.X + nudValue.Width
                ptLoc.Y = intH \ 2 - lblUnit.Height \ 2
                lblUnit.Location = ptLoc
                lblUnit.Visible = True
            ' Combos get their own layout and unit labels, so the shared lblUnit is hidden.
            Case 1
                ' コンボボックス
                Call SetComboLocation()

                ' 単位のは非表示である
                lblUnit.Visible = False
            ' Same geometry as the numeric case, for the read-only label.
            Case 2
                ' ラベル
                ptLoc.X = chkSelect.Location.X + chkSelect.Width + OFFSET_X
                ptLoc.Y = intH \ 2 - lblValue.Height \ 2
                lblValue.Width = chkBlind.Location.X - ptLoc.X - lblUnit.Width - OFFSET_X
                lblValue.Location = ptLoc

                ' 単位の配置
                ptLoc.X = ptLoc.X + lblValue.Width
                ptLoc.Y = intH \ 2 - lblUnit.Height \ 2
                lblUnit.Location = ptLoc
                lblUnit.Visible = True
            ' Same geometry again for the text box; its vertical centre is taken from lblValue's
            ' height.
            Case 3
                ' テキストボックス
                ptLoc.X = chkSelect.Location.X + chkSelect.Width + OFFSET_X
                ptLoc.Y = intH \ 2 - lblValue.Height \ 2
                txtValue.Width = chkBlind.Location.X - ptLoc.X - lblUnit.Width - OFFSET_X
                txtValue.Location = ptLoc

                ' 単位の配置
                ptLoc.X = ptLoc.X + txtValue.Width
                ptLoc.Y = intH \ 2 - lblUnit.Height \ 2
                lblUnit.Location = ptLoc
                lblUnit.Visible = True
            ' Unknown types hide the numeric box, every combo and lblUnit.
            Case Else
                ' デフォルト
                nudValue.Visible = False

                ' コンボボックスの値用くり返し変数
                Dim intIdx As Integer

                For intIdx = 0 To mcboValue.Length - 1
                    ' コンボボックスの設定
                    mcboValue(intIdx).Visible = False
                Next

                ' 単位の配置
                lblUnit.Visible = False
        End Select

    End Sub

    ''' <summary>
    ''' マウスポインターがコントロール上に移動し、一定時間それがそのままの状態にあると発生する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub uEditIfControl_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseHover

        ' イベントを発生する
        RaiseEvent OnUserMouseHover(sender, e)

    End Sub

    ''' <summary>
    ''' コントロールのサイズが変化した場合に発生する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub uEditIfControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Any size change recomputes the layout, which is also how changes made after loading get
        ' applied.
        Call SetContorlLocation()

    End Sub

    ''' <summary>
    ''' ヘッダサイズの変更に伴いNumericUpDownの大きさを設定する。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lblUnit_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblUnit.Resize

        ' コントロールの高さを取得
        Dim intH As Integer = Me.Height

        ' NumericUpDown
        Dim ptLoc As Point

        ' Location.X
        ptLoc.X = chkSelect.Location.X + chkSelect.Width + OFFSET_X

        ' Location.Y
        ptLoc.Y = intH \ 2 - nudValue.Height \ 2

        ' NumericUpDownのサイズを設定する。
        nudValue.Width = chkBlind.Location.X - ptLoc.X - lblUnit.Width - OFFSET_X

        ' NumericUpDownの座標を設定する。
        nudValue.Location = ptLoc

        ' LabelのValueのサイズを設定する。
        lblValue.Width = chkBlind.Location.X - ptLoc.X - lblUnit.Width - OFFSET_X

        ' LabelのValueの座標を設定する。
        lblValue.Location = ptLoc

        ' Location.X
        ptLoc.X = ptLoc.X + nudValue.Width

        ' Location.Y
        ptLoc.Y = intH \ 2 - lblUnit.Height \ 2

        ' 単位の座標を設定する。
        lblUnit.Location = ptLoc
        ' A resize of lblUnit, such as after its text changes, re-fits nudValue and lblValue to
        ' the room left before the unit and moves the unit to just after nudValue. The unit is
        ' then shown whatever the item type, and txtValue is not re-fitted here.
        lblUnit.Visible = True

    End Sub

    ''' <summary>
    ''' コンボボックスの座標を設定する。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetComboLocation()

        '定数(コンボボックスの幅、オフセット)  12/23
        Dim intComboBoxWidth As Integer

        ' Shows the first mintComboCount combos and hides the rest. The count must be 1 to 4,
        ' because 0 divides by zero and more than four runs past the combo array.
        Dim comboPos As Point
        Dim intIdx As Integer
        Dim intH As Integer = Me.Height

        ' コンボボックス非表示
        For intIdx = 0 To mcboValue.Length - 1
            ' Hiding all four first means that lowering ComboCount removes the extra combos from
            ' view.
            mcboValue(intIdx).Visible = False
        Next

        ' コンボボックスの基準となるポイントを取得します。
        comboPos.X = chkSelect.Location.X + chkSelect.Width + OFFSET_X

        ' コンボボックスのサイズを算出します。
        intComboBoxWidth = (chkBlind.Location.X - comboPos.X - OFFSET_X) \ mintComboCount

        ' 戻り処理
        comboPos.X = comboPos.X - intComboBoxWidth

        ' 位置指定とサイズ設定
        If mintComboPosition = 0 Then
            ' Side by side, the free width from OFFSET_X right of the select box to OFFSET_X left
            ' of the blind box is split evenly. X starts one width to the left so the loop's first
            ' step lands on the start. Example: start 210 and blind X 376 with two combos give
            ' width (376 - 210 - 10) \ 2 = 78, so the combos sit at 210 and 288.
            comboPos.X = chkSelect.Location.X + chkSelect.Width + OFFSET_X

            intComboBoxWidth = (chkBlind.Location.X - comboPos.X - OFFSET_X) \ mintComboCount

            comboPos.X = comboPos.X - intComboBoxWidth

            For intIdx = 0 To mintComboCount - 1
                ' コンボボックスの幅を設定する。12/23
                mcboValue(intIdx).Width = intComboBoxWidth
                comboPos.X = comboPos.X + intComboBoxWidth
                ' Each combo is centred on the full control height.
                comboPos.Y = intH \ 2 - mcboValue(intIdx).Height \ 2
                mcboValue(intIdx).Location = comboPos
                mcboValue(intIdx).Visible = True
            Next
        Else
            ' コンボボックスの座標設定    
            comboPos.X = chkSelect.Location.X + chkSelect.Width + OFFSET_X
            ' コンボボックスのY座標は0にする。
            comboPos.Y = 0

            ' コンボボックスのサイズを算出します。
            intComboBoxWidth = (chkBlind.Location.X - comboPos.X - OFFSET_X)

            ' コンボボックスのサイズを設定する。
            For intIdx = 0 To mintComboCount - 1
                '単位とコンボボックスのサイズを引いている・・・
                mcboValue(intIdx).Width = intComboBoxWidth - mlblUnit(intIdx).Width
                ' コンボボックスのY座標を設定する。
                comboPos.Y = mcboValue(intIdx).Height * intIdx * 1.5
                ' Stacked, each combo goes 1.5 of its own height lower per slot, and the Double
                ' result is rounded to Integer on assignment. Example: height 21 gives Y 0, 31.5
                ' rounded to 32, 63, and 94.5 rounded to 94. Each combo's width is the full free
                ' width less its own unit label's width.
                mcboValue(intIdx).Location = comboPos
                ' The unit labels are then placed right after their combos and centred on them;
                ' the / division gives a Double that is rounded when stored in the Point.
                mcboValue(intIdx).Visible = True

                ' 単位の表示
                mlblUnit(intIdx).Visible = True
            Next

            ' 単位の座標を再設定
            For intIdx = 0 To mintComboCount - 1

                ' 単位のX座標
                comboPos.X = mcboValue(intIdx).Location.X + mcboValue(intIdx).Width

                ' 単位のY座標
                comboPos.Y = mcboValue(intIdx).Location.Y + mcboValue(intIdx).Height / 2 - mlblUnit(intIdx).Height / 2

                ' 単位の座標を設定する。
                mlblUnit(intIdx).Location = comboPos

                ' 単位を表示する。
                mlblUnit(intIdx).Visible = True

            Next
        End If

    End Sub

#End Region


#Region "コンボボックス処理"

    ''' <summary>
    ''' コンボイベントのSelectedIndexChanged
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mcboValue_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' 変数定義
        Dim cboContorl As ComboBox
        ' Reports which slot changed by reading the single character after the last "e" in the
        ' combo's name; e.g. "cboValue3" gives 3 - 1 = 2. So the combo names must end in one digit
        ' that matches the slot order set in InitControl. The event carries the user control as
        ' sender and the new SelectedIndex, which is -1 when the selection is cleared.
        Dim intIndex As Integer
        Dim intCboIndex As Integer
        Dim strName As String

        ' コントロールの取得
        cboContorl = DirectCast(sender, ComboBox)

        ' SelectedIndexの取得
        intIndex = cboContorl.SelectedIndex

        ' Nameの取得
        strName = cboContorl.Name

        ' トークンの取得
        intCboIndex = CInt(strName.Substring(strName.LastIndexOf("e") + 1, 1)) - 1

        ' 外部にイベントを投げる
        RaiseEvent OnComboSelectedIndexChanged(Me, e, intCboIndex, intIndex)

    End Sub

#End Region


#Region "ヒストグラムコントロール処理"

    ''' <summary>
    ''' ヒストグラムのkeyDownイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub nudValue_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nudValue.KeyDown

        ' On Enter the typed text is checked against the limits before the box commits it.
        ' mintMsgFlg records that a message was shown, so the LostFocus handler does not show it
        ' again.
        Dim intVal As Decimal
        Dim nudControl As NumericUpDown
        Dim strMsg As String
        Dim strTitle As String

        '
        ' ヒストグラムにフォーカスがある際に、リターンが押されたらタブフォーカスを移す。
        '  15.Aug-06追加
        If e.KeyCode = Keys.Enter Then

            ' コントロールの取得
            nudControl = CType(sender, NumericUpDown)

            ' 数値の場合はコントロールの数値を転記する。　Dec-18-06追加
            If IsNumeric(nudControl.Text) = False Then
                ' Text that is not numeric is replaced by the current Value before the Decimal
                ' conversion below, so the conversion works on a number.
                nudControl.Text = nudControl.Value
            End If

            ' 数値の取得
            intVal = nudControl.Text

            ' The strings start empty; each limit check fills them, and only an out-of-range value
            ' shows them. Example: Maximum 100 and typed 150 give the upper-limit message.
            strMsg = String.Empty
            strTitle = String.Empty

            ' 最大値
            If intVal > nudControl.Maximum Then

                If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.Japanese_Language Then
                    strTitle = "入力確認"
                    strMsg = Me.CaptionButton + "の範囲が上限" + nudControl.Maximum.ToString + "を超えました。"
                Else
                    strTitle = "Check Input"
                    ' The English text takes the caption from chkSelect.Text and the limit from
                    ' nudValue, while the Japanese text takes both from the sending box; since
                    ' this handler serves nudValue, both name the same box.
                    strMsg = "The range of the " + chkSelect.Text + " had exceeded the upper " + nudValue.Maximum.ToString + " limit."
                End If

            End If

            ' 最小値
            If intVal < nudControl.Minimum Then

                If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.Japanese_Language Then
                    strTitle = "入力確認"
                    strMsg = Me.CaptionButton + "の範囲が下限" + nudControl.Minimum.ToString + "を超えました。"
                Else
                    strTitle = "Check Input"
                    strMsg = "The range of the " + chkSelect.Text + " had exceeded the lower " + nudValue.Minimum.ToString + " limit."
                End If

            End If

            ' 範囲外
            If intVal > nudControl.Maximum OrElse intVal < nudControl.Minimum Then

                ' 表示要求済
                mintMsgFlg = 1

                ' メッセージの表示
                MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

            '位相ノイズプロファイルの強制固定 2008.10.22
            If nudControl.Increment = 100 Then

                ' A box whose Increment is 100 only takes 0 or 100: values below 50 snap to 0 and
                ' the rest to 100, e.g. 49 gives 0 and 50 gives 100.
                If nudControl.Value < 50 Then
                    nudControl.Value = 0
                Else
                    nudControl.Value = 100
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' フォーカスが失われた際に発生する。(Enterが押されたときには発生しない)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub nudValue_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudValue.LostFocus

        ' Runs the same range check as the Enter handler when the box loses focus. It shows the
        ' message only if Enter has not already shown it, then resets the flag for the next edit.
        Dim intVal As Decimal
        Dim nudControl As NumericUpDown
        Dim strMsg As String
        Dim strTitle As String

        ' コントロールの取得
        nudControl = CType(sender, NumericUpDown)

        ' 数値の場合はコントロールの数値を転記する。　Dec-18-06追加
        If IsNumeric(nudControl.Text) = False Then
            nudControl.Text = nudControl.Value
        End If

        ' 数値の取得
        intVal = nudControl.Text

        strMsg = String.Empty
        strTitle = String.Empty

        ' 最大値
        If intVal > nudControl.Maximum Then

            If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.Japanese_Language Then
                strTitle = "入力確認"
                strMsg = Me.CaptionButton + "の範囲が上限" + nudControl.Maximum.ToString + "を超えました。"
            Else
                strTitle = "Check Input"
                strMsg = "The range of the " + chkSelect.Text + " had exceeded the upper " + nudValue.Maximum.ToString + " limit."
            End If

        End If

        ' 最小値
        If intVal < nudControl.Minimum Then

            If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.Japanese_Language Then
                strTitle = "入力確認"
                strMsg = Me.CaptionButton + "の範囲が下限" + nudControl.Minimum.ToString + "を超えました。"
            Else
                strTitle = "Check Input"
                strMsg = "The range of the " + chkSelect.Text + " had exceeded the lower " + nudValue.Minimum.ToString + " limit."
            End If

        End If

        ' 範囲外
        If (intVal > nudControl.Maximum OrElse intVal < nudControl.Minimum) AndAlso mintMsgFlg = 0 Then

            ' メッセージの表示
            MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        ' メッセージ表示済フラグをリセットする。
        mintMsgFlg = 0

        ' Under Mono the box does not take a number typed with one key over a value the code had
        ' set when it loses focus (only Enter takes it), so it is taken here, held to the limits.
        nudControl.Value = Math.Min(Math.Max(intVal, nudControl.Minimum), nudControl.Maximum)

        '位相ノイズプロファイルの強制固定 2008.10.22
        If nudControl.Increment = 100 Then

            ' The same 0-or-100 snap as on Enter, applied after the clamp to the limits.
            If nudControl.Value < 50 Then
                nudControl.Value = 0
            Else
                nudControl.Value = 100
            End If
        End If

    End Sub

    ''' <summary>
    ''' ヒストグラムのValueChanged
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub nudValue_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudValue.ValueChanged

        '==================================
        ' 17.Aug-06 Mod start
        ' イベントログ保存は（ControlComponentで実行する。）
        '==================================
        ' 数値表示が変更されたら発生する
        Dim ctlNud As NumericUpDown
        ' Forwards every change of Value, including those made by code such as clamps from new
        ' limits, with the user control as sender.
        ctlNud = CType(sender, NumericUpDown)

        ' イベントの発動
        RaiseEvent OnNumericValueChanged(Me, e, ctlNud.Value)

    End Sub

#End Region


#Region "ボタン処理"

    ''' <summary>
    ''' ヘルプボタンのクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        '　イベントの発動
        RaiseEvent OnHelpButtonClicked(Me, e)

    End Sub

#End Region


#Region "ラベル処理"

    ''' <summary>
    ''' タイトル上でのマウスホバーイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lblTitle_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTitle.MouseHover

        ' イベントを発生する
        RaiseEvent OnUserMouseHover(sender, e)

    End Sub

#End Region

#Region "メソッド設定"

    ''' <summary>
    ''' コンボボックスのアイテムをクリアする。
    ''' </summary>
    ''' <remarks></remarks>
    Sub ClearComboItems()

        ' メソッド名完全一致(文字列の代替メソッドであるため)

        ' アイテム要素配列のクリア
        cboValue1.Items.Clear()

    End Sub

    ''' <summary>
    ''' コンボボックスのアイテムをクリアする。
    ''' </summary>
    ''' <remarks></remarks>
    Sub ClearComboItems(ByVal intIndex As Integer)

        ' メソッド名完全一致(文字列の代替メソッドであるため)

        ' アイテム要素配列のクリア
        mcboValue(intIndex).Items.Clear()

    End Sub

    ''' <summary>
    ''' コンボボックスの選択リストに項目を追加する
    ''' </summary>
    ''' <param name="strItem"></param>
    ''' <remarks></remarks>
    Sub AddComboItems(ByVal strItem As String)

        ' アイテムの追加
        cboValue1.Items.Add(strItem)

    End Sub

    ''' <summary>
    ''' コンボボックスの選択リストに項目を追加する
    ''' </summary>
    ''' <param name="strItem"></param>
    ''' <remarks></remarks>
    Sub AddComboItems(ByVal intIndex As Integer, ByVal strItem As String)

        ' アイテムの追加
        mcboValue(intIndex).Items.Add(strItem)

    End Sub

    ''' <summary>
    ''' コンボボックスの使用不能設定
    ''' </summary>
    ''' <param name="intIndex"></param>
    ''' <param name="blnVal"></param>
    ''' <remarks></remarks>
    Sub SetComboEnabled(ByVal intIndex As Integer, ByVal blnVal As Boolean)

        ' コンボボックスの使用不能設定
        mcboValue(intIndex).Enabled = blnVal

    End Sub

    ''' <summary>
    ''' コンボボックスのインデックス設定
    ''' </summary>
    ''' <param name="intIndex"></param>
    ''' <param name="intIndexItem"></param>
    ''' <remarks></remarks>
    Sub SetComboItemsIndex(ByVal intIndex As Integer, ByVal intIndexItem As Integer)

        ' インデックスの設定
        mcboValue(intIndex).SelectedIndex = intIndexItem

    End Sub

    ''' <summary>
    ''' 数値制限のクリア
    ''' </summary>
    ''' <remarks></remarks>
    Sub ClearNumericLimit()

        ' Maximum
        nudValue.Maximum = 99999

        ' Minimum
        nudValue.Minimum = -99999

        ' DecimalPlaces
        nudValue.DecimalPlaces = 0

        ' Increment
        nudValue.Increment = 1

    End Sub

#End Region

    ''' <summary>
    ''' KeyDownイベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>半角数字のみ受付け、それ以外の文字が入力された時の処理</remarks>
    Private Sub txtValue_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtValue.KeyDown

        'ユーザ定義ダイアログメッセージ
        Dim strMsg As String
        'ユーザ定義ダイアログタイトル
        Dim strTitle As String
        'TEXTボックスバッファ
        Dim strInputTxt As String = CType(sender, TextBox).Text

        ' Digit keys from the main row and the number pad pass without action, as do the listed
        ' editing and navigation keys. Any other key shows an English-only message and puts back
        ' the text read at the start of this handler.
        Select Case e.KeyCode
            '0から9まで、テンキーの左からはなれて0～9
            Case Keys.D0, Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8, Keys.D9, _
                 Keys.NumPad0, Keys.NumPad1, Keys.NumPad2, Keys.NumPad3, Keys.NumPad4, Keys.NumPad5, Keys.NumPad6, Keys.NumPad7, Keys.NumPad8, Keys.NumPad9

            Case Keys.Insert, Keys.Delete, Keys.Back, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown, Keys.NumLock, _
                 Keys.Back, Keys.Escape, Keys.ShiftKey, Keys.Tab, Keys.CapsLock, Keys.ControlKey, Keys.Menu, Keys.Down, _
                 Keys.Up, Keys.Left, Keys.Right, Keys.Enter

            ' Selecting all after restoring the text makes the next key typed replace the whole
            ' entry.
            Case Else
                'ダイアログに表示するメッセージ
                strMsg = "The password must use only the numerical value. "
                'ダイアログのタイトル
                strTitle = "Password Setting"
                'ダイアログ表示開始
                MessageBox.Show( _
                                strMsg, _
                                strTitle, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                'ダイアログ表示終了
                'バッファの復元
                CType(sender, TextBox).Text = strInputTxt
                'カーソル位置指定
                CType(sender, TextBox).SelectAll()

        End Select

    End Sub
End Class
