Namespace AppExe
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fWndComSettings
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpBase = New System.Windows.Forms.GroupBox
        Me.grp09 = New System.Windows.Forms.GroupBox
        Me.lblVer = New System.Windows.Forms.Label
        Me.btnVer = New System.Windows.Forms.Button
        Me.grp00 = New System.Windows.Forms.GroupBox
        Me.btnApply = New System.Windows.Forms.Button
        Me.grp03 = New System.Windows.Forms.GroupBox
        Me.nudAddress = New System.Windows.Forms.NumericUpDown
        Me.grp02 = New System.Windows.Forms.GroupBox
        Me.cboBcc = New System.Windows.Forms.ComboBox
        Me.grp06 = New System.Windows.Forms.GroupBox
        Me.nudRetryCount = New System.Windows.Forms.NumericUpDown
        Me.lblTitle08 = New System.Windows.Forms.Label
        Me.grp04 = New System.Windows.Forms.GroupBox
        Me.nudTimeOut = New System.Windows.Forms.NumericUpDown
        Me.lblTitle06 = New System.Windows.Forms.Label
        Me.grp05 = New System.Windows.Forms.GroupBox
        Me.lblTitle07 = New System.Windows.Forms.Label
        Me.nudSmplTime = New System.Windows.Forms.NumericUpDown
        Me.grp01 = New System.Windows.Forms.GroupBox
        Me.cboStopBit = New System.Windows.Forms.ComboBox
        Me.lblTitle05 = New System.Windows.Forms.Label
        Me.cboParity = New System.Windows.Forms.ComboBox
        Me.lblTitle04 = New System.Windows.Forms.Label
        Me.cboDataLen = New System.Windows.Forms.ComboBox
        Me.lblTitle03 = New System.Windows.Forms.Label
        Me.cboBaudrate = New System.Windows.Forms.ComboBox
        Me.lblTitle02 = New System.Windows.Forms.Label
        Me.cboPort = New System.Windows.Forms.ComboBox
        Me.lblTitle01 = New System.Windows.Forms.Label
        Me.btnHelp = New System.Windows.Forms.Button
        Me.chkSelectAll = New System.Windows.Forms.CheckBox
        Me.grp08 = New System.Windows.Forms.GroupBox
        Me.cboBlind = New System.Windows.Forms.ComboBox
        Me.chkBlindAll = New System.Windows.Forms.CheckBox
        Me.grp07 = New System.Windows.Forms.GroupBox
        Me.ctrlSndStatus = New uLampControl
        Me.ctrlErrStatus = New uLampControl
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblRcvData = New System.Windows.Forms.Label
        Me.txtSndCmd = New System.Windows.Forms.TextBox
        Me.lblTitle14 = New System.Windows.Forms.Label
        Me.lblTitle11 = New System.Windows.Forms.Label
        Me.lblTitle12 = New System.Windows.Forms.Label
        Me.lblTitle13 = New System.Windows.Forms.Label
        Me.btnSndCmd = New System.Windows.Forms.Button
        Me.pnlBase = New System.Windows.Forms.Panel
        Me.grpBase.SuspendLayout()
        Me.grp09.SuspendLayout()
        Me.grp00.SuspendLayout()
        Me.grp03.SuspendLayout()
        CType(Me.nudAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp02.SuspendLayout()
        Me.grp06.SuspendLayout()
        CType(Me.nudRetryCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp04.SuspendLayout()
        CType(Me.nudTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp05.SuspendLayout()
        CType(Me.nudSmplTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp01.SuspendLayout()
        Me.grp08.SuspendLayout()
        Me.grp07.SuspendLayout()
        Me.pnlBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpBase
        '
        Me.grpBase.Controls.Add(Me.grp09)
        Me.grpBase.Controls.Add(Me.grp00)
        Me.grpBase.Controls.Add(Me.btnHelp)
        Me.grpBase.Controls.Add(Me.chkSelectAll)
        Me.grpBase.Controls.Add(Me.grp08)
        Me.grpBase.Controls.Add(Me.grp07)
        Me.grpBase.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold)
        Me.grpBase.Location = New System.Drawing.Point(13, 13)
        Me.grpBase.Margin = New System.Windows.Forms.Padding(4)
        Me.grpBase.Name = "grpBase"
        Me.grpBase.Padding = New System.Windows.Forms.Padding(4)
        Me.grpBase.Size = New System.Drawing.Size(728, 519)
        Me.grpBase.TabIndex = 0
        Me.grpBase.TabStop = False
        Me.grpBase.Text = "通信設定"
        '
        'grp09
        '
        Me.grp09.Controls.Add(Me.lblVer)
        Me.grp09.Controls.Add(Me.btnVer)
        Me.grp09.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.grp09.Location = New System.Drawing.Point(22, 440)
        Me.grp09.Name = "grp09"
        Me.grp09.Size = New System.Drawing.Size(232, 72)
        Me.grp09.TabIndex = 2
        Me.grp09.TabStop = False
        Me.grp09.Text = "Version"
        Me.grp09.Visible = False
        '
        'lblVer
        '
        Me.lblVer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblVer.Location = New System.Drawing.Point(120, 28)
        Me.lblVer.Name = "lblVer"
        Me.lblVer.Size = New System.Drawing.Size(104, 24)
        Me.lblVer.TabIndex = 1
        Me.lblVer.Text = "lblVer"
        Me.lblVer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnVer
        '
        Me.btnVer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnVer.Location = New System.Drawing.Point(16, 24)
        Me.btnVer.Name = "btnVer"
        Me.btnVer.Size = New System.Drawing.Size(88, 32)
        Me.btnVer.TabIndex = 0
        Me.btnVer.Text = "確認"
        Me.btnVer.UseVisualStyleBackColor = True
        '
        'grp00
        '
        Me.grp00.Controls.Add(Me.btnApply)
        Me.grp00.Controls.Add(Me.grp03)
        Me.grp00.Controls.Add(Me.grp02)
        Me.grp00.Controls.Add(Me.grp06)
        Me.grp00.Controls.Add(Me.grp04)
        Me.grp00.Controls.Add(Me.grp05)
        Me.grp00.Controls.Add(Me.grp01)
        Me.grp00.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.grp00.Location = New System.Drawing.Point(8, 26)
        Me.grp00.Name = "grp00"
        Me.grp00.Size = New System.Drawing.Size(652, 216)
        Me.grp00.TabIndex = 0
        Me.grp00.TabStop = False
        '
        'btnApply
        '
        Me.btnApply.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.btnApply.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnApply.Location = New System.Drawing.Point(454, 160)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(112, 32)
        Me.btnApply.TabIndex = 6
        Me.btnApply.Text = "適用"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'grp03
        '
        Me.grp03.Controls.Add(Me.nudAddress)
        Me.grp03.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.grp03.Location = New System.Drawing.Point(248, 80)
        Me.grp03.Name = "grp03"
        Me.grp03.Size = New System.Drawing.Size(152, 56)
        Me.grp03.TabIndex = 2
        Me.grp03.TabStop = False
        Me.grp03.Text = "ｱﾄﾞﾚｽ"
        '
        'nudAddress
        '
        Me.nudAddress.Location = New System.Drawing.Point(16, 24)
        Me.nudAddress.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudAddress.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudAddress.Name = "nudAddress"
        Me.nudAddress.Size = New System.Drawing.Size(108, 20)
        Me.nudAddress.TabIndex = 0
        Me.nudAddress.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'grp02
        '
        Me.grp02.Controls.Add(Me.cboBcc)
        Me.grp02.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.grp02.Location = New System.Drawing.Point(248, 16)
        Me.grp02.Name = "grp02"
        Me.grp02.Size = New System.Drawing.Size(152, 56)
        Me.grp02.TabIndex = 1
        Me.grp02.TabStop = False
        Me.grp02.Text = "BCC"
        '
        'cboBcc
        '
        Me.cboBcc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBcc.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.cboBcc.FormattingEnabled = True
        Me.cboBcc.Location = New System.Drawing.Point(16, 24)
        Me.cboBcc.Margin = New System.Windows.Forms.Padding(2)
        Me.cboBcc.Name = "cboBcc"
        Me.cboBcc.Size = New System.Drawing.Size(108, 21)
        Me.cboBcc.TabIndex = 0
        '
        'grp06
        '
        Me.grp06.Controls.Add(Me.nudRetryCount)
        Me.grp06.Controls.Add(Me.lblTitle08)
        Me.grp06.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.grp06.Location = New System.Drawing.Point(430, 80)
        Me.grp06.Name = "grp06"
        Me.grp06.Size = New System.Drawing.Size(152, 56)
        Me.grp06.TabIndex = 5
        Me.grp06.TabStop = False
        Me.grp06.Text = "ﾘﾄﾗｲ設定"
        '
        'nudRetryCount
        '
        Me.nudRetryCount.Location = New System.Drawing.Point(55, 24)
        Me.nudRetryCount.Name = "nudRetryCount"
        Me.nudRetryCount.Size = New System.Drawing.Size(88, 20)
        Me.nudRetryCount.TabIndex = 0
        '
        'lblTitle08
        '
        Me.lblTitle08.AutoSize = True
        Me.lblTitle08.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.lblTitle08.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTitle08.Location = New System.Drawing.Point(8, 27)
        Me.lblTitle08.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle08.Name = "lblTitle08"
        Me.lblTitle08.Size = New System.Drawing.Size(33, 13)
        Me.lblTitle08.TabIndex = 58
        Me.lblTitle08.Text = "回数"
        '
        'grp04
        '
        Me.grp04.Controls.Add(Me.nudTimeOut)
        Me.grp04.Controls.Add(Me.lblTitle06)
        Me.grp04.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.grp04.Location = New System.Drawing.Point(248, 144)
        Me.grp04.Name = "grp04"
        Me.grp04.Size = New System.Drawing.Size(152, 56)
        Me.grp04.TabIndex = 3
        Me.grp04.TabStop = False
        Me.grp04.Text = "ﾀｲﾑｱｳﾄ"
        '
        'nudTimeOut
        '
        Me.nudTimeOut.Location = New System.Drawing.Point(16, 24)
        Me.nudTimeOut.Name = "nudTimeOut"
        Me.nudTimeOut.Size = New System.Drawing.Size(88, 20)
        Me.nudTimeOut.TabIndex = 0
        '
        'lblTitle06
        '
        Me.lblTitle06.AutoSize = True
        Me.lblTitle06.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.lblTitle06.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTitle06.Location = New System.Drawing.Point(104, 28)
        Me.lblTitle06.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle06.Name = "lblTitle06"
        Me.lblTitle06.Size = New System.Drawing.Size(39, 13)
        Me.lblTitle06.TabIndex = 52
        Me.lblTitle06.Text = "mSec"
        '
        'grp05
        '
        Me.grp05.Controls.Add(Me.lblTitle07)
        Me.grp05.Controls.Add(Me.nudSmplTime)
        Me.grp05.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.grp05.Location = New System.Drawing.Point(430, 16)
        Me.grp05.Name = "grp05"
        Me.grp05.Size = New System.Drawing.Size(152, 56)
        Me.grp05.TabIndex = 4
        Me.grp05.TabStop = False
        Me.grp05.Text = "ｻﾝﾌﾟﾘﾝｸﾞﾀｲﾑ"
        '
        'lblTitle07
        '
        Me.lblTitle07.AutoSize = True
        Me.lblTitle07.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.lblTitle07.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTitle07.Location = New System.Drawing.Point(112, 24)
        Me.lblTitle07.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle07.Name = "lblTitle07"
        Me.lblTitle07.Size = New System.Drawing.Size(39, 13)
        Me.lblTitle07.TabIndex = 53
        Me.lblTitle07.Text = "mSec"
        '
        'nudSmplTime
        '
        Me.nudSmplTime.Location = New System.Drawing.Point(16, 24)
        Me.nudSmplTime.Name = "nudSmplTime"
        Me.nudSmplTime.Size = New System.Drawing.Size(88, 20)
        Me.nudSmplTime.TabIndex = 0
        '
        'grp01
        '
        Me.grp01.Controls.Add(Me.cboStopBit)
        Me.grp01.Controls.Add(Me.lblTitle05)
        Me.grp01.Controls.Add(Me.cboParity)
        Me.grp01.Controls.Add(Me.lblTitle04)
        Me.grp01.Controls.Add(Me.cboDataLen)
        Me.grp01.Controls.Add(Me.lblTitle03)
        Me.grp01.Controls.Add(Me.cboBaudrate)
        Me.grp01.Controls.Add(Me.lblTitle02)
        Me.grp01.Controls.Add(Me.cboPort)
        Me.grp01.Controls.Add(Me.lblTitle01)
        Me.grp01.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.grp01.Location = New System.Drawing.Point(16, 16)
        Me.grp01.Name = "grp01"
        Me.grp01.Size = New System.Drawing.Size(216, 192)
        Me.grp01.TabIndex = 0
        Me.grp01.TabStop = False
        Me.grp01.Text = "基本設定"
        '
        'cboStopBit
        '
        Me.cboStopBit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStopBit.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.cboStopBit.FormattingEnabled = True
        Me.cboStopBit.Location = New System.Drawing.Point(88, 152)
        Me.cboStopBit.Margin = New System.Windows.Forms.Padding(2)
        Me.cboStopBit.Name = "cboStopBit"
        Me.cboStopBit.Size = New System.Drawing.Size(103, 21)
        Me.cboStopBit.TabIndex = 4
        '
        'lblTitle05
        '
        Me.lblTitle05.AutoSize = True
        Me.lblTitle05.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.lblTitle05.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTitle05.Location = New System.Drawing.Point(16, 156)
        Me.lblTitle05.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle05.Name = "lblTitle05"
        Me.lblTitle05.Size = New System.Drawing.Size(61, 13)
        Me.lblTitle05.TabIndex = 44
        Me.lblTitle05.Text = "ｽﾄｯﾌﾟﾋﾞｯﾄ"
        '
        'cboParity
        '
        Me.cboParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParity.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.cboParity.FormattingEnabled = True
        Me.cboParity.Location = New System.Drawing.Point(88, 120)
        Me.cboParity.Margin = New System.Windows.Forms.Padding(2)
        Me.cboParity.Name = "cboParity"
        Me.cboParity.Size = New System.Drawing.Size(103, 21)
        Me.cboParity.TabIndex = 3
        '
        'lblTitle04
        '
        Me.lblTitle04.AutoSize = True
        Me.lblTitle04.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.lblTitle04.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTitle04.Location = New System.Drawing.Point(16, 124)
        Me.lblTitle04.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle04.Name = "lblTitle04"
        Me.lblTitle04.Size = New System.Drawing.Size(39, 13)
        Me.lblTitle04.TabIndex = 43
        Me.lblTitle04.Text = "ﾊﾟﾘﾃｨ"
        '
        'cboDataLen
        '
        Me.cboDataLen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDataLen.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.cboDataLen.FormattingEnabled = True
        Me.cboDataLen.Location = New System.Drawing.Point(88, 88)
        Me.cboDataLen.Margin = New System.Windows.Forms.Padding(2)
        Me.cboDataLen.Name = "cboDataLen"
        Me.cboDataLen.Size = New System.Drawing.Size(103, 21)
        Me.cboDataLen.TabIndex = 2
        '
        'lblTitle03
        '
        Me.lblTitle03.AutoSize = True
        Me.lblTitle03.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.lblTitle03.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTitle03.Location = New System.Drawing.Point(16, 92)
        Me.lblTitle03.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle03.Name = "lblTitle03"
        Me.lblTitle03.Size = New System.Drawing.Size(56, 13)
        Me.lblTitle03.TabIndex = 42
        Me.lblTitle03.Text = "ﾃﾞｰﾀﾋﾞｯﾄ"
        '
        'cboBaudrate
        '
        Me.cboBaudrate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBaudrate.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.cboBaudrate.FormattingEnabled = True
        Me.cboBaudrate.Location = New System.Drawing.Point(88, 56)
        Me.cboBaudrate.Margin = New System.Windows.Forms.Padding(2)
        Me.cboBaudrate.Name = "cboBaudrate"
        Me.cboBaudrate.Size = New System.Drawing.Size(103, 21)
        Me.cboBaudrate.TabIndex = 1
        '
        'lblTitle02
        '
        Me.lblTitle02.AutoSize = True
        Me.lblTitle02.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.lblTitle02.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTitle02.Location = New System.Drawing.Point(16, 60)
        Me.lblTitle02.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle02.Name = "lblTitle02"
        Me.lblTitle02.Size = New System.Drawing.Size(59, 13)
        Me.lblTitle02.TabIndex = 41
        Me.lblTitle02.Text = "通信速度"
        '
        'cboPort
        '
        Me.cboPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPort.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.cboPort.FormattingEnabled = True
        Me.cboPort.Location = New System.Drawing.Point(88, 24)
        Me.cboPort.Margin = New System.Windows.Forms.Padding(2)
        Me.cboPort.Name = "cboPort"
        Me.cboPort.Size = New System.Drawing.Size(103, 21)
        Me.cboPort.TabIndex = 0
        '
        'lblTitle01
        '
        Me.lblTitle01.AutoSize = True
        Me.lblTitle01.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.lblTitle01.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTitle01.Location = New System.Drawing.Point(16, 28)
        Me.lblTitle01.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle01.Name = "lblTitle01"
        Me.lblTitle01.Size = New System.Drawing.Size(60, 13)
        Me.lblTitle01.TabIndex = 40
        Me.lblTitle01.Text = "COMﾎﾟｰﾄ"
        '
        'btnHelp
        '
        Me.btnHelp.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.btnHelp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnHelp.Location = New System.Drawing.Point(148, 386)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 32)
        Me.btnHelp.TabIndex = 5
        Me.btnHelp.Text = "ヘルプ"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'chkSelectAll
        '
        Me.chkSelectAll.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSelectAll.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.chkSelectAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkSelectAll.Location = New System.Drawing.Point(20, 386)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(80, 32)
        Me.chkSelectAll.TabIndex = 4
        Me.chkSelectAll.Text = "全表示"
        Me.chkSelectAll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSelectAll.UseVisualStyleBackColor = True
        '
        'grp08
        '
        Me.grp08.Controls.Add(Me.cboBlind)
        Me.grp08.Controls.Add(Me.chkBlindAll)
        Me.grp08.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.grp08.Location = New System.Drawing.Point(318, 362)
        Me.grp08.Name = "grp08"
        Me.grp08.Size = New System.Drawing.Size(314, 72)
        Me.grp08.TabIndex = 3
        Me.grp08.TabStop = False
        Me.grp08.Text = "表示（ﾌﾞﾗｲﾝﾄﾞ機能）"
        '
        'cboBlind
        '
        Me.cboBlind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBlind.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.cboBlind.FormattingEnabled = True
        Me.cboBlind.Location = New System.Drawing.Point(98, 31)
        Me.cboBlind.Margin = New System.Windows.Forms.Padding(2)
        Me.cboBlind.Name = "cboBlind"
        Me.cboBlind.Size = New System.Drawing.Size(196, 21)
        Me.cboBlind.TabIndex = 4
        '
        'chkBlindAll
        '
        Me.chkBlindAll.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkBlindAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkBlindAll.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkBlindAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkBlindAll.Location = New System.Drawing.Point(6, 24)
        Me.chkBlindAll.Name = "chkBlindAll"
        Me.chkBlindAll.Size = New System.Drawing.Size(80, 32)
        Me.chkBlindAll.TabIndex = 0
        Me.chkBlindAll.Text = "全非表示"
        Me.chkBlindAll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkBlindAll.UseVisualStyleBackColor = True
        '
        'grp07
        '
        Me.grp07.Controls.Add(Me.ctrlSndStatus)
        Me.grp07.Controls.Add(Me.ctrlErrStatus)
        Me.grp07.Controls.Add(Me.Label2)
        Me.grp07.Controls.Add(Me.Label1)
        Me.grp07.Controls.Add(Me.lblRcvData)
        Me.grp07.Controls.Add(Me.txtSndCmd)
        Me.grp07.Controls.Add(Me.lblTitle14)
        Me.grp07.Controls.Add(Me.lblTitle11)
        Me.grp07.Controls.Add(Me.lblTitle12)
        Me.grp07.Controls.Add(Me.lblTitle13)
        Me.grp07.Controls.Add(Me.btnSndCmd)
        Me.grp07.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.grp07.Location = New System.Drawing.Point(8, 257)
        Me.grp07.Name = "grp07"
        Me.grp07.Size = New System.Drawing.Size(652, 88)
        Me.grp07.TabIndex = 1
        Me.grp07.TabStop = False
        Me.grp07.Text = "通信接続確認"
        '
        'ctrlSndStatus
        '
        Me.ctrlSndStatus.LampStatus = CType(SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.LAMP_OFF, SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS)
        Me.ctrlSndStatus.Location = New System.Drawing.Point(627, 12)
        Me.ctrlSndStatus.Name = "ctrlSndStatus"
        Me.ctrlSndStatus.Size = New System.Drawing.Size(16, 16)
        Me.ctrlSndStatus.TabIndex = 71
        '
        'ctrlErrStatus
        '
        Me.ctrlErrStatus.LampStatus = CType(SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.LAMP_OFF, SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS)
        Me.ctrlErrStatus.Location = New System.Drawing.Point(627, 33)
        Me.ctrlErrStatus.Name = "ctrlErrStatus"
        Me.ctrlErrStatus.Size = New System.Drawing.Size(16, 16)
        Me.ctrlErrStatus.TabIndex = 70
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(56, 25)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 63
        Me.Label2.Text = "[STX]"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(208, 25)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "[ETX]"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRcvData
        '
        Me.lblRcvData.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRcvData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRcvData.Location = New System.Drawing.Point(312, 21)
        Me.lblRcvData.Name = "lblRcvData"
        Me.lblRcvData.Size = New System.Drawing.Size(224, 20)
        Me.lblRcvData.TabIndex = 2
        Me.lblRcvData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSndCmd
        '
        Me.txtSndCmd.Location = New System.Drawing.Point(96, 21)
        Me.txtSndCmd.Name = "txtSndCmd"
        Me.txtSndCmd.Size = New System.Drawing.Size(112, 20)
        Me.txtSndCmd.TabIndex = 1
        '
        'lblTitle14
        '
        Me.lblTitle14.AutoSize = True
        Me.lblTitle14.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.lblTitle14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTitle14.Location = New System.Drawing.Point(551, 33)
        Me.lblTitle14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle14.Name = "lblTitle14"
        Me.lblTitle14.Size = New System.Drawing.Size(52, 13)
        Me.lblTitle14.TabIndex = 61
        Me.lblTitle14.Text = "ﾀｲﾑｱｳﾄ"
        '
        'lblTitle11
        '
        Me.lblTitle11.AutoSize = True
        Me.lblTitle11.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.lblTitle11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTitle11.Location = New System.Drawing.Point(8, 16)
        Me.lblTitle11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle11.Name = "lblTitle11"
        Me.lblTitle11.Size = New System.Drawing.Size(33, 13)
        Me.lblTitle11.TabIndex = 60
        Me.lblTitle11.Text = "送信"
        '
        'lblTitle12
        '
        Me.lblTitle12.AutoSize = True
        Me.lblTitle12.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.lblTitle12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTitle12.Location = New System.Drawing.Point(256, 16)
        Me.lblTitle12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle12.Name = "lblTitle12"
        Me.lblTitle12.Size = New System.Drawing.Size(33, 13)
        Me.lblTitle12.TabIndex = 60
        Me.lblTitle12.Text = "受信"
        '
        'lblTitle13
        '
        Me.lblTitle13.AutoSize = True
        Me.lblTitle13.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.lblTitle13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTitle13.Location = New System.Drawing.Point(551, 16)
        Me.lblTitle13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle13.Name = "lblTitle13"
        Me.lblTitle13.Size = New System.Drawing.Size(33, 13)
        Me.lblTitle13.TabIndex = 60
        Me.lblTitle13.Text = "送信"
        '
        'btnSndCmd
        '
        Me.btnSndCmd.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSndCmd.Location = New System.Drawing.Point(104, 48)
        Me.btnSndCmd.Name = "btnSndCmd"
        Me.btnSndCmd.Size = New System.Drawing.Size(96, 32)
        Me.btnSndCmd.TabIndex = 3
        Me.btnSndCmd.Text = "通信接続確認"
        Me.btnSndCmd.UseVisualStyleBackColor = True
        '
        'pnlBase
        '
        Me.pnlBase.AutoScroll = True
        Me.pnlBase.Controls.Add(Me.grpBase)
        Me.pnlBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBase.Location = New System.Drawing.Point(0, 0)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(792, 594)
        Me.pnlBase.TabIndex = 0
        '
        'fWndComSettings
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(792, 594)
        Me.Controls.Add(Me.pnlBase)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "fWndComSettings"
        Me.Text = "fWndComSettings"
        Me.grpBase.ResumeLayout(False)
        Me.grp09.ResumeLayout(False)
        Me.grp00.ResumeLayout(False)
        Me.grp03.ResumeLayout(False)
        CType(Me.nudAddress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp02.ResumeLayout(False)
        Me.grp06.ResumeLayout(False)
        Me.grp06.PerformLayout()
        CType(Me.nudRetryCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp04.ResumeLayout(False)
        Me.grp04.PerformLayout()
        CType(Me.nudTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp05.ResumeLayout(False)
        Me.grp05.PerformLayout()
        CType(Me.nudSmplTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp01.ResumeLayout(False)
        Me.grp01.PerformLayout()
        Me.grp08.ResumeLayout(False)
        Me.grp07.ResumeLayout(False)
        Me.grp07.PerformLayout()
        Me.pnlBase.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpBase As System.Windows.Forms.GroupBox
    Friend WithEvents grp09 As System.Windows.Forms.GroupBox
    Friend WithEvents lblVer As System.Windows.Forms.Label
    Friend WithEvents btnVer As System.Windows.Forms.Button
    Friend WithEvents grp00 As System.Windows.Forms.GroupBox
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents grp03 As System.Windows.Forms.GroupBox
    Friend WithEvents nudAddress As System.Windows.Forms.NumericUpDown
    Friend WithEvents grp02 As System.Windows.Forms.GroupBox
    Friend WithEvents cboBcc As System.Windows.Forms.ComboBox
    Friend WithEvents grp06 As System.Windows.Forms.GroupBox
    Friend WithEvents nudRetryCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTitle08 As System.Windows.Forms.Label
    Friend WithEvents grp04 As System.Windows.Forms.GroupBox
    Friend WithEvents nudTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTitle06 As System.Windows.Forms.Label
    Friend WithEvents grp05 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTitle07 As System.Windows.Forms.Label
    Friend WithEvents nudSmplTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents grp01 As System.Windows.Forms.GroupBox
    Friend WithEvents cboStopBit As System.Windows.Forms.ComboBox
    Friend WithEvents lblTitle05 As System.Windows.Forms.Label
    Friend WithEvents cboParity As System.Windows.Forms.ComboBox
    Friend WithEvents lblTitle04 As System.Windows.Forms.Label
    Friend WithEvents cboDataLen As System.Windows.Forms.ComboBox
    Friend WithEvents lblTitle03 As System.Windows.Forms.Label
    Friend WithEvents cboBaudrate As System.Windows.Forms.ComboBox
    Friend WithEvents lblTitle02 As System.Windows.Forms.Label
    Friend WithEvents cboPort As System.Windows.Forms.ComboBox
    Friend WithEvents lblTitle01 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents grp08 As System.Windows.Forms.GroupBox
    Friend WithEvents chkBlindAll As System.Windows.Forms.CheckBox
    Friend WithEvents grp07 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblRcvData As System.Windows.Forms.Label
    Friend WithEvents txtSndCmd As System.Windows.Forms.TextBox
    Friend WithEvents lblTitle14 As System.Windows.Forms.Label
    Friend WithEvents lblTitle11 As System.Windows.Forms.Label
    Friend WithEvents lblTitle12 As System.Windows.Forms.Label
    Friend WithEvents lblTitle13 As System.Windows.Forms.Label
    Friend WithEvents btnSndCmd As System.Windows.Forms.Button
    Friend WithEvents cboBlind As System.Windows.Forms.ComboBox
    Friend WithEvents pnlBase As System.Windows.Forms.Panel
    Friend WithEvents ctrlSndStatus As uLampControl
    Friend WithEvents ctrlErrStatus As uLampControl
End Class
End Namespace
