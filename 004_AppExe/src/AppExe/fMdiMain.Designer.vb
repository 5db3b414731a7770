Namespace AppExe
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMdiMain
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMdiMain))
        Me.mnuBase = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCom = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuComSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFunction = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelectAuto = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelectTrend = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInitLoader = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInitWork = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEnd = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDebug = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDebugProgramR = New System.Windows.Forms.ToolStripMenuItem
        Me.stbMain = New System.Windows.Forms.StatusStrip
        Me.prgStatus = New System.Windows.Forms.ToolStripProgressBar
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblTitle = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblFileName = New System.Windows.Forms.ToolStripStatusLabel
        Me.tspMain = New System.Windows.Forms.ToolStrip
        Me.btnFileOpen = New System.Windows.Forms.ToolStripButton
        Me.btnFileSave = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btnRead = New System.Windows.Forms.ToolStripButton
        Me.btnWrite = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btnAtStart = New System.Windows.Forms.ToolStripButton
        Me.btnAtStop = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btnHelp = New System.Windows.Forms.ToolStripButton
        Me.pnlFunction = New System.Windows.Forms.FlowLayoutPanel
        Me.pnlRadio = New System.Windows.Forms.Panel
        Me.ctrlMain = New MainControl.uMainControl
        Me.mnuDebugProgramW = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBase.SuspendLayout()
        Me.stbMain.SuspendLayout()
        Me.tspMain.SuspendLayout()
        Me.pnlFunction.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuBase
        '
        Me.mnuBase.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuCom, Me.mnuFunction, Me.mnuSelect, Me.mnuInit, Me.mnuEnd, Me.mnuDebug})
        resources.ApplyResources(Me.mnuBase, "mnuBase")
        Me.mnuBase.Name = "mnuBase"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOpen, Me.mnuFileSave, Me.mnuFileSaveAs})
        Me.mnuFile.Name = "mnuFile"
        resources.ApplyResources(Me.mnuFile, "mnuFile")
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        resources.ApplyResources(Me.mnuFileOpen, "mnuFileOpen")
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Image = My.Resources.Resources.saveHS
        Me.mnuFileSave.Name = "mnuFileSave"
        resources.ApplyResources(Me.mnuFileSave, "mnuFileSave")
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        resources.ApplyResources(Me.mnuFileSaveAs, "mnuFileSaveAs")
        '
        'mnuCom
        '
        Me.mnuCom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuComSettings})
        Me.mnuCom.Name = "mnuCom"
        resources.ApplyResources(Me.mnuCom, "mnuCom")
        '
        'mnuComSettings
        '
        Me.mnuComSettings.Name = "mnuComSettings"
        resources.ApplyResources(Me.mnuComSettings, "mnuComSettings")
        '
        'mnuFunction
        '
        Me.mnuFunction.Name = "mnuFunction"
        resources.ApplyResources(Me.mnuFunction, "mnuFunction")
        '
        'mnuSelect
        '
        Me.mnuSelect.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectAuto, Me.mnuSelectTrend})
        Me.mnuSelect.Name = "mnuSelect"
        resources.ApplyResources(Me.mnuSelect, "mnuSelect")
        '
        'mnuSelectAuto
        '
        Me.mnuSelectAuto.Name = "mnuSelectAuto"
        resources.ApplyResources(Me.mnuSelectAuto, "mnuSelectAuto")
        '
        'mnuSelectTrend
        '
        Me.mnuSelectTrend.Name = "mnuSelectTrend"
        resources.ApplyResources(Me.mnuSelectTrend, "mnuSelectTrend")
        '
        'mnuInit
        '
        Me.mnuInit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInitLoader, Me.mnuInitWork})
        Me.mnuInit.Name = "mnuInit"
        resources.ApplyResources(Me.mnuInit, "mnuInit")
        '
        'mnuInitLoader
        '
        Me.mnuInitLoader.Name = "mnuInitLoader"
        resources.ApplyResources(Me.mnuInitLoader, "mnuInitLoader")
        '
        'mnuInitWork
        '
        Me.mnuInitWork.Name = "mnuInitWork"
        resources.ApplyResources(Me.mnuInitWork, "mnuInitWork")
        '
        'mnuEnd
        '
        Me.mnuEnd.Name = "mnuEnd"
        resources.ApplyResources(Me.mnuEnd, "mnuEnd")
        '
        'mnuDebug
        '
        Me.mnuDebug.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDebugProgramR, Me.mnuDebugProgramW})
        Me.mnuDebug.Name = "mnuDebug"
        resources.ApplyResources(Me.mnuDebug, "mnuDebug")
        '
        'mnuDebugProgramR
        '
        Me.mnuDebugProgramR.Name = "mnuDebugProgramR"
        resources.ApplyResources(Me.mnuDebugProgramR, "mnuDebugProgramR")
        '
        'stbMain
        '
        Me.stbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.prgStatus, Me.lblStatus, Me.lblTitle, Me.lblFileName})
        resources.ApplyResources(Me.stbMain, "stbMain")
        Me.stbMain.Name = "stbMain"
        '
        'prgStatus
        '
        Me.prgStatus.Name = "prgStatus"
        resources.ApplyResources(Me.prgStatus, "prgStatus")
        Me.prgStatus.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prgStatus.Value = 50
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        '
        'lblTitle
        '
        Me.lblTitle.Name = "lblTitle"
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        '
        'lblFileName
        '
        Me.lblFileName.Name = "lblFileName"
        resources.ApplyResources(Me.lblFileName, "lblFileName")
        '
        'tspMain
        '
        Me.tspMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFileOpen, Me.btnFileSave, Me.toolStripSeparator1, Me.btnRead, Me.btnWrite, Me.toolStripSeparator2, Me.btnAtStart, Me.btnAtStop, Me.ToolStripSeparator3, Me.btnHelp})
        resources.ApplyResources(Me.tspMain, "tspMain")
        Me.tspMain.Name = "tspMain"
        '
        'btnFileOpen
        '
        Me.btnFileOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.btnFileOpen, "btnFileOpen")
        Me.btnFileOpen.Name = "btnFileOpen"
        '
        'btnFileSave
        '
        Me.btnFileSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.btnFileSave, "btnFileSave")
        Me.btnFileSave.Name = "btnFileSave"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        resources.ApplyResources(Me.toolStripSeparator1, "toolStripSeparator1")
        '
        'btnRead
        '
        Me.btnRead.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRead.Image = My.Resources.Resources.ARW09DN
        resources.ApplyResources(Me.btnRead, "btnRead")
        Me.btnRead.Name = "btnRead"
        '
        'btnWrite
        '
        Me.btnWrite.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnWrite.Image = My.Resources.Resources.ARW09UP
        resources.ApplyResources(Me.btnWrite, "btnWrite")
        Me.btnWrite.Name = "btnWrite"
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        resources.ApplyResources(Me.toolStripSeparator2, "toolStripSeparator2")
        '
        'btnAtStart
        '
        Me.btnAtStart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAtStart.Image = My.Resources.Resources.iStart
        resources.ApplyResources(Me.btnAtStart, "btnAtStart")
        Me.btnAtStart.Name = "btnAtStart"
        '
        'btnAtStop
        '
        Me.btnAtStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAtStop.Image = My.Resources.Resources.iStop
        resources.ApplyResources(Me.btnAtStop, "btnAtStop")
        Me.btnAtStop.Name = "btnAtStop"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'btnHelp
        '
        Me.btnHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnHelp.Image = My.Resources.Resources.help
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Name = "btnHelp"
        '
        'pnlFunction
        '
        Me.pnlFunction.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlFunction.Controls.Add(Me.pnlRadio)
        resources.ApplyResources(Me.pnlFunction, "pnlFunction")
        Me.pnlFunction.Name = "pnlFunction"
        '
        'pnlRadio
        '
        resources.ApplyResources(Me.pnlRadio, "pnlRadio")
        Me.pnlRadio.Name = "pnlRadio"
        '
        'ctrlMain
        '
        resources.ApplyResources(Me.ctrlMain, "ctrlMain")
        Me.ctrlMain.ComSettings = CType(resources.GetObject("ctrlMain.ComSettings"), SystemDef.SystemDefWrap.cSystemDef.COM_SETTINGS)
        Me.ctrlMain.CtrlEnabled = False
        Me.ctrlMain.Name = "ctrlMain"
        Me.ctrlMain.OsLanguage = Global.SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.JPN
        Me.ctrlMain.PoolingEnabled = False
        Me.ctrlMain.PoolingInterval = 1000
        Me.ctrlMain.SendCaption = Nothing
        Me.ctrlMain.SendCommand = Nothing
        '
        'mnuDebugProgramW
        '
        Me.mnuDebugProgramW.Name = "mnuDebugProgramW"
        resources.ApplyResources(Me.mnuDebugProgramW, "mnuDebugProgramW")
        '
        'fMdiMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ctrlMain)
        Me.Controls.Add(Me.pnlFunction)
        Me.Controls.Add(Me.tspMain)
        Me.Controls.Add(Me.stbMain)
        Me.Controls.Add(Me.mnuBase)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.mnuBase
        Me.Name = "fMdiMain"
        Me.mnuBase.ResumeLayout(False)
        Me.mnuBase.PerformLayout()
        Me.stbMain.ResumeLayout(False)
        Me.stbMain.PerformLayout()
        Me.tspMain.ResumeLayout(False)
        Me.tspMain.PerformLayout()
        Me.pnlFunction.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuBase As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFunction As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuComSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectAuto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectTrend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents stbMain As System.Windows.Forms.StatusStrip
    Friend WithEvents prgStatus As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tspMain As System.Windows.Forms.ToolStrip
    Friend WithEvents btnRead As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnWrite As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFileOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFileSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pnlFunction As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlRadio As System.Windows.Forms.Panel
    Friend WithEvents mnuInit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInitLoader As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInitWork As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAtStart As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAtStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblFileName As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblTitle As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDebug As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctrlMain As MainControl.uMainControl
    Friend WithEvents mnuDebugProgramR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDebugProgramW As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
