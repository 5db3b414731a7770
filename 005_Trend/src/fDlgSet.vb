''' <summary>
''' Trend settings dialog (opened modally by fWndTrend.mnuOptSet_Click). It edits
''' mTrendMemo.gTrendSetting: per AI channel the item, address, axis side and colour (the title
''' follows the item); per DO channel the item, address, colour and name; the sampling period,
''' monitor address, both Y axes (equal min and max = auto) with their titles, and the back colours.
''' Limits are mTrendMemo's TREND_ADRMIN/MAX, TREND_AXISMIN/MAX, TREND_MAX_AXISTITLE and
''' TREND_MAX_DONAME. OK writes the settings and sets gTrendInfo.blnClearGraph when a channel's
''' item or address changed (its plotted data no longer fit it); Cancel writes nothing.
''' </summary>
Public Class fDlgSet

#Region " Variables "

    ''' <summary>
    ''' Each array holds one control per AI channel, indexed like gTrendSetting.AISet, so row i of
    ''' the dialog edits AISet(i); the declared bound makes TREND_MAX_AIIDX + 1 rows.
    ''' </summary>
    Private mcboAIItem(TREND_MAX_AIIDX) As ComboBox
    Private mnudAIAdr(TREND_MAX_AIIDX) As NumericUpDown
    Private mcboAIAxis(TREND_MAX_AIIDX) As ComboBox
    Private mbtnAIColor(TREND_MAX_AIIDX) As Button
    ''' <summary>
    ''' The DO arrays follow the same rule, so row i edits DOSet(i).
    ''' </summary>
    Private mcboDOItem(TREND_MAX_DOIDX) As ComboBox
    Private mnudDOAdr(TREND_MAX_DOIDX) As NumericUpDown
    Private mbtnDOColor(TREND_MAX_DOIDX) As Button
    Private mtxtDOTitle(TREND_MAX_DOIDX) As TextBox
    ''' <summary>
    ''' True while Load fills the controls. It keeps mcboDOItem_SelectedIndexChanged from replacing
    ''' stored DO names with default ones.
    ''' </summary>
    Private mblnLoading As Boolean

#End Region

#Region " Constructor "

    ''' <summary>
    ''' The row controls are built in code rather than in the designer, one row per channel. Their
    ''' captions and list items are only added later in Load, once the language is known.
    ''' </summary>
    Public Sub New()
        Dim intY As Integer
        InitializeComponent()
        For i As Integer = 0 To TREND_MAX_AIIDX
            ' Rows sit 26 pixels apart from y = 40, below the header labels at y = 18. For
            ' example, channel 2 is at 40 + 2 * 26 = 92.
            intY = 40 + i * 26
            mAddRowLabel(grpAI, i, intY)
            mcboAIItem(i) = mNewCombo(grpAI, "cboAIItem" & i, 34, intY, 230)
            mnudAIAdr(i) = mNewAddress(grpAI, "nudAIAdr" & i, 270, intY)
            mcboAIAxis(i) = mNewCombo(grpAI, "cboAIAxis" & i, 326, intY, 56)
            ' The colour button sits one pixel higher because it is 23 high, against 21 for the
            ' combos and up-downs.
            mbtnAIColor(i) = mNewColorButton(grpAI, "btnAIColor" & i, 388, intY - 1)
        Next
        For i As Integer = 0 To TREND_MAX_DOIDX
            intY = 40 + i * 26
            mAddRowLabel(grpDO, i, intY)
            mcboDOItem(i) = mNewCombo(grpDO, "cboDOItem" & i, 34, intY, 190)
            mnudDOAdr(i) = mNewAddress(grpDO, "nudDOAdr" & i, 230, intY)
            mbtnDOColor(i) = mNewColorButton(grpDO, "btnDOColor" & i, 286, intY - 1)
            mtxtDOTitle(i) = New TextBox With {.Name = "txtDOTitle" & i, .Location = New Point(322, intY), .Size = New Size(108, 21), .MaxLength = TREND_MAX_DONAME}
            grpDO.Controls.Add(mtxtDOTitle(i))
            ' Only DO item combos get this handler, because only DO rows have an editable name. AI
            ' titles are derived from the item in btnOK_Click.
            AddHandler mcboDOItem(i).SelectedIndexChanged, AddressOf mcboDOItem_SelectedIndexChanged
        Next
        nudMonitorAdr.Minimum = TREND_ADRMIN
        nudMonitorAdr.Maximum = TREND_ADRMAX
        ' The four axis bounds share one range and show one decimal place. Load clamps stored
        ' values into this range before assigning them.
        For Each nud As NumericUpDown In {nudLeftMin, nudLeftMax, nudRightMin, nudRightMax}
            nud.Minimum = TREND_AXISMIN
            nud.Maximum = TREND_AXISMAX
            nud.DecimalPlaces = 1
        Next
        txtLeftTitle.MaxLength = TREND_MAX_AXISTITLE
        txtRightTitle.MaxLength = TREND_MAX_AXISTITLE
        ' With visual styles off, BackColor is actually drawn, so the button face shows the chosen
        ' colour.
        btnAIBack.UseVisualStyleBackColor = False
        btnDOBack.UseVisualStyleBackColor = False
        ' The two back-colour buttons share the channel colour handler. That handler only edits
        ' the clicked button's BackColor, and OK reads it back.
        AddHandler btnAIBack.Click, AddressOf mbtnColor_Click
        AddHandler btnDOBack.Click, AddressOf mbtnColor_Click
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>Japanese or English text, by the language the main program passed in.</summary>
    Private Shared Function mGetLangText(ByVal strJp As String, ByVal strEn As String) As String
        ' Language value 0 selects the Japanese text, and any other value selects the English
        ' text.
        Return If(CInt(gTransToTrend.intOsLanguage) = 0, strJp, strEn)
    End Function

    Private Shared Sub mAddRowLabel(ByVal grp As GroupBox, ByVal i As Integer, ByVal intY As Integer)
        ' Row labels are 1-based, so channel 0 is labelled "1".
        grp.Controls.Add(New Label With {.Text = CStr(i + 1), .Location = New Point(8, intY + 3), .Size = New Size(24, 18)})
    End Sub

    Private Shared Function mNewCombo(ByVal grp As GroupBox, ByVal strName As String, ByVal intX As Integer, ByVal intY As Integer, ByVal intWidth As Integer) As ComboBox
        ' DropDownList allows only listed entries, so SelectedIndex is always an index into the
        ' item table, or -1 when nothing is selected.
        Dim cbo As New ComboBox With {.Name = strName, .Location = New Point(intX, intY), .Size = New Size(intWidth, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
        grp.Controls.Add(cbo)
        Return cbo
    End Function

    Private Shared Function mNewAddress(ByVal grp As GroupBox, ByVal strName As String, ByVal intX As Integer, ByVal intY As Integer) As NumericUpDown
        ' Every address box gets the same TREND_ADRMIN..TREND_ADRMAX range as the monitor address
        ' box.
        Dim nud As New NumericUpDown With {.Name = strName, .Location = New Point(intX, intY), .Size = New Size(50, 21), .Minimum = TREND_ADRMIN, .Maximum = TREND_ADRMAX}
        grp.Controls.Add(nud)
        Return nud
    End Function

    Private Function mNewColorButton(ByVal grp As GroupBox, ByVal strName As String, ByVal intX As Integer, ByVal intY As Integer) As Button
        ' The button's BackColor doubles as the colour value that OK stores in the settings.
        Dim btn As New Button With {.Name = strName, .Location = New Point(intX, intY), .Size = New Size(30, 23), .UseVisualStyleBackColor = False}
        AddHandler btn.Click, AddressOf mbtnColor_Click
        grp.Controls.Add(btn)
        Return btn
    End Function

    Private Sub mAddHeader(ByVal grp As GroupBox, ByVal strText As String, ByVal intX As Integer, ByVal intWidth As Integer)
        grp.Controls.Add(New Label With {.Text = strText, .Location = New Point(intX, 18), .Size = New Size(intWidth, 18)})
    End Sub

    Private Shared Function mClampAxis(ByVal decValue As Decimal) As Decimal
        ' NumericUpDown.Value throws on values outside Minimum..Maximum, so stored axis bounds are
        ' forced into range first. For example, a value above TREND_AXISMAX shows as
        ' TREND_AXISMAX.
        Return Math.Max(TREND_AXISMIN, Math.Min(TREND_AXISMAX, decValue))
    End Function

    ''' <summary>Writes a channel's item, address and colour. A new item or address asks the caller to
    ''' clear the graph; a channel newly given an item is shown (checked).</summary>
    Private Shared Sub mSetChannel(ByRef udtSet As TREND_GRAPH, ByVal cboItem As ComboBox, ByVal nudAdr As NumericUpDown, ByVal btnColor As Button)
        If udtSet.intSelIdx <> cboItem.SelectedIndex Or udtSet.intAdr <> CInt(nudAdr.Value) Then gTrendInfo.blnClearGraph = True
        ' Only the step from item 0 (none) to a real item turns the check on. Changing one real
        ' item for another keeps the user's check state.
        If udtSet.intSelIdx = 0 And cboItem.SelectedIndex > 0 Then udtSet.blnCheck = True
        udtSet.intSelIdx = cboItem.SelectedIndex
        udtSet.intAdr = CInt(nudAdr.Value)
        udtSet.objColor = btnColor.BackColor
    End Sub

#End Region

#Region " Control Event "

    Private Sub fDlgSet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intLang As Integer = CInt(gTransToTrend.intOsLanguage)
        mblnLoading = True
        Text = mGetLangText("トレンド設定", "Trend settings")
        grpAI.Text = "AI"
        grpDO.Text = "DO"
        grpGeneral.Text = mGetLangText("共通", "General")
        mAddHeader(grpAI, mGetLangText("項目", "Item"), 34, 230)
        mAddHeader(grpAI, mGetLangText("アドレス", "Address"), 270, 56)
        mAddHeader(grpAI, mGetLangText("軸", "Axis"), 326, 56)
        mAddHeader(grpAI, mGetLangText("色", "Color"), 388, 40)
        mAddHeader(grpDO, mGetLangText("項目", "Item"), 34, 190)
        mAddHeader(grpDO, mGetLangText("アドレス", "Address"), 230, 56)
        mAddHeader(grpDO, mGetLangText("色", "Color"), 286, 36)
        mAddHeader(grpDO, mGetLangText("名称", "Name"), 322, 108)
        lblCircle.Text = mGetLangText("周期 (秒)", "Period (s)")
        lblMonitorAdr.Text = mGetLangText("モニタアドレス", "Monitor address")
        lblAxisHead.Text = mGetLangText("下限 / 上限 / タイトル（下限＝上限で自動）", "Min / Max / Title (min = max: auto)")
        lblLeft.Text = mGetLangText("左軸", "Left axis")
        lblRight.Text = mGetLangText("右軸", "Right axis")
        lblBack.Text = mGetLangText("背景色", "Back color")
        btnAIBack.Text = "AI"
        btnDOBack.Text = "DO"
        btnCancel.Text = mGetLangText("キャンセル", "Cancel")

        With gTrendSetting
            For i As Integer = 0 To TREND_MAX_AIIDX
                ' The item tables are indexed as (language, item), so the second bound gives the
                ' item count. Each row gets the full list in the current language.
                For j As Integer = 0 To gstrAI.GetUpperBound(1)
                    mcboAIItem(i).Items.Add(gstrAI(intLang, j))
                Next
                mcboAIAxis(i).Items.AddRange(New Object() {mGetLangText("左", "L"), mGetLangText("右", "R")})
                ' A stored index must lie within the list just filled, or setting SelectedIndex
                ' throws.
                mcboAIItem(i).SelectedIndex = .AISet(i).intSelIdx
                ' The stored address is clamped because an out-of-range Value would throw.
                mnudAIAdr(i).Value = Math.Max(TREND_ADRMIN, Math.Min(TREND_ADRMAX, .AISet(i).intAdr))
                ' A run polls the items and addresses the instrument was given at Start: while
                ' monitoring they stay as they are.
                mcboAIItem(i).Enabled = Not gTrendInfo.blnTrend
                mnudAIAdr(i).Enabled = Not gTrendInfo.blnTrend
                ' Any axis value other than AXISRIGHT shows as left, index 0.
                mcboAIAxis(i).SelectedIndex = If(.AISet(i).intYAxis = YAXIS.AXISRIGHT, 1, 0)
                mbtnAIColor(i).BackColor = .AISet(i).objColor
            Next
            For i As Integer = 0 To TREND_MAX_DOIDX
                For j As Integer = 0 To gstrDO.GetUpperBound(1)
                    mcboDOItem(i).Items.Add(gstrDO(intLang, j))
                Next
                mcboDOItem(i).SelectedIndex = .DOSet(i).intSelIdx
                mnudDOAdr(i).Value = Math.Max(TREND_ADRMIN, Math.Min(TREND_ADRMAX, .DOSet(i).intAdr))
                mcboDOItem(i).Enabled = Not gTrendInfo.blnTrend
                mnudDOAdr(i).Enabled = Not gTrendInfo.blnTrend
                mbtnDOColor(i).BackColor = .DOSet(i).objColor
                mtxtDOTitle(i).Text = .DOSet(i).strTitle
            Next
            ' nudCircle's bounds come from the designer, so the stored period is clamped to
            ' whatever range it has there.
            nudCircle.Value = Math.Max(nudCircle.Minimum, Math.Min(nudCircle.Maximum, .intCircle))
            nudMonitorAdr.Value = Math.Max(TREND_ADRMIN, Math.Min(TREND_ADRMAX, .intMonitorAdr))
            nudLeftMin.Value = mClampAxis(.dblYLeftMin)
            nudLeftMax.Value = mClampAxis(.dblYLeftMax)
            nudRightMin.Value = mClampAxis(.dblYRightMin)
            nudRightMax.Value = mClampAxis(.dblYRightMax)
            txtLeftTitle.Text = .strYLeftTitle
            txtRightTitle.Text = .strYRightTitle
            btnAIBack.BackColor = .objAIBackColor
            btnDOBack.BackColor = .objDOBackColor
        End With
        ' From here on, a user's change of DO item loads that item's default name.
        mblnLoading = False
    End Sub

    ''' <summary>A newly chosen DO item brings its default name.</summary>
    Private Sub mcboDOItem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer
        ' Assignments made during Load are ignored, so the saved name stays.
        If mblnLoading Then Exit Sub
        ' One handler serves every DO row, and the row is found by the sender's position in the
        ' array.
        i = Array.IndexOf(mcboDOItem, sender)
        ' The name table is indexed by language and item, like gstrDO, so the default name matches
        ' the list entry just chosen.
        mtxtDOTitle(i).Text = gstrDOName(CInt(gTransToTrend.intOsLanguage), mcboDOItem(i).SelectedIndex)
    End Sub

    Private Sub mbtnColor_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As Button = DirectCast(sender, Button)
        Using dlg As New ColorDialog With {.Color = btn.BackColor}
            ' Cancelling the colour dialog leaves the button colour, and so the setting,
            ' unchanged.
            If dlg.ShowDialog(Me) = DialogResult.OK Then btn.BackColor = dlg.Color
        End Using
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim intLang As Integer = CInt(gTransToTrend.intOsLanguage)
        With gTrendSetting
            For i As Integer = 0 To TREND_MAX_AIIDX
                mSetChannel(.AISet(i), mcboAIItem(i), mnudAIAdr(i), mbtnAIColor(i))
                With .AISet(i)
                    .intYAxis = If(mcboAIAxis(i).SelectedIndex = 1, YAXIS.AXISRIGHT, YAXIS.AXISLEFT)
                    .intType = gGetAIDataType(.intSelIdx)
                    ' The AI title always follows the item, so any AI title edited elsewhere is
                    ' replaced on OK.
                    .strTitle = gstrAIName(intLang, .intSelIdx)
                End With
            Next
            For i As Integer = 0 To TREND_MAX_DOIDX
                mSetChannel(.DOSet(i), mcboDOItem(i), mnudDOAdr(i), mbtnDOColor(i))
                ' The DO name is taken as typed, whether it is the default or edited.
                .DOSet(i).strTitle = mtxtDOTitle(i).Text
            Next
            .intCircle = CInt(nudCircle.Value)
            .intMonitorAdr = CInt(nudMonitorAdr.Value)
            ' The up-down Decimal values are stored into the Double settings fields.
            .dblYLeftMin = nudLeftMin.Value
            .dblYLeftMax = nudLeftMax.Value
            .dblYRightMin = nudRightMin.Value
            .dblYRightMax = nudRightMax.Value
            .strYLeftTitle = txtLeftTitle.Text
            .strYRightTitle = txtRightTitle.Text
            .objAIBackColor = btnAIBack.BackColor
            .objDOBackColor = btnDOBack.BackColor
        End With
        ' Setting DialogResult closes the modal dialog and returns OK to the caller, which can
        ' then reapply the settings and check blnClearGraph.
        DialogResult = DialogResult.OK
    End Sub

#End Region

End Class
