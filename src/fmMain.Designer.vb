<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmMain
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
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

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmMain))
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.cmdUpdateProg = New System.Windows.Forms.Button()
        Me.lblProgID = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.tabPage = New C1.Win.C1Command.C1DockingTab()
        Me.pag1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdResend = New System.Windows.Forms.Button()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.cmdViewLog = New System.Windows.Forms.Button()
        Me.fgList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.cmdExec = New System.Windows.Forms.Button()
        Me.pag2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.tabStore = New C1.Win.C1Command.C1DockingTab()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.fgStore = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.C1DockingTabPage2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.fgStoreMT = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.cmdCheckData = New System.Windows.Forms.Button()
        Me.cmdSendLog = New System.Windows.Forms.Button()
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerStart = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.C1DockingTabPage3 = New C1.Win.C1Command.C1DockingTabPage()
        Me.fgStoreSC = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pnlBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.tabPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPage.SuspendLayout()
        Me.pag1.SuspendLayout()
        CType(Me.fgList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag2.SuspendLayout()
        CType(Me.tabStore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabStore.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        CType(Me.fgStore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1DockingTabPage2.SuspendLayout()
        CType(Me.fgStoreMT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1DockingTabPage3.SuspendLayout()
        CType(Me.fgStoreSC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottom.Controls.Add(Me.lblMsg)
        Me.pnlBottom.Controls.Add(Me.lblMode)
        Me.pnlBottom.Controls.Add(Me.cmdExit)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 501)
        Me.pnlBottom.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(771, 48)
        Me.pnlBottom.TabIndex = 1
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsg.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(162, 4)
        Me.lblMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(497, 41)
        Me.lblMsg.TabIndex = 12
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMode
        '
        Me.lblMode.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblMode.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblMode.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblMode.Location = New System.Drawing.Point(9, 11)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(146, 31)
        Me.lblMode.TabIndex = 11
        Me.lblMode.Text = "lblMode"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExit
        '
        Me.cmdExit.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(666, 4)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(92, 38)
        Me.cmdExit.TabIndex = 10
        Me.cmdExit.Text = "結束"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlTop.Controls.Add(Me.lblDate)
        Me.pnlTop.Controls.Add(Me.cmdUpdateProg)
        Me.pnlTop.Controls.Add(Me.lblProgID)
        Me.pnlTop.Controls.Add(Me.lblTitle)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(771, 48)
        Me.pnlTop.TabIndex = 2
        '
        'lblDate
        '
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblDate.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(621, 9)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(146, 31)
        Me.lblDate.TabIndex = 2
        Me.lblDate.Text = "2014-09-11"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdUpdateProg
        '
        Me.cmdUpdateProg.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUpdateProg.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdUpdateProg.Location = New System.Drawing.Point(163, 9)
        Me.cmdUpdateProg.Name = "cmdUpdateProg"
        Me.cmdUpdateProg.Size = New System.Drawing.Size(93, 37)
        Me.cmdUpdateProg.TabIndex = 18
        Me.cmdUpdateProg.Text = "更新版本"
        Me.cmdUpdateProg.UseVisualStyleBackColor = False
        '
        'lblProgID
        '
        Me.lblProgID.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblProgID.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgID.Location = New System.Drawing.Point(12, 11)
        Me.lblProgID.Name = "lblProgID"
        Me.lblProgID.Size = New System.Drawing.Size(151, 31)
        Me.lblProgID.TabIndex = 1
        Me.lblProgID.Text = "HookSend"
        Me.lblProgID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(263, 7)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(262, 41)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "HookSend轉檔服務"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlMain.Controls.Add(Me.tabPage)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 48)
        Me.pnlMain.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(771, 501)
        Me.pnlMain.TabIndex = 3
        '
        'tabPage
        '
        Me.tabPage.Controls.Add(Me.pag1)
        Me.tabPage.Controls.Add(Me.pag2)
        Me.tabPage.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.tabPage.Location = New System.Drawing.Point(4, 4)
        Me.tabPage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabPage.Name = "tabPage"
        Me.tabPage.SelectedIndex = 2
        Me.tabPage.SelectedTabBold = True
        Me.tabPage.Size = New System.Drawing.Size(763, 445)
        Me.tabPage.TabAreaBorder = True
        Me.tabPage.TabIndex = 1
        Me.tabPage.TabLayout = C1.Win.C1Command.ButtonLayoutEnum.Vertical
        Me.tabPage.TabStyle = C1.Win.C1Command.TabStyleEnum.PropertyPage3D
        Me.tabPage.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
        Me.tabPage.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
        '
        'pag1
        '
        Me.pag1.CaptionText = "作業"
        Me.pag1.Controls.Add(Me.cmdResend)
        Me.pag1.Controls.Add(Me.cmdStop)
        Me.pag1.Controls.Add(Me.cmdViewLog)
        Me.pag1.Controls.Add(Me.fgList)
        Me.pag1.Controls.Add(Me.cmdExec)
        Me.pag1.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.pag1.Location = New System.Drawing.Point(1, 31)
        Me.pag1.Name = "pag1"
        Me.pag1.Size = New System.Drawing.Size(761, 413)
        Me.pag1.TabIndex = 0
        Me.pag1.Text = "作業"
        '
        'cmdResend
        '
        Me.cmdResend.BackColor = System.Drawing.SystemColors.Control
        Me.cmdResend.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdResend.Location = New System.Drawing.Point(239, 13)
        Me.cmdResend.Name = "cmdResend"
        Me.cmdResend.Size = New System.Drawing.Size(93, 37)
        Me.cmdResend.TabIndex = 19
        Me.cmdResend.Text = "補傳送"
        Me.cmdResend.UseVisualStyleBackColor = False
        Me.cmdResend.Visible = False
        '
        'cmdStop
        '
        Me.cmdStop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStop.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdStop.Location = New System.Drawing.Point(503, 16)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(93, 37)
        Me.cmdStop.TabIndex = 15
        Me.cmdStop.Text = "停止服務"
        Me.cmdStop.UseVisualStyleBackColor = False
        Me.cmdStop.Visible = False
        '
        'cmdViewLog
        '
        Me.cmdViewLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdViewLog.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdViewLog.Location = New System.Drawing.Point(110, 13)
        Me.cmdViewLog.Name = "cmdViewLog"
        Me.cmdViewLog.Size = New System.Drawing.Size(112, 37)
        Me.cmdViewLog.TabIndex = 16
        Me.cmdViewLog.Text = "查看記錄檔"
        Me.cmdViewLog.UseVisualStyleBackColor = False
        '
        'fgList
        '
        Me.fgList.ColumnInfo = "10,0,0,0,0,120,Columns:"
        Me.fgList.ExtendLastCol = True
        Me.fgList.FixedCols = 0
        Me.fgList.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.fgList.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgList.Location = New System.Drawing.Point(3, 56)
        Me.fgList.Name = "fgList"
        Me.fgList.NodeClosedPicture = Nothing
        Me.fgList.NodeOpenPicture = Nothing
        Me.fgList.OutlineCol = -1
        Me.fgList.RowHeightMin = 30
        Me.fgList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ByRow
        Me.fgList.Size = New System.Drawing.Size(751, 354)
        Me.fgList.StyleInfo = resources.GetString("fgList.StyleInfo")
        Me.fgList.TabIndex = 14
        Me.fgList.TreeColor = System.Drawing.Color.DarkGray
        Me.fgList.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'cmdExec
        '
        Me.cmdExec.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExec.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdExec.Location = New System.Drawing.Point(602, 16)
        Me.cmdExec.Name = "cmdExec"
        Me.cmdExec.Size = New System.Drawing.Size(93, 37)
        Me.cmdExec.TabIndex = 13
        Me.cmdExec.Text = "啟動服務"
        Me.cmdExec.UseVisualStyleBackColor = False
        '
        'pag2
        '
        Me.pag2.Controls.Add(Me.tabStore)
        Me.pag2.Controls.Add(Me.cmdCheckData)
        Me.pag2.Controls.Add(Me.cmdSendLog)
        Me.pag2.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.pag2.Location = New System.Drawing.Point(1, 31)
        Me.pag2.Name = "pag2"
        Me.pag2.Size = New System.Drawing.Size(761, 413)
        Me.pag2.TabIndex = 1
        Me.pag2.Text = "設定"
        '
        'tabStore
        '
        Me.tabStore.Controls.Add(Me.C1DockingTabPage1)
        Me.tabStore.Controls.Add(Me.C1DockingTabPage2)
        Me.tabStore.Controls.Add(Me.C1DockingTabPage3)
        Me.tabStore.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabStore.Location = New System.Drawing.Point(42, 13)
        Me.tabStore.Name = "tabStore"
        Me.tabStore.SelectedIndex = 2
        Me.tabStore.Size = New System.Drawing.Size(660, 397)
        Me.tabStore.TabIndex = 22
        Me.tabStore.TabsSpacing = 1
        Me.tabStore.TabStyle = C1.Win.C1Command.TabStyleEnum.PropertyPage3D
        Me.tabStore.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2007Blue
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.CaptionText = "TabPage1"
        Me.C1DockingTabPage1.Controls.Add(Me.fgStore)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 31)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(658, 365)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "UberEats平台"
        '
        'fgStore
        '
        Me.fgStore.Cols = 3
        Me.fgStore.ColumnInfo = "3,0,0,0,0,130,Columns:"
        Me.fgStore.ExtendLastCol = True
        Me.fgStore.FixedCols = 0
        Me.fgStore.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgStore.Location = New System.Drawing.Point(28, 16)
        Me.fgStore.Name = "fgStore"
        Me.fgStore.NodeClosedPicture = Nothing
        Me.fgStore.NodeOpenPicture = Nothing
        Me.fgStore.OutlineCol = -1
        Me.fgStore.RowHeightMin = 30
        Me.fgStore.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ByRow
        Me.fgStore.Size = New System.Drawing.Size(601, 337)
        Me.fgStore.StyleInfo = resources.GetString("fgStore.StyleInfo")
        Me.fgStore.TabIndex = 15
        Me.fgStore.TreeColor = System.Drawing.Color.DarkGray
        Me.fgStore.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'C1DockingTabPage2
        '
        Me.C1DockingTabPage2.Controls.Add(Me.fgStoreMT)
        Me.C1DockingTabPage2.Location = New System.Drawing.Point(1, 31)
        Me.C1DockingTabPage2.Name = "C1DockingTabPage2"
        Me.C1DockingTabPage2.Size = New System.Drawing.Size(658, 365)
        Me.C1DockingTabPage2.TabIndex = 1
        Me.C1DockingTabPage2.Text = "MT平台(calravik)"
        '
        'fgStoreMT
        '
        Me.fgStoreMT.Cols = 3
        Me.fgStoreMT.ColumnInfo = "3,0,0,0,0,130,Columns:"
        Me.fgStoreMT.ExtendLastCol = True
        Me.fgStoreMT.FixedCols = 0
        Me.fgStoreMT.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgStoreMT.Location = New System.Drawing.Point(29, 14)
        Me.fgStoreMT.Name = "fgStoreMT"
        Me.fgStoreMT.NodeClosedPicture = Nothing
        Me.fgStoreMT.NodeOpenPicture = Nothing
        Me.fgStoreMT.OutlineCol = -1
        Me.fgStoreMT.RowHeightMin = 30
        Me.fgStoreMT.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ByRow
        Me.fgStoreMT.Size = New System.Drawing.Size(601, 337)
        Me.fgStoreMT.StyleInfo = resources.GetString("fgStoreMT.StyleInfo")
        Me.fgStoreMT.TabIndex = 16
        Me.fgStoreMT.TreeColor = System.Drawing.Color.DarkGray
        Me.fgStoreMT.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'cmdCheckData
        '
        Me.cmdCheckData.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCheckData.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdCheckData.Location = New System.Drawing.Point(661, 360)
        Me.cmdCheckData.Name = "cmdCheckData"
        Me.cmdCheckData.Size = New System.Drawing.Size(93, 37)
        Me.cmdCheckData.TabIndex = 21
        Me.cmdCheckData.Text = "資料檢查"
        Me.cmdCheckData.UseVisualStyleBackColor = False
        Me.cmdCheckData.Visible = False
        '
        'cmdSendLog
        '
        Me.cmdSendLog.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSendLog.Font = New System.Drawing.Font("新細明體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.cmdSendLog.Location = New System.Drawing.Point(650, 373)
        Me.cmdSendLog.Name = "cmdSendLog"
        Me.cmdSendLog.Size = New System.Drawing.Size(108, 37)
        Me.cmdSendLog.TabIndex = 17
        Me.cmdSendLog.Text = "系統回報"
        Me.cmdSendLog.UseVisualStyleBackColor = False
        Me.cmdSendLog.Visible = False
        '
        'C1SizerLight1
        '
        Me.C1SizerLight1.ResizeFonts = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'C1DockingTabPage3
        '
        Me.C1DockingTabPage3.Controls.Add(Me.fgStoreSC)
        Me.C1DockingTabPage3.Location = New System.Drawing.Point(1, 31)
        Me.C1DockingTabPage3.Name = "C1DockingTabPage3"
        Me.C1DockingTabPage3.Size = New System.Drawing.Size(658, 365)
        Me.C1DockingTabPage3.TabIndex = 2
        Me.C1DockingTabPage3.Text = "問券調查平台"
        '
        'fgStoreSC
        '
        Me.fgStoreSC.Cols = 3
        Me.fgStoreSC.ColumnInfo = "3,0,0,0,0,130,Columns:"
        Me.fgStoreSC.ExtendLastCol = True
        Me.fgStoreSC.FixedCols = 0
        Me.fgStoreSC.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fgStoreSC.Location = New System.Drawing.Point(29, 14)
        Me.fgStoreSC.Name = "fgStoreSC"
        Me.fgStoreSC.NodeClosedPicture = Nothing
        Me.fgStoreSC.NodeOpenPicture = Nothing
        Me.fgStoreSC.OutlineCol = -1
        Me.fgStoreSC.RowHeightMin = 30
        Me.fgStoreSC.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ByRow
        Me.fgStoreSC.Size = New System.Drawing.Size(601, 337)
        Me.fgStoreSC.StyleInfo = resources.GetString("fgStoreSC.StyleInfo")
        Me.fgStoreSC.TabIndex = 17
        Me.fgStoreSC.TreeColor = System.Drawing.Color.DarkGray
        Me.fgStoreSC.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'fmMain
        '
        Me.C1SizerLight1.SetAutoResize(Me, True)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(771, 549)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "fmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "HookSend"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        CType(Me.tabPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPage.ResumeLayout(False)
        Me.pag1.ResumeLayout(False)
        CType(Me.fgList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag2.ResumeLayout(False)
        CType(Me.tabStore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabStore.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        CType(Me.fgStore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1DockingTabPage2.ResumeLayout(False)
        CType(Me.fgStoreMT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1DockingTabPage3.ResumeLayout(False)
        CType(Me.fgStoreSC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents tabPage As C1.Win.C1Command.C1DockingTab
    Friend WithEvents pag1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents pag2 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1SizerLight1 As C1.Win.C1Sizer.C1SizerLight
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblProgID As System.Windows.Forms.Label
    Friend WithEvents cmdExec As System.Windows.Forms.Button
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents fgList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TimerStart As System.Windows.Forms.Timer
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents cmdViewLog As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents fgStore As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents cmdSendLog As System.Windows.Forms.Button
    Friend WithEvents cmdUpdateProg As System.Windows.Forms.Button
    Friend WithEvents cmdResend As System.Windows.Forms.Button
    Friend WithEvents cmdCheckData As System.Windows.Forms.Button
    Friend WithEvents tabStore As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1DockingTabPage2 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents fgStoreMT As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents C1DockingTabPage3 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents fgStoreSC As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

End Class
