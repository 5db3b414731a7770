' Keeps a set of controller settings in memory and moves them to and from a CSV file, and appends
' lines to a log file. Callers fill the parallel command arrays, the pattern table and the program
' step strings through the properties, then call SaveFile. SaveFile writes a header, one row per
' command, a "Program Data" line with the pattern and step counts, and then the pattern and step
' rows. LoadFile reads that layout back in two passes: the first handles header and command rows
' up to "Program Data", and the second fills pattern and step tables sized from that line. AddLog
' needs LogFile set beforehand and uses ValCF for the unit in a new log's header.
Namespace AppExe
Public Class cFile

    ''' <summary>
    ''' Set only after a successful SaveFile or LoadFile, so it names the last file that was fully
    ''' written or read.
    ''' </summary>
    Private mstrFilePath As String = String.Empty
    Private mstrLogFile As String = String.Empty

    ''' <summary>
    ''' mstrCmd, mstrData, mintBlind and mintExec are parallel arrays: index i of each describes the
    ''' same command row, and LoadFile grows all four together with one ReDim Preserve.
    ''' </summary>
    Private mstrCmd() As String
    Private mstrData() As String
    Private mintBlind() As Integer
    Private mintExec() As Integer

    Private mstrBankData(,) As String

    Private mudtMenuData() As SystemDef.SystemDefWrap.cSystemDef.MenuState

    ''' <summary>
    ''' Each entry is a fixed-width step record cut at offsets 0, 3, 5 and 7 by SaveFile, so it
    ''' needs at least 12 characters; for example "SSV010200250" is written as "SSV,01,02,00250".
    ''' </summary>
    Private mstrPrgData() As String
    ''' <summary>
    ''' Indexed as (pattern - 1, step - 1); only LoadFile's second pass fills it, from four-field
    ''' rows.
    ''' </summary>
    Private mudtPrgData(,) As SystemDef.SystemDefWrap.cSystemDef.StepInfo
    ''' <summary>
    ''' One element per pattern, each holding the command text, value and selection flag for the
    ''' wait, run-times and link-pattern settings.
    ''' </summary>
    Private mudtPrgPattData() As SystemDef.SystemDefWrap.cSystemDef.PattInfo
    ''' <summary>
    ''' mintPatternNum and mintStepNum come from the "Program Data" line; LoadFile sizes its tables
    ''' from them, while SaveFile writes them but loops over the actual array lengths.
    ''' </summary>
    Private mintPatternNum As Integer
    Private mintStepNum As Integer

    'ファイルのタイプとバージョン
    Private mstrWorkType As String
    Private mstrWorkVer As String

    'CF,DP
    Private mintValCF As Integer
    Private mintValDP As Integer

    'プロパティへアクセスする変数
    Public Property FilePath() As String
        Set(ByVal Val As String)
            mstrFilePath = Val
        End Set
        Get
            Return (mstrFilePath)
        End Get
    End Property
    Public Property LogFile() As String
        Set(ByVal Val As String)
            mstrLogFile = Val
        End Set
        Get
            Return (mstrLogFile)
        End Get
    End Property

    Public Property Command() As String()
        Set(ByVal Val() As String)
            mstrCmd = Val
        End Set
        Get
            Return (mstrCmd)
        End Get
    End Property
    Public Property Data() As String()
        Set(ByVal Val() As String)
            mstrData = Val
        End Set
        Get
            Return (mstrData)
        End Get
    End Property
    Public Property Blind() As Integer()
        Set(ByVal Val() As Integer)
            mintBlind = Val
        End Set
        Get
            Return (mintBlind)
        End Get
    End Property
    Public Property Exec() As Integer()
        Set(ByVal Val() As Integer)
            mintExec = Val
        End Set
        Get
            Return (mintExec)
        End Get
    End Property

    Public Property BankData() As String(,)
        Set(ByVal Val(,) As String)
            mstrBankData = Val
        End Set
        Get
            Return (mstrBankData)
        End Get
    End Property

    Public Property MenuData() As SystemDef.SystemDefWrap.cSystemDef.MenuState()
        Set(ByVal Val() As SystemDef.SystemDefWrap.cSystemDef.MenuState)
            mudtMenuData = Val
        End Set
        Get
            Return (mudtMenuData)
        End Get
    End Property

    ''' <summary>
    ''' Supplies the step strings that SaveFile writes; LoadFile does not refill this array but
    ''' fills GetProgramData instead, so a loaded file saved again needs these strings rebuilt by
    ''' the caller.
    ''' </summary>
    Public Property SetProgramData() As String()
        Set(ByVal Val() As String)
            mstrPrgData = Val
        End Set
        Get
            Return (mstrPrgData)
        End Get
    End Property
    ''' <summary>
    ''' SetProgramPattInfo and GetProgramPattData both read and replace the same mudtPrgPattData
    ''' array.
    ''' </summary>
    Public Property SetProgramPattInfo() As SystemDef.SystemDefWrap.cSystemDef.PattInfo()
        Set(ByVal Val() As SystemDef.SystemDefWrap.cSystemDef.PattInfo)
            mudtPrgPattData = Val
        End Set
        Get
            Return (mudtPrgPattData)
        End Get
    End Property
    Public Property GetProgramData() As SystemDef.SystemDefWrap.cSystemDef.StepInfo(,)
        Set(ByVal Val(,) As SystemDef.SystemDefWrap.cSystemDef.StepInfo)
            mudtPrgData = Val
        End Set
        Get
            Return (mudtPrgData)
        End Get
    End Property
    Public Property GetProgramPattData() As SystemDef.SystemDefWrap.cSystemDef.PattInfo()
        Set(ByVal Val() As SystemDef.SystemDefWrap.cSystemDef.PattInfo)
            mudtPrgPattData = Val
        End Set
        Get
            Return (mudtPrgPattData)
        End Get
    End Property
    Public Property SetProgramPatternNum() As Integer
        Set(ByVal Val As Integer)
            mintPatternNum = Val
        End Set
        Get
            Return (mintPatternNum)
        End Get
    End Property
    Public Property SetProgramStepNum() As Integer
        Set(ByVal Val As Integer)
            mintStepNum = Val
        End Set
        Get
            Return (mintStepNum)
        End Get
    End Property

    Public Property WorkType() As String
        Set(ByVal Val As String)
            mstrWorkType = Val
        End Set
        Get
            Return (mstrWorkType)
        End Get
    End Property
    Public Property WorkVersion() As String
        Set(ByVal Val As String)
            mstrWorkVer = Val
        End Set
        Get
            Return (mstrWorkVer)
        End Get
    End Property

    '表示単位(℃:0、°F:1)の設定
    'このCFの設定によって、後で読み込む測定値の単位が異なる
    Public WriteOnly Property ValCF() As Integer
        Set(ByVal Val As Integer)
            mintValCF = Val
        End Set
    End Property
    '小数点位置の設定と読み込み
    '手動操作のプロセス値表示には使わない
    Public Property ValDP() As Integer
        Set(ByVal Val As Integer)
            mintValDP = Val
        End Set
        Get
            Return (mintValDP)
        End Get
    End Property

    ''' <summary>
    ''' Writes all settings as CSV to strFileName. Returns 1 on success, or 0 when the command, data
    ''' and blind arrays differ in length or the write fails. strFileName must be a full path.
    ''' The folder part is found and created before the Try, so errors there reach the caller.
    ''' </summary>
    Public Function SaveFile(ByVal strFileName As String) As Integer
        ' GetDirectoryName gives only the folder, for example "C:\data" from "C:\data\a.csv"; the
        ' temp file is then built in that same folder.
        Dim strFilePath As String = IO.Path.GetDirectoryName(strFileName)
        Dim intRtn As Integer

        Dim strMsg As String
        Dim strCap As String

        Dim strText As String
        Dim i As Integer
        Dim objWrite As System.IO.StreamWriter = Nothing
        Dim strSplit() As String
        Dim intPattNum As Integer
        Dim intStpNum As Integer

        If System.IO.Directory.Exists(strFilePath) = False Then
            System.IO.Directory.CreateDirectory(strFilePath)
        End If
        ' The whole file is first written to temp.csv, so the target is only replaced once every
        ' row has been written without error.
        strFilePath = strFilePath & "\temp.csv"

        Try
            ' When these lengths differ nothing is written and 0 is returned with no message box.
            If (mstrCmd.Length = mstrData.Length AndAlso mstrCmd.Length = mintBlind.Length) Then
                ' False overwrites any old temp.csv; code page 932 (Shift_JIS) is used so Japanese
                ' text in the fields is kept.
                objWrite = New System.IO.StreamWriter(strFilePath, False, System.Text.Encoding.GetEncoding(932))   '文字コードを指定
                strText = "Type and Version," & mstrWorkType & "," & mstrWorkVer
                objWrite.WriteLine(strText)
                strText = "DP," & mintValDP
                objWrite.WriteLine(strText)
                ' Each row has exactly four fields, which is the count LoadFile uses to spot a
                ' command row; for example cmd "SV1", data "0250", blind 0, exec 1 gives
                ' "SV1,0250,0,1".
                For i = 0 To mstrCmd.Length - 1
                    strSplit = {mstrCmd(i), ",", mstrData(i), ",", mintBlind(i).ToString, ",", mintExec(i).ToString}
                    strText = String.Concat(strSplit)
                    objWrite.WriteLine(strText)
                Next
                ' LoadFile ends its first pass at this line and sizes its tables from these two
                ' counts.
                strText = "Program Data," & mintPatternNum & "," & mintStepNum
                objWrite.WriteLine(strText)
                ' Each pattern writes three five-field rows: the command text, the two-digit
                ' 1-based pattern number, a fixed step "01", the value and the selection flag.
                ' Pattern index 2 gives "03". Five fields send the row to LoadFile's pattern
                ' branch, which only accepts the texts "  W", "RPN" and "RPP" in the first field.
                For intPattNum = 0 To mudtPrgPattData.Length - 1
                    strSplit = {mudtPrgPattData(intPattNum).strCmdWait, ",", Format(intPattNum + 1, "00"), ",", Format(1, "00"), ",", mudtPrgPattData(intPattNum).strWait, ",", mudtPrgPattData(intPattNum).intSelWait.ToString}
                    strText = (String.Concat(strSplit))
                    objWrite.WriteLine(strText)
                    strSplit = {mudtPrgPattData(intPattNum).strCmdRunTimes, ",", Format(intPattNum + 1, "00"), ",", Format(1, "00"), ",", mudtPrgPattData(intPattNum).strRunTimes, ",", mudtPrgPattData(intPattNum).intSelRunTimes.ToString}
                    strText = (String.Concat(strSplit))
                    objWrite.WriteLine(strText)
                    strSplit = {mudtPrgPattData(intPattNum).strCmdLinkPattNo, ",", Format(intPattNum + 1, "00"), ",", Format(1, "00"), ",", mudtPrgPattData(intPattNum).strLinkPattNo, ",", mudtPrgPattData(intPattNum).intSelLinkPattNo.ToString}
                    strText = (String.Concat(strSplit))
                    objWrite.WriteLine(strText)
                Next
                ' Step rows have four fields, so LoadFile sends them to the step table by their
                ' SSV, TS1, TS2 or STI command.
                For intStpNum = 0 To mstrPrgData.Length - 1
                    strSplit = {mstrPrgData(intStpNum).Substring(0, 3), ",", mstrPrgData(intStpNum).Substring(3, 2), ",", mstrPrgData(intStpNum).Substring(5, 2), ",", mstrPrgData(intStpNum).Substring(7, 5)}
                    strText = (String.Concat(strSplit))
                    objWrite.WriteLine(strText)
                Next
                ' Closed before the copy so that all buffered text is on disk and the temp file is
                ' no longer held open.
                objWrite.Close()

                ' File.Copy without an overwrite flag throws when the target exists, so an old
                ' target is deleted first.
                If System.IO.File.Exists(strFileName) Then
                    System.IO.File.Delete(strFileName)
                End If
                System.IO.File.Copy(strFilePath, strFileName)
                mstrFilePath = strFileName
                System.IO.File.Delete(strFilePath)
                intRtn = 1
            Else
                intRtn = 0
            End If

        Catch ex As Exception
            ' Every exception raised inside the Try shows this same message, in Japanese or
            ' English depending on gintOsLanguage.
            strMsg = "ファイルが他のアプリケーションで使用されています。" & vbCrLf & "他のアプリケーションでのファイルの使用を終了させて下さい。"
            strCap = "保存エラー"
            If (mMemo.gintOsLanguage <> mMemo.OS_LANGUAGE.JPN) Then
                strMsg = "It is beinf used by another person or program." & vbCrLf & "Close any programs that might be using the file and try again."
                strCap = "File Save Error"
            End If
            MessageBox.Show(strMsg, strCap, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Debug.WriteLine("SaveFile Error:" & ex.ToString)
            ' Closes the writer and removes the partly written temp.csv so a failed save leaves no
            ' temp file behind.
            If objWrite IsNot Nothing Then objWrite.Close()
            If (System.IO.File.Exists(strFilePath)) Then System.IO.File.Delete(strFilePath)
            intRtn = 0
        End Try

        Return (intRtn)
    End Function

    ''' <summary>
    ''' Reads a file written by SaveFile and returns 1 only when every row is valid and the number
    ''' of accepted command rows equals strSndCmd.Length; otherwise it returns 0. strSndCmd lists
    ''' the command names a row may carry. Fields are overwritten while reading, so a result of 0
    ''' can leave them partly replaced.
    ''' </summary>
    Public Function LoadFile(ByVal strFileName As String, ByVal strSndCmd() As String) As Integer
        Dim i As Integer
        Dim intIdx As Integer = 0
        Dim strSplit() As String
        Dim j As Integer
        ' intCnt starts at 1 and any invalid row sets it to 0; intCntPrg becomes 1 once the
        ' "Program Data" line is seen.
        Dim intCnt As Integer = 1
        Dim intCntPrg As Integer = 0

        Dim objPrgData(15, 7) As String

        Dim strMsg As String
        Dim strCap As String = "読取りエラー"
        Dim strPatt As String
        Dim objStream As System.IO.StreamReader = Nothing
        Dim Ex As System.Exception

        If (mMemo.gintOsLanguage <> mMemo.OS_LANGUAGE.JPN) Then
            strCap = "File Read Error"
        End If

        Try
            If System.IO.File.Exists(strFileName) Then

                'ファイルの読み込み
                objStream = New System.IO.StreamReader(strFileName, System.Text.Encoding.Default)
                ' Each array is reset to one element, and the first accepted row fills index 0
                ' through ReDim Preserve.
                ReDim mstrCmd(0)
                ReDim mstrData(0)
                ReDim mintBlind(0)

                While objStream.Peek <> -1
                    strSplit = Split(objStream.ReadLine(), ",")
                    ' Lines with fewer than two fields, such as blank lines, are skipped.
                    If strSplit.Length < 2 Then
                    ElseIf strSplit.Length = 4 Then
                        ReDim Preserve mstrCmd(intIdx), mstrData(intIdx), mintBlind(intIdx), mintExec(intIdx)
                        ' A row is accepted when its command is in strSndCmd, its data is empty or
                        ' 4 to 6 characters long, and blind and exec are numeric. "SV1,0250,0,1"
                        ' passes, while "SV1,025,0,1" fails on its 3-character data.
                        If (Array.IndexOf(strSndCmd, strSplit(0)) >= 0 AndAlso (strSplit(1).Length >= 4 AndAlso strSplit(1).Length <= 6 OrElse strSplit(1).Length = 0) AndAlso IsNumeric(strSplit(2)) AndAlso IsNumeric(strSplit(3))) Then
                            mstrCmd(intIdx) = strSplit(0)
                            mstrData(intIdx) = strSplit(1)
                            ' Blind and exec are assigned from strings by implicit conversion,
                            ' which the IsNumeric checks above guard.
                            mintBlind(intIdx) = strSplit(2)
                            mintExec(intIdx) = strSplit(3)
                            intIdx += 1
                        Else
                            ' Reading stops at the first invalid row; intCntPrg is still 0, so the
                            ' second pass is skipped.
                            intCnt = 0
                            Exit While
                        End If
                    ElseIf strSplit(0).Equals("Type and Version") Then
                        mstrWorkType = strSplit(1)
                        mstrWorkVer = strSplit(2)
                    ElseIf strSplit(0).Equals("DP") Then
                        If IsNumeric(strSplit(1)) Then
                            mintValDP = CInt(strSplit(1))
                        Else
                            intCnt = 0
                            Exit While
                        End If
                    ElseIf strSplit(0).Equals("Program Data") Then
                        If IsNumeric(strSplit(1)) And IsNumeric(strSplit(2)) Then
                            intCntPrg = 1
                            mintPatternNum = strSplit(1)
                            mintStepNum = strSplit(2)
                        Else
                            intCnt = 0
                            Exit While
                        End If
                        ' The first pass always ends after "Program Data", so every line that
                        ' follows is read as a pattern or step row.
                        Exit While
                    Else
                        intCnt = 0
                        Exit While
                    End If
                End While

                If intCntPrg = 1 Then
                    ' The counts give 1-based sizes; a count of 0 makes an upper bound of -1,
                    ' which is an empty array.
                    ReDim mudtPrgPattData(mintPatternNum - 1)
                    ReDim mudtPrgData(mintPatternNum - 1, mintStepNum - 1)
                    i = 0
                    While objStream.Peek <> -1
                        strSplit = Split(objStream.ReadLine(), ",")
                        ' The pattern number, step number and value must all be numeric for both
                        ' pattern and step rows; any other row ends the load with 0.
                        If IsNumeric(strSplit(1)) AndAlso IsNumeric(strSplit(2)) AndAlso IsNumeric(strSplit(3)) Then
                            ' The file numbers are 1-based, so "03" becomes index 2.
                            i = CInt(strSplit(1)) - 1
                            j = CInt(strSplit(2)) - 1
                            ' Five or more fields mark a pattern row, and four fields mark a step
                            ' row.
                            If strSplit.Length > 4 Then
                                If IsNumeric(strSplit(4)) Then
                                    ' Pattern rows whose number is beyond the pattern count are
                                    ' ignored without a message.
                                    If i < mintPatternNum Then
                                        strPatt = strSplit(0)
                                        ' The command text must match exactly, including the two
                                        ' leading spaces in "  W", because SaveFile writes it
                                        ' unchanged.
                                        If strPatt = "  W" Then
                                            mudtPrgPattData(i).strCmdWait = strSplit(0)
                                            mudtPrgPattData(i).strWait = strSplit(3)
                                            mudtPrgPattData(i).intSelWait = CInt(strSplit(4))
                                        ElseIf strPatt = "RPN" Then
                                            mudtPrgPattData(i).strCmdRunTimes = strSplit(0)
                                            mudtPrgPattData(i).strRunTimes = strSplit(3)
                                            mudtPrgPattData(i).intSelRunTimes = CInt(strSplit(4))
                                        ElseIf strPatt = "RPP" Then
                                            mudtPrgPattData(i).strCmdLinkPattNo = strSplit(0)
                                            mudtPrgPattData(i).strLinkPattNo = strSplit(3)
                                            mudtPrgPattData(i).intSelLinkPattNo = CInt(strSplit(4))
                                        Else
                                            If mMemo.gintOsLanguage = mMemo.OS_LANGUAGE.JPN Then
                                                strMsg = "プログラムデータ読取り異常" & vbCrLf & "識別子１が不正です。" & vbCrLf & "[" & strSplit(0) & "]"
                                            Else
                                                strMsg = "Program data read error." & vbCrLf & "Command1 is incorrect." & vbCrLf & "[" & strSplit(0) & "]"
                                            End If
                                            MessageBox.Show(strMsg, strCap, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            LoadFile = 0
                                            Exit Function
                                        End If
                                    End If
                                Else
                                    If mMemo.gintOsLanguage = mMemo.OS_LANGUAGE.JPN Then
                                        strMsg = "プログラムデータ読取り異常"
                                    Else
                                        strMsg = "Program data read error."
                                    End If
                                    MessageBox.Show(strMsg, strCap, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    LoadFile = 0
                                    Exit Function
                                End If
                            Else
                                ' Step rows outside the table are ignored without a message.
                                If i < mintPatternNum And j < mintStepNum Then
                                    Select Case strSplit(0)
                                        Case "SSV"
                                            mudtPrgData(i, j).strSetTemp = strSplit(3)
                                        Case "TS1"
                                            mudtPrgData(i, j).strTimer1 = strSplit(3)
                                        Case "TS2"
                                            mudtPrgData(i, j).strTimer2 = strSplit(3)
                                        Case "STI"
                                            mudtPrgData(i, j).strSetTime = strSplit(3)
                                        Case Else
                                            If (mMemo.gintOsLanguage = mMemo.OS_LANGUAGE.JPN) Then
                                                strMsg = "プログラムデータ読取り異常" & vbCrLf & "識別子１が不正です。" & vbCrLf & "[" & strSplit(0) & "]"
                                            Else
                                                strMsg = "Program data read error." & vbCrLf & "Command1 is incorrect." & vbCrLf & "[" & strSplit(0) & "]"
                                            End If

                                            MessageBox.Show(strMsg, strCap, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            LoadFile = 0
                                            Exit Function
                                    End Select
                                End If
                            End If
                        Else
                            If mMemo.gintOsLanguage = mMemo.OS_LANGUAGE.JPN Then
                                strMsg = "プログラムデータ読取り異常"
                            Else
                                strMsg = "Program data read error."
                            End If
                            MessageBox.Show(strMsg, strCap, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            LoadFile = 0
                            Exit Function
                        End If
                    End While
                End If

                ' The accepted command rows must match strSndCmd one for one in number. For
                ' example, a 20-name list and 19 accepted rows gives 0.
                If strSndCmd.Length <> intIdx Then intCnt = 0
                ' The Finally block closes the stream as well, which covers the Exit Function
                ' paths taken in the second pass.
                objStream.Close()

                ' The path is recorded only on success; on failure the fields already parsed keep
                ' their new values.
                If intCnt = 1 Then
                    mstrFilePath = strFileName
                Else
                    If (mMemo.gintOsLanguage = mMemo.OS_LANGUAGE.JPN) Then
                        strMsg = "ALRELIA ProConのﾌｧｲﾙではありませんので、読込めません。"
                    Else
                        strMsg = "ALRELIA WelveDor could not open the file" & vbCrLf & "because it is either not a supported file type or because the file has been damaged."
                    End If
                    MessageBox.Show(strMsg, strCap, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                LoadFile = intCnt
            Else
                ' A file that does not exist returns 0 without showing any message.
                LoadFile = 0
            End If
        Catch Ex
            If mMemo.gintOsLanguage = mMemo.OS_LANGUAGE.JPN Then
                strMsg = "ファイルが他のアプリケーションで使用されています。" & vbCrLf & "他のアプリケーションでのファイルの使用を終了させて下さい。"
                strCap = "読取りエラー"
            Else
                strMsg = "It is beinf used by another person or program." & vbCrLf & "Close any programs that might be using the file and try again."
                strCap = "File Read Error"
            End If

            MessageBox.Show(strMsg, strCap, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Debug.WriteLine("LoadFile Error:" & Ex.ToString)
            LoadFile = 0
        Finally
            If objStream IsNot Nothing Then objStream.Close()
        End Try
    End Function

    ''' <summary>
    ''' Appends strMessage as one line to LogFile and returns 1, or 0 when the write fails. LogFile
    ''' must contain a backslash, because the folder is taken up to its last backslash
    ''' ("C:\log\a.csv" gives "C:\log"). Since that folder is worked out and created outside the
    ''' Try, errors at that point reach the caller.
    ''' </summary>
    Public Function AddLog(ByVal strMessage As String) As Integer
        Dim strFilePath As String = mstrLogFile.Substring(0, mstrLogFile.LastIndexOf("\"))
        Dim strHead As String
        Dim objWrite As System.IO.StreamWriter

        If System.IO.Directory.Exists(strFilePath) = False Then
            System.IO.Directory.CreateDirectory(strFilePath)
        End If
        Try

            ' The header is written only when the file does not exist yet, so it appears once at
            ' the top of each log. In Japanese it takes the unit text from gstrUnitCF(mintValCF),
            ' so ValCF must be a valid index there; otherwise 0 selects "'C" and any other value
            ' selects "'F".
            If Not System.IO.File.Exists(mstrLogFile) Then
                If (mMemo.gintOsLanguage = mMemo.OS_LANGUAGE.JPN) Then
                    strHead = "Date Time,PV,SV,MV1,MV2," & mintValCF.ToString & ":" & mMemo.gstrUnitCF(mintValCF)
                Else
                    If (mintValCF = 0) Then
                        strHead = "Date Time,PV,SV,MV1,MV2," & mintValCF.ToString & ":" & "'C"
                    Else
                        strHead = "Date Time,PV,SV,MV1,MV2," & mintValCF.ToString & ":" & "'F"
                    End If
                End If
            Else
                strHead = String.Empty
            End If

            ' True opens the file for appending, and code page 932 matches the encoding SaveFile
            ' uses.
            objWrite = New System.IO.StreamWriter(mstrLogFile, True, System.Text.Encoding.GetEncoding(932))   '文字コードを指定
            If Not strHead.Equals(String.Empty) Then
                objWrite.WriteLine(strHead)
            End If
            objWrite.WriteLine(strMessage)
            objWrite.Close()
            AddLog = 1

        Catch ex As Exception
            ' Failures here only go to debug output, with no message box, unlike SaveFile and
            ' LoadFile.
            Debug.WriteLine("AddLog Error:" & ex.ToString)
            AddLog = 0
        End Try
    End Function
End Class
End Namespace
