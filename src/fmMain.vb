' Watches a data folder for order files, turns each one into an order header and its order lines
' in the database, and then moves the file into a per-day log folder on success or back into the
' data folder as a .wait file on failure. At load the form reads its settings and arms a 30-second
' timer that presses the start button. Starting connects to the database and runs a one-second
' timer. On each tick the timer renames every *.txt to *.work and hands it to a background task,
' and at second 00 it does the same with U*.wait files. A .work file marks an order still in
' progress, and the stop and exit buttons wait on it. Option Compare Text makes every string "=",
' "<>" and ">" in the file case-insensitive.
Option Compare Text
Imports System.Windows.Forms
Imports System.IO
Imports BKCommon
Imports BKADODB
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Threading.Tasks
Public Class fmMain
    ''' <summary>
    ''' Folder scanned for order files. It comes from the DataPath setting and falls back to the
    ''' program folder when that setting is empty or the folder cannot be made.
    ''' </summary>
    Dim mDataPath As String = ""
    Dim mFilePath As String = ""
    ''' <summary>
    ''' Per-day folder (program folder plus yyyyMMdd), rebuilt on every tick before any job is
    ''' dispatched. Background tasks read it to build their log and .tout paths.
    ''' </summary>
    Dim mLogPath As String = ""
    Dim mErrFile As String = ""
    Dim msUploadTime As String = "" '上傳時間
    ''' <summary>
    ''' Set by the stop button. Timer1_Tick reads it at its end to decide whether to re-arm itself.
    ''' </summary>
    Dim mbSTOPFLAG As Boolean 'Stop Flag
    Dim msVersionID As String = "R.221103B" '程式版本
    ''' <summary>
    ''' Filled by NotifyEventHandler, one entry per call.
    ''' </summary>
    Dim mMsgList As New List(Of String)

    ''' <summary>
    ''' Runs once from the constructor after the controls exist. It sets up the grid, the data and
    ''' log folders and the timers, and leaves the form idle until TimerStart or the start button
    ''' begins the work.
    ''' </summary>
    Private Sub initForm()
        On Error GoTo initForm_Err
        Dim vDefPrinter As String = ""
        Dim sFileName As String = ""
        Dim toolTip1 As New ToolTip()

        toolTip1.SetToolTip(Me.lblProgID, App.UpdateDate)
        lblProgID.Text = msVersionID

        InitGlobal("hookjhpo.ini", ".")

        Me.Top = 0
        Me.Left = 100
        lblDate.Text = Format(Date.Today, gCalendar)
        Me.Cursor = Cursors.WaitCursor

        '文字介面初值
        fgList.Rows = 1
        ' Three columns, to match the tab-separated Time, Type and Message rows that writeFG adds.
        fgList.Cols = 3
        fgList.TextMatrix(0, 0) = " Time"
        fgList.TextMatrix(0, 1) = " Type"
        fgList.TextMatrix(0, 2) = " Message"
        fgList.ColWidth(0) = 180
        fgList.ColWidth(1) = 120
        fgList.ColWidth(2) = 420


        '取得DATA資料夾, 可能有其他路徑
        mDataPath = getIni("DataPath")
        ' A folder named in the settings is created if missing. If creation throws, the handler
        ' logs it and resumes here, and the check below then switches to the program folder.
        If Not (mDataPath = "") Then
            If Not DirExists(mDataPath) Then
                Directory.CreateDirectory(mDataPath)
            End If
        End If
        ' Also covers an empty setting, since an empty path never counts as an existing folder.
        If Not DirExists(mDataPath) Then
            mDataPath = App.Path
        End If
        '取得Log資料夾
        If Not DirExists(App.Path & "\Log") Then
            MkDir(App.Path & "\Log")
        End If

        writeFG(_T("啟動參數", ""), "DataPath:" & mDataPath)

        cmdStop.Visible = False
        cmdExec.Visible = True
        ' TimerStart clicks the start button after 30 seconds, so the service starts by itself.
        ' cmdExec_Click turns this timer off only after a successful database connection.
        TimerStart.Interval = 30000 '三十秒
        TimerStart.Enabled = True
        Timer1.Interval = 1000
        ' Timer1 stays off until cmdExec_Click connects to the database, because its jobs need
        ' goFC.
        Timer1.Enabled = False
        initCaption(Me, False)
        pag1.Text = _T("作業", "")
        pag2.Text = _T("設定", "")
        Me.Cursor = Cursors.Default
        lblMode.Text = ""
        tabPage.SelectedIndex = 0

        On Error Resume Next
        Exit Sub
initForm_Err:
        ErrorProc("initForm")
        Resume Next
    End Sub
    ''' <summary>
    ''' Reads a JSON order file and flattens it into psPOData. Header fields are joined by "|",
    ''' records end with ";", and the text ends with a count of all item and modifier rows. Store
    ''' name and a time flag come back through the ByRef arguments. The error handler logs and
    ''' resumes at the next statement, so the function can still reach lbOK = True after a field
    ''' lookup fails.
    ''' </summary>
    Private Function UBERPO_ParseJSON(ByVal psFile As String,
                                      ByRef psStoreName As String, ByRef psStoreIP As String,
                                      ByRef psPOData As String, ByRef pbOrderTimeOut As Boolean) As Boolean
        '
        '2017-10-02 JSON檔案讀入
        '
        On Error GoTo UBER_PARSEJSON_Err
        Dim lbOK As Boolean = False
        Dim lsPackage As String = ""
        '檔頭(table: OrderNotice32) 
        Dim lsOrderNo As String = ""
        Dim lsOrderDate As String = "" '0_下單日 yyyy/mm/dd
        Dim lsPickTime As String = "" '0_取餐時間 hh:mm
        Dim lsCustName As String = ""
        Dim lsRemark As String = ""
        Dim lsMealno As String = ""
        Dim lsTotAmt As String = ""
        Dim lsMiscAmt As String = ""
        Dim lsUBAN As String = "" '統一編號
        Dim lsVIPNo As String = ""
        Dim lsGoodsCode As String = ""
        Dim lsGoodsName As String = ""
        Dim lsSalesQty As String = ""
        Dim lsSalesPrice As String = ""
        Dim lsSalesAmt As String = ""
        Dim lsGoodsRemark As String = ""
        Dim lsGoodsStoreCode As String = ""
        '
        Dim liItems As Integer = 0
        Dim lisels As Integer = 0
        Dim lsGoodKinds As String = "" '1_品項: 類別, 2015-11-16 套餐改加道
        Dim lsSEQ As String = "" '1_流水號: 目前無此值暫定以1=>n
        Dim lsComboName As String = "" '1_商品名稱:
        Dim lsQty As String = "" '1_數量:
        Dim lsPrice As String = "" '1_單價:

        Dim lsPOJSON As String = ""
        Dim lsState As String = ""

        Dim larData As String = ""
        Dim lsUPTime As String = ""
        Dim lsRcvYN As String = ""
        Dim lsUpdUserID As String = ""
        Dim lsEstTime As String = ""
        Dim larEatermArray As String = ""
        Dim larPackageArray As String = ""
        Dim larCartArray As String = ""
        Dim larAmountArray As String = ""
        Dim ldMealTime As DateTime
        Dim lsPickType As String = ""
        Dim lsOrderType As String = ""
        Dim lsItemTotPrice As String = ""
        Dim liQty1 As Integer = 0
        Dim liQty2 As Integer = 0
        Dim lsNewQty As String = ""
        Dim lsDataType As String = ""
        Dim larData2 As String = ""
        Dim larSelected_Modifier_Groups As String = ""
        Dim lbIsTimeout As Boolean = False
        Dim llCount1 As Integer = 0
        Dim liCnt As Integer = 0
        Dim liTotCnt As Integer = 0
        Dim lsItemRemark As String = ""
        Dim liCnt2 As Integer = 0
        Dim liGoodsRows As Integer = 0
        Dim llTmp2 As Integer = 0
        Dim lsTmp As String = ""
        Dim larItem As String = ""
        Dim lsSEQNo As String = ""
        Dim lsOptionNo As String = ""
        Dim lsOptionName As String = ""
        Dim liGoodsRows2 As Integer = 0

        Dim lsFld As String = "|"
        Dim lsFld2 As String = ";"
        Dim liLoop1 As Integer
        Dim liLoop2 As Integer
        Dim liLoop3 As Integer
        Dim liLoopStart3 As Integer

        ' Cleared first, so a caller never sees text left over from an earlier order.
        psPOData = ""
        Dim oSR As StreamReader = New StreamReader(psFile, System.Text.Encoding.UTF8)
        lsPOJSON = oSR.ReadToEnd()
        oSR.Close()
        Dim Data As Newtonsoft.Json.Linq.JObject
        Data = JsonConvert.DeserializeObject(Of Newtonsoft.Json.Linq.JObject)(lsPOJSON)

        ' The order number is today's date as yyMMdd, a dash and the platform's display id, so the
        ' same display id on different days gives different numbers.
        lsOrderNo = Format(Date.Today, "yyMMdd") & "-" & Data("display_id").ToString
        lsSEQNo = Data("id").ToString

        Dim lsStoreID As String = Data("store")("id").ToString
        Dim lsStoreName As String = Data("store")("name").ToString
        psStoreName = lsStoreName

        ' Last name, a space, then first name. The name is later cut to 20 characters.
        lsCustName = Data("eater")("last_name").ToString & " " & Data("eater")("first_name").ToString

        '是否要餐具
        If Data.ContainsKey("packaging") Then '是否存在
            lsPackage = Data("packaging")("disposable_items")("should_include").ToString
        Else
            lsPackage = ""
        End If

        '統一編號
        lsUBAN = ""
        Dim EaterBox As JObject
        ' Converts the eater object to a JObject so ContainsKey can test for the optional tax id
        ' without a lookup on a missing key.
        EaterBox = Data("eater").ToObject(Of Newtonsoft.Json.Linq.JObject)()
        If EaterBox.ContainsKey("corporate_tax_id_taiwan") Then
            lsUBAN = Data("eater")("corporate_tax_id_taiwan").ToString
        Else
            lsUBAN = ""
        End If
        lsTotAmt = Data("payment")("charges")("sub_total")("amount").ToString
        ' Amounts come in minor units, so the last two characters are dropped. For example "15000"
        ' becomes "150". The same figure also fills the misc amount.
        lsTotAmt = Mid(lsTotAmt, 1, Len(lsTotAmt) - 2)
        lsMiscAmt = lsTotAmt

        lsTmp = Data("placed_at").ToString
        '以須開始時間為主 20210820
        ldMealTime = CVDate(lsTmp)
        ' Both platform timestamps are shifted forward by eight hours before any date or clock
        ' text is taken from them.
        ldMealTime = DateAdd(DateInterval.Hour, 8, ldMealTime)

        lsOrderDate = FormatFS(CStr(ldMealTime), "yyyy/MM/dd")

        lsTmp = Format(ldMealTime, "HH:mm")
        ' Compares zero-padded 24-hour "HH:mm" text, which sorts the same as the times within one
        ' day. A placed time of "14:05" against a clock of "13:59" sets the flag to True.
        If lsTmp > Format(Date.Now, "HH:mm") Then
            pbOrderTimeOut = True
        Else
            pbOrderTimeOut = False
        End If
        lsTmp = Data("estimated_ready_for_pickup_at").ToString
        ldMealTime = CVDate(lsTmp)
        ldMealTime = DateAdd(DateInterval.Hour, 8, ldMealTime)
        ' Only the date part of the estimated ready time goes into this field. Its clock part
        ' becomes lsPickTime just below.
        lsEstTime = FormatFS(CStr(ldMealTime), "yyyy/MM/dd")

        lsPickTime = Format(ldMealTime, "HH:mm")
        '備註 = 取餐時間:hh:mm
        lsRemark = "取餐時間:" & lsPickTime
        If lsPackage = "True" Then
            lsRemark = "*附餐具, " & lsRemark
        End If

        '配送方式, PICK_UP:外帶, 其他:外送
        lsPickType = Data("type").ToString
        ' Any type other than PICK_UP, including a missing or new value, is treated as delivery.
        If lsPickType = "PICK_UP" Then
            lsOrderType = "外帶"
        Else
            lsOrderType = "外送"
        End If
        lsCustName = Mid(lsCustName, 1, 20)
        lsItemRemark = ""
        ''檔頭
        psPOData = "UE" & lsFld & lsOrderNo & lsFld & lsOrderDate
        ''1申購單號
        ''2下單日
        psPOData = psPOData & lsFld & lsEstTime & lsFld & lsOrderType & lsFld & lsCustName
        ''3取餐日期
        ''4取貨方式(外帶/外送)
        ''5顧客名

        psPOData = psPOData & lsFld & lsTotAmt & lsFld & lsMiscAmt _
                              & lsFld & lsRemark _
                              & lsFld & lsSEQNo
        '6總額 服務費形勢拿掉不放
        '7其他費用
        '8備註; 取餐時間
        '9外鍵

        psPOData = psPOData & lsFld & lsUBAN
        '10 統一編號

        psPOData = psPOData & lsFld2
        '換道
        ''明細
        larCartArray = Data("cart")("items").ToString
        ' liTotCnt starts at the number of main items. Each modifier group later adds its
        ' selected-item count, so two main items plus one group with three picks give a trailer of
        ' 5.
        liItems = Data("cart")("items").Count
        llCount1 = 0
        lisels = 0
        lsComboName = ""
        lsGoodsCode = ""
        lsGoodsName = ""
        lsQty = "0"
        lsSalesPrice = "0"
        lsItemTotPrice = "0"
        lsItemRemark = ""
        liTotCnt = liItems
        For liLoop1 = 0 To liItems - 1
            ' external_data is used as the product code when present. Otherwise the code is left
            ' empty.
            If Data("cart")("items")(liLoop1).ToObject(Of Newtonsoft.Json.Linq.JObject)().ContainsKey("external_data") Then
                WriteLog("this also works!!")
                lsGoodsCode = Data("cart")("items")(liLoop1)("external_data").ToString
            Else
                lsGoodsCode = ""
            End If

            lsGoodsName = Data("cart")("items")(liLoop1)("title").ToString
            lsQty = Data("cart")("items")(liLoop1)("quantity").ToString
            lsTmp = Data("cart")("items")(liLoop1)("price")("unit_price")("amount").ToString
            ' Same minor-unit trim as the total. Values of two characters or fewer, such as "0",
            ' are kept as they are.
            If Len(lsTmp) > 2 Then
                lsSalesPrice = Mid(lsTmp, 1, Len(lsTmp) - 2)
            Else
                lsSalesPrice = lsTmp
            End If
            lsTmp = Data("cart")("items")(liLoop1)("price")("total_price")("amount").ToString
            If Len(lsTmp) > 2 Then
                lsItemTotPrice = Mid(lsTmp, 1, Len(lsTmp) - 2)
            Else
                lsItemTotPrice = lsTmp
            End If
            'sub_Item
            llCount1 = 0
            larSelected_Modifier_Groups = ""
            ' A missing modifier list gives a count of 0, so the row gets no S1 tag and no S2 rows
            ' follow it.
            If Data("cart")("items")(liLoop1)("selected_modifier_groups") Is Nothing Then
            Else
                llCount1 = Data("cart")("items")(liLoop1)("selected_modifier_groups").Count
                larSelected_Modifier_Groups = Data("cart")("items")(liLoop1)("selected_modifier_groups").ToString
            End If
            lsItemRemark = ""
            '商品備註
            If Data("cart")("items")(liLoop1)("special_instructions") Is Nothing Then
            Else
                lsTmp = Data("cart")("items")(liLoop1)("special_instructions").ToString
                ' A ";" is swapped for "/" because ";" ends a record in psPOData. Left in place,
                ' it would split the line.
                lsItemRemark = lsTmp.Replace(";", "/")
                WriteLog("ItemRemark:" & lsItemRemark)
            End If

            psPOData = psPOData & lsGoodsCode & lsFld & lsGoodsName & lsFld & lsQty & lsFld
            ''1商品號
            ''2商品名稱
            ''3數量
            psPOData = psPOData & lsSalesPrice & lsFld & lsItemTotPrice & lsFld & lsItemRemark
            ''4商品單價
            ''5單價金額
            ''6備註
            If llCount1 > 0 Then
                ' A main item that has modifiers carries a seventh field "S1". Main items without
                ' modifiers end after the sixth field.
                psPOData = psPOData & lsFld & "S1" & lsFld2
            Else
                psPOData = psPOData & lsFld2
            End If
            '換道
            If llCount1 > 0 Then
                ''sub's remark 20200821 主項加個數換算數量
                liCnt = CInt(ValFS(lsQty))
                For liLoop2 = 0 To llCount1 - 1
                    WriteLog("j=" & liLoop2)
                    liCnt2 = Data("cart")("items")(liLoop1)("selected_modifier_groups")(liLoop2)("selected_items").Count
                    If liCnt2 > 0 Then
                        For liLoop3 = 0 To liCnt2 - 1
                            lsGoodsCode = ""
                            ' The modifier's id is the fallback code, and external_data below
                            ' replaces it when present.
                            If Data("cart")("items")(liLoop1)("selected_modifier_groups")(liLoop2)("selected_items")(liLoop3).ToObject(Of Newtonsoft.Json.Linq.JObject)().ContainsKey("id") Then
                                lsGoodsCode = Data("cart")("items")(liLoop1)("selected_modifier_groups")(liLoop2)("selected_items")(liLoop3)("id").ToString
                            End If
                            If Data("cart")("items")(liLoop1)("selected_modifier_groups")(liLoop2)("selected_items")(liLoop3).ToObject(Of Newtonsoft.Json.Linq.JObject)().ContainsKey("external_data") Then
                                lsGoodsCode = Data("cart")("items")(liLoop1)("selected_modifier_groups")(liLoop2)("selected_items")(liLoop3)("external_data").ToString
                            End If

                            lsGoodsName = Data("cart")("items")(liLoop1)("selected_modifier_groups")(liLoop2)("selected_items")(liLoop3)("title").ToString
                            lsQty = Data("cart")("items")(liLoop1)("selected_modifier_groups")(liLoop2)("selected_items")(liLoop3)("quantity").ToString
                            lsTmp = Data("cart")("items")(liLoop1)("selected_modifier_groups")(liLoop2)("selected_items")(liLoop3)("price")("unit_price")("amount").ToString
                            If Len(lsTmp) > 2 Then
                                lsSalesPrice = Mid(lsTmp, 1, Len(lsTmp) - 2)
                            Else
                                lsSalesPrice = lsTmp
                            End If
                            lsTmp = Data("cart")("items")(liLoop1)("selected_modifier_groups")(liLoop2)("selected_items")(liLoop3)("price")("total_price")("amount").ToString
                            If Len(lsTmp) > 2 Then
                                lsItemTotPrice = Mid(lsTmp, 1, Len(lsTmp) - 2)
                            Else
                                lsItemTotPrice = lsTmp
                            End If
                            '菜單:規格, 數量=菜單數量*規格數量, 單價及總價都放0
                            lsQty = CStr(CInt(ValFS(lsQty) * liCnt))
                            lsSalesPrice = "0"
                            lsItemTotPrice = "0"
                            WriteLog("S2:" & lsGoodsCode & "/" & lsGoodsName & "/Q" & lsQty & "/P" & lsSalesPrice & "/" & lsItemTotPrice)
                            psPOData = psPOData & lsGoodsCode & lsFld & lsGoodsName & lsFld & lsQty & lsFld
                            ''1商品號
                            ''2商品名稱
                            ''3數量
                            psPOData = psPOData & lsSalesPrice & lsFld & lsItemTotPrice & lsFld & lsItemRemark
                            ''4商品單價
                            ''5單價金額
                            ''6備註
                            psPOData = psPOData & lsFld & "S2" & lsFld2
                        Next
                    End If
                    ' Adds this group's selections to the trailer count, even for a group with
                    ' none (a count of 0).
                    liTotCnt = liTotCnt + liCnt2
                Next
            End If
        Next
        ''檔尾
        psPOData = psPOData & liTotCnt

        lbOK = True
UBERPO_ParseJSON_end:
        On Error Resume Next
        Return lbOK
        Exit Function
UBER_PARSEJSON_Err:
        ErrorSave("UBERPO_ParseJSON", "")
        Resume Next
        Return lbOK
    End Function
    ''' <summary>
    ''' Adds a timestamped row to the on-screen grid and writes the same type and message to the
    ''' log. A call with "-" for both arguments instead clears the grid back to its header row.
    ''' </summary>
    Private Sub writeFG(ByVal psType As String, ByVal psMessage As String)
        On Error GoTo writeFG_Err
        If psType = "-" And psMessage = "-" Then
            fgList.Rows = 1
            Exit Sub
        End If
        Dim sMsg As String = Format(Now(), "yyyy-MM-dd HH:mm:ss") & vbTab & psType & vbTab & psMessage
        fgList.AddItem(sMsg)
        ' Selects the new last row, so the most recent message stays the current one.
        fgList.Row = fgList.Rows - 1
        WriteLog(psType & ":" & psMessage)
        On Error Resume Next
        Exit Sub
writeFG_Err:
        ErrorSave("writeFG", "")
        Resume Next
    End Sub
    ''' <summary>
    ''' Returns True once the data folder holds no *.work file. It scans up to four times, pausing
    ''' after each scan that finds one, and returns False if the files are still there after the
    ''' fourth scan.
    ''' </summary>
    Private Function CheckWorking() As Boolean
        On Error GoTo CheckWorking_Err
        Dim lbQuit As Boolean = False
        Dim larList As List(Of String)
        Dim liLoop As Integer = 0

        CheckWorking = False
        larList = New List(Of String)
LOOP1:
        larList.Clear()
        liLoop = liLoop + 1
        For Each foundFile As String In Directory.GetFiles(mDataPath, "*.work")
            larList.Add(foundFile)
        Next foundFile
        If larList.Count > 0 Then
            Pause(1)
            If liLoop > 3 Then
                GoTo CheckWorking_end
            Else
                GoTo LOOP1
            End If
        End If

        CheckWorking = True
CheckWorking_end:
        On Error Resume Next
        Exit Function
CheckWorking_Err:
        ErrorSave("CheckWorking", "")
        Resume Next
        Exit Function
    End Function
    ''' <summary>
    ''' Exit is refused while any .work file remains. Me.Close then still goes through the
    ''' confirmation in fmMain_FormClosing.
    ''' </summary>
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        On Error GoTo cmdExit_Click_err
        Dim lsMsg As String
        Dim lsCaption As String = ""

        If Not CheckWorking() Then
            lsMsg = "還在作業中"
            frmMsg.ShowMsg(lsMsg, "", False)
            Exit Sub
        End If
        Me.Close()
        On Error Resume Next
        Exit Sub
cmdExit_Click_err:
        ErrorProc("cmdExit_Click")
        Resume Next
    End Sub
    ''' <summary>
    ''' Connects to the database, creates the shared goFC used by every background task, and starts
    ''' the one-second job timer. The same handler runs when TimerStart clicks the button, so a
    ''' failed connection is retried on TimerStart's next tick.
    ''' </summary>
    Private Sub cmdExec_Click(sender As Object, e As EventArgs) Handles cmdExec.Click
        On Error GoTo cmdExec_Click_err
        '開始執行
        gCntStr = getIni(gINIFile, "PARAM", "GCNT")
        If gCntStr = "" Then
            gCntStr = "Provider=SQLOLEDB.1;User ID=idsa;Password=YOUR_PASSWORD;Initial Catalog=BKSQL;Data Source=(Local)"
        End If
        If ConnectADO(gCntStr, gCnt, 7) = False Then
            writeFG("啟動服務", "無法連線:" & gCntStr)
            Exit Sub
        End If
        goFC = New FitsConnection(gCnt, gCntStr)


        writeFG("啟動服務", "DB連線OK.")
        cmdExec.Visible = False
        cmdStop.Visible = True
        cmdResend.Enabled = False
        DoEvents()
        ' Turned off only here, after the database is reached, so the automatic start happens
        ' once.
        TimerStart.Enabled = False
        ' Cleared so that Timer1_Tick re-arms itself after each run.
        mbSTOPFLAG = False
        writeFG("啟動服務", "開始作業..")
        Timer1.Interval = 1000 '一秒 
        Timer1.Enabled = True
        WindowState = FormWindowState.Minimized
        On Error Resume Next
        Exit Sub
cmdExec_Click_err:
        ErrorSave("cmdExec_Click", "")
        ' Resume, unlike Resume Next in the other handlers, runs the failing statement again
        ' rather than moving past it.
        Resume
        Exit Sub
    End Sub
    Private Sub FTPDailyUp()
        On Error GoTo FTPDailyUp_Err
        Dim lbOK As Boolean = False
        Dim larFiles(1) As String
        Dim lsFile As String
        Dim lsFile1 As String
        Dim lsNoExt As String

FTPDailyUp_end:
        On Error Resume Next
        Exit Sub
FTPDailyUp_Err:
        ErrorSave("FTPDailyUp", "")
        Resume Next
        Exit Sub
    End Sub
    ''' <summary>
    ''' Stopping is refused while .work files remain. Otherwise the job timer is turned off and
    ''' mbSTOPFLAG stops a tick that is still running from re-arming it.
    ''' </summary>
    Private Sub cmdStop_Click(sender As Object, e As EventArgs) Handles cmdStop.Click
        On Error GoTo cmdStop_Click_err
        Dim lsMsg As String
        If Not CheckWorking() Then
            lsMsg = "還在作業中"
            frmMsg.ShowMsg(lsMsg, "", False)
            Exit Sub
        End If
        cmdStop.Visible = False
        cmdExec.Visible = True
        mbSTOPFLAG = True
        Timer1.Enabled = False
        Application.DoEvents()
        writeFG(_T("停止服務", ""), "服務已停止")
        On Error Resume Next
        Exit Sub
cmdStop_Click_err:
        ErrorProc("cmdStop_Click")
        Resume Next
    End Sub
    ''' <summary>
    ''' Appends one line per M_Check row, newest first, covering seven days before psOPDate and
    ''' every later day. Each line shows the date, its weekday, the customer count and the check
    ''' amount. psSalesSum is added to rather than reset, and each line is preceded by a line break.
    ''' </summary>
    Private Function getSalesSum(ByVal psOPDate As String, _
                                 ByRef psSalesSum As String) As Boolean
        On Error GoTo getSalesSum_Err
        Dim lbOK As Boolean = False
        Dim lsType As String
        Dim larStr(3) As String
        Dim lsSalesSum As String
        Dim liTotCheck As Integer
        Dim larData As String
        Dim ldDate1 As Date
        Dim ldOPDate As Date
        Dim lsDate1 As String
        Dim lsNotes As String
        Dim lsCurrDate As String

        Dim lrs As FitsRS
        Dim lsSQL As String
        Dim vRows As Integer
        Dim lsOPDate As String
        Dim lsTmp As String
        Dim lsRemark As String
        Dim llCustTotal As Long = 0 '七天客人數
        Dim llCashAmt As Long = 0 '7天現金結帳金額
        Dim llTenderTotal As Long = 0 '7天交易金額
        Dim llCheckAmt As Long = 0
        Dim llCash As Long = 0

        ldOPDate = CVDate(psOPDate)
        ' The cutoff is seven days before the given date, and ">=" keeps that day too.
        ldDate1 = DateAdd(DateInterval.Day, -7, ldOPDate)
        lsDate1 = FormatFS(CStr(ldDate1), gCalendar)
        lsSQL = "Select * From M_Check Where OPDate >= " & QuotStr(lsDate1, False)
        lsSQL = lsSQL & " Order by OPDate desc "
        lrs = goFC.Execute(lsSQL, vRows)
        Do While Not lrs.EOF
            lsOPDate = lrs("OPDate") & ""
            lsSalesSum = ""
            lsSalesSum = lsSalesSum & lsOPDate & "(" & CWeekDay(lsOPDate) & ")"
            lsSalesSum = lsSalesSum & " 客數: " & lrs("CustTotal")
            lsSalesSum = lsSalesSum & ", 結帳金額: " & lrs("CheckAmt")
            psSalesSum = psSalesSum & vbCrLf & lsSalesSum

            lrs.MoveNext()
        Loop

        lbOK = True
getSalesSum_end:
        On Error Resume Next
        Return lbOK
        Exit Function
getSalesSum_Err:
        ErrorSave("getSalesSum", "")
        Resume Next
        Return lbOK
        Exit Function
    End Function

    ''' <summary>
    ''' The timer is switched off while the tick works so that a slow scan cannot overlap the next
    ''' tick. The end label turns it back on unless stop was pressed.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        On Error GoTo Timer1_Tick_Err
        Dim lsMsg As String = ""
        Dim lsTmp As String
        Dim lsNowTime As String
        Dim lsData As String = ""

        Timer1.Enabled = False
        lblMsg.Text = ""
        lsNowTime = Format(Now, "HH:mm:ss")
        lblMode.Text = lsNowTime
        ' The log folder is rebuilt each tick, so files finished after midnight land in the new
        ' day's folder.
        mLogPath = App.Path & "\" & FormatFS(CStr(Now), "yyyyMMdd")
        If Not DirExists(mLogPath) Then
            MkDir(mLogPath)
        End If
        '處理新訂單檔
        DoMELRITECJobs()
        '每分鐘 重新處理等待中的檔案
        If RightFS(lsNowTime, 2) = "00" Then
            DoEvents()
            DoWaitJobs()
        End If

Timer1_Tick_end:
        On Error Resume Next
        DoEvents()
        If Not mbSTOPFLAG Then
            Timer1.Enabled = True
        End If
        Exit Sub
Timer1_Tick_Err:
        ErrorSave("Timer1_Tick", "")
        Resume Next
    End Sub
    ''' <summary>
    ''' Takes a snapshot of the *.txt files and, for each one, renames it to .work before starting a
    ''' background task. The next scan therefore skips it, and CheckWorking sees it as in progress.
    ''' </summary>
    Private Sub DoMELRITECJobs()
        Dim larList As List(Of String)
        Dim lsMsg As String = ""
        Dim lsFile As String

        larList = New List(Of String)
        larList.Clear()
        For Each foundFile As String In Directory.GetFiles(mDataPath, "*.txt")
            larList.Add(foundFile)
        Next foundFile
        If larList.Count >= 1 Then
            For Each lsFile In larList
                ' Declared inside the loop, so each task's lambda captures its own path and not
                ' the last file's.
                Dim lsTmpFile As String = mDataPath & "\" & GetFileNameNoExt(lsFile) & ".work"
                lsMsg = lsFile
                writeFG("DoMELRITECJobs", lsMsg)
                File.Move(lsFile, lsTmpFile)
                '2016/01/28 加入MultiThread 作業
                Task.Factory.StartNew(Sub() Me.DoMELRITECFile(lsTmpFile))
            Next
        End If
        Exit Sub
DoMELRITECJobs_Err:
        ErrorSave("DoMELRITECJobs", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Retries failed orders. Only .wait files whose names start with U are picked up, and each is
    ''' renamed to .work and processed the same way as a new file.
    ''' </summary>
    Private Sub DoWaitJobs()
        Dim larList As List(Of String)
        Dim lsMsg As String = ""
        Dim lsFile As String

        larList = New List(Of String)
        larList.Clear()

        For Each foundFile As String In Directory.GetFiles(mDataPath, "U*.wait")
            larList.Add(foundFile)
        Next foundFile
        If larList.Count >= 1 Then
            For Each lsFile In larList
                Dim lsTmpFile As String = mDataPath & "\" & GetFileNameNoExt(lsFile) & ".work"
                lsMsg = lsFile
                writeFG("DoWaitjobs", lsMsg)
                File.Move(lsFile, lsTmpFile)
                '2016/01/28 加入MultiThread 作業
                Task.Factory.StartNew(Sub() Me.DoMELRITECFile(lsTmpFile))
            Next
        End If
        Exit Sub
DoWaitJobs_Err:
        ErrorSave("DoWaitJobs", "")
        Exit Sub
    End Sub
    ''' <summary>
    ''' Runs on a background task. It reads one .work file, builds a PO_H header from the first
    ''' PosOrderDetail and OnlineOrderDetail entries, and writes one PO_I per OrderItems entry. The
    ''' lines are written before the header, and the file's final place depends on lbOK.
    ''' </summary>
    Private Function DoMELRITECFile(ByVal psFile As String) As Boolean
        Dim lbIsTimeout As Boolean = False
        ' The handler logs the error and goes on at DoMELRITECFile_end with lbOK still False, so the
        ' file goes back as .wait.
        On Error GoTo DoMELRITECFile_Err
        Dim lbOK As Boolean = False
        Dim osr As StreamReader
        Dim lsFile As String
        Dim lsJSON As String
        Dim larKeyList As ArrayList
        Dim lsNoExt As String
        Dim lsJpFile As String
        Dim lsWaitFile As String
        Dim lsLogFile As String
        Dim lsErrFile As String
        Dim lsTmp As String
        Dim HJPO As MELRITEC_Data
        Dim MELRITEC As PO_H
        Dim lsOrderDate As String = ""
        Dim lsTempSD As String = ""
        Dim liLoop1 As Integer
        Dim larData As String = ""
        Dim larData2 As String = ""

        Dim lrs As FitsRS
        Dim vRows As Integer

        lsNoExt = GetFileNameNoExt(psFile)
        lsJpFile = mDataPath & "\" & lsNoExt & ".json"
        lsWaitFile = mDataPath & "\" & lsNoExt & ".wait"
        ' The finished file is named <name>.json in the day's log folder. A file already there
        ' with that name is replaced.
        lsLogFile = mLogPath & "\" & lsNoExt & ".json"
        lsErrFile = mLogPath & "\" & lsNoExt & ".tout"

        lsTmp = "DoMELRITECFile處理: " & psFile
        WriteLog(lsTmp)

        '1. 讀入檔案內容
        osr = New StreamReader(psFile, System.Text.Encoding.UTF8)
        lsJSON = osr.ReadToEnd()
        osr.Close()

        HJPO = JsonConvert.DeserializeObject(Of MELRITEC_Data)(lsJSON)


        '2. 分析轉為PO資料
        lsFile = ""

        MELRITEC = New PO_H
        MELRITEC.Addr = ""
        MELRITEC.Amt = HJPO.PosOrderDetail.Item(0).PayTotal
        MELRITEC.AreaCode = ""
        MELRITEC.ClearMark = ""
        MELRITEC.CustName = ""
        MELRITEC.INVCustName = "C:" & HJPO.PosOrderDetail.Item(0).CustCount
        MELRITEC.INVMark = HJPO.OnlineOrderDetail.Item(0).CarrierId
        MELRITEC.INVType = ""
        lsOrderDate = HJPO.PosOrderDetail.Item(0).OrderDate
        ' OrderDate arrives as yyyyMMdd and is stored as yyyy/MM/dd.
        MELRITEC.OrderDate = LeftFS(lsOrderDate, 4) & "/" & Mid(lsOrderDate, 5, 2) & "/" & RightFS(lsOrderDate, 2)
        MELRITEC.OrderNo = HJPO.PosOrderDetail.Item(0).OrderNo
        MELRITEC.OrderType = "JH"
        MELRITEC.PayedAmt = 0
        MELRITEC.PayType = ""
        MELRITEC.POSID = "MELRITEC"
        MELRITEC.Remark = HJPO.OnlineOrderDetail.Item(0).OrderNo2
        MELRITEC.ShipAddr = HJPO.OnlineOrderDetail.Item(0).PreAddr
        MELRITEC.ShipCustName = HJPO.OnlineOrderDetail.Item(0).PreName
        lsOrderDate = HJPO.OnlineOrderDetail.Item(0).TakeWayTime2
        ' Only the first eight characters of TakeWayTime2 are used, so any time part after the
        ' date is dropped.
        MELRITEC.ShipDate = LeftFS(lsOrderDate, 4) & "/" & Mid(lsOrderDate, 5, 2) & "/" & Mid(lsOrderDate, 7, 2)

        MELRITEC.ShipTEL1 = HJPO.OnlineOrderDetail.Item(0).PrePhone
        MELRITEC.ShipTEL2 = ""
        MELRITEC.ShipTerm = HJPO.OnlineOrderDetail.Item(0).SaleType
        ' Only takeout and delivery, matched without regard to case, are translated. Any other
        ' sale type is stored unchanged.
        If MELRITEC.ShipTerm = "takeout" Then MELRITEC.ShipTerm = "外帶自取"
        If MELRITEC.ShipTerm = "delivery" Then MELRITEC.ShipTerm = "外送"
        lsTmp = HJPO.PosOrderDetail.Item(0).OrderTime
        ' A six-digit HHmmss such as "093015" becomes "09:30:15". Any other length is stored as
        ' given.
        If lsTmp.Length = 6 Then
            lsTmp = Mid(lsTmp, 1, 2) & ":" & Mid(lsTmp, 3, 2) & ":" & Mid(lsTmp, 5, 2)
        End If
        MELRITEC.ShipTime = lsTmp
        MELRITEC.SourceID = HJPO.OnlineOrderDetail.Item(0).SaleChannel
        MELRITEC.Status = ""

        MELRITEC.StoreID = HJPO.PosOrderDetail.Item(0).ShopID
        MELRITEC.UBNo = HJPO.OnlineOrderDetail.Item(0).VendNo
        MELRITEC.UpdUserID = "MELRITEC"
        MELRITEC.VIPNo = HJPO.PosOrderDetail.Item(0).VIPNo

        MELRITEC.UserID = HJPO.PosOrderDetail.Item(0).DeskName
        MELRITEC.MiscAmt = ValFS(HJPO.PosOrderDetail.Item(0).servicetotal)
        MELRITEC.Discount = ValFS(HJPO.PosOrderDetail.Item(0).tendtotal)
        MELRITEC.TEL1 = HJPO.PosOrderDetail.Item(0).AgioTotal
        MELRITEC.TEL2 = HJPO.PosOrderDetail.Item(0).AgioCost

        '再判斷有無此訂單號, 建立相關PO_I
        lrs = goFC.Execute("select * from po_h " & _
              "where orderno = " & QuotStr(MELRITEC.OrderNo, False), 0)
        ' Running an order number again replaces the earlier copy. Its header and all its lines
        ' are deleted before the new ones are written; the lines go also when an earlier run
        ' failed before it wrote the header.
        If Not lrs.EOF Then
            WriteLog("此訂單已存在:" & MELRITEC.OrderNo)
            lsTmp = "Delete PO_H Where OrderNo = " & QuotStr(MELRITEC.OrderNo, False)
            goFC.Execute(lsTmp, 0)
            lsTmp = "重複轉入訂單號, 舊訂單資料刪除 " & MELRITEC.OrderNo
            WriteLog(lsTmp)
            DoEvents()
        End If
        lsTmp = "Delete PO_I Where OrderNo = " & QuotStr(MELRITEC.OrderNo, False)
        goFC.Execute(lsTmp, 0)

        '3. 建立訂單明細
        For liLoop1 = 0 To HJPO.OrderItems.Count - 1
            Dim OrderItem As New PO_I
            OrderItem.Amt = HJPO.OrderItems.Item(liLoop1).Total
            OrderItem.AreaCode = MELRITEC.AreaCode
            OrderItem.DelMark = ""
            OrderItem.ItemCode = HJPO.OrderItems.Item(liLoop1).FoodID
            OrderItem.ItemName = HJPO.OrderItems.Item(liLoop1).FoodName
            OrderItem.ItemType = ""
            OrderItem.KPType = ""
            OrderItem.ListNo = liLoop1 + 1
            OrderItem.OrderDate = MELRITEC.OrderDate
            OrderItem.OrderNo = MELRITEC.OrderNo
            OrderItem.OrderType = MELRITEC.OrderType
            OrderItem.PayType = MELRITEC.PayType
            OrderItem.POSID = MELRITEC.POSID
            OrderItem.Price = HJPO.OrderItems.Item(liLoop1).Price
            OrderItem.PriceCap = ""
            OrderItem.PriceType = ""
            OrderItem.Qty = HJPO.OrderItems.Item(liLoop1).Count
            OrderItem.Remark = HJPO.OrderItems.Item(liLoop1).Add
            ' The dot goes in only when both parts are present, so Add "less ice" with Taste
            ' "sweet" gives "less ice.sweet", and either part alone is kept as it is.
            If OrderItem.Remark <> "" And HJPO.OrderItems.Item(liLoop1).Taste <> "" Then
                OrderItem.Remark += "."
            End If
            OrderItem.Remark += HJPO.OrderItems.Item(liLoop1).Taste
            OrderItem.ShipDate = MELRITEC.ShipDate
            OrderItem.ShipTime = MELRITEC.ShipTime
            OrderItem.SourceID = MELRITEC.SourceID
            ' The item's Parent value, empty or not, is stored in StoreID.
            If HJPO.OrderItems.Item(liLoop1).Parent = "" Then
                OrderItem.StoreID = ""
            Else
                OrderItem.StoreID = HJPO.OrderItems.Item(liLoop1).Parent
            End If
            OrderItem.TypeName = HJPO.OrderItems.Item(liLoop1).KindID
            OrderItem.TypeNo = 0
            OrderItem.UpdUserID = MELRITEC.UpdUserID
            OrderItem.UserID = MELRITEC.UserID
            OrderItem.AddNew(goFC)
        Next liLoop1

        ' The header goes in last. An error before this point leaves lbOK False, and the file goes
        ' back to .wait.
        MELRITEC.AddNew(goFC)
        lbOK = True

        '轉檔成功, 則搬檔案到Log
        '不成功則搬檔案到WAIT
        '超過營業日則搬檔案到TOUT
DoMELRITECFile_end:
        ' From here on, errors are ignored so that the file move and log line always run and the
        ' handler is not entered again.
        On Error Resume Next
        If lbOK Then
            '表示此單已完成, 將Work檔搬到LOG
            If FileExists(lsLogFile) Then File.Delete(lsLogFile)
            File.Move(psFile, lsLogFile)
            lsTmp = lsNoExt & " OK."
        ElseIf FileExists(psFile) Then
            If lbIsTimeout Then
                If FileExists(lsErrFile) Then File.Delete(lsErrFile)
                File.Move(psFile, lsErrFile)
                lsTmp = lsNoExt & "=>超過時間清除"
            Else
                If FileExists(lsWaitFile) Then File.Delete(lsWaitFile)
                File.Move(psFile, lsWaitFile)
                lsTmp = lsNoExt & "=>Wait"
            End If
        Else
            ' Reached when the .work file is no longer there, so nothing is moved.
            lsTmp = lsNoExt & "=>ERROR"
        End If
        WriteLog("DoMELRITECFile處理: " & lsTmp)
        Return lbOK
        Exit Function
DoMELRITECFile_Err:
        ErrorSave("DoMELRITECFile", "")
        Resume DoMELRITECFile_end
        Return lbOK
        Exit Function
    End Function

    Private Sub lblMsg_DoubleClick(sender As Object, e As EventArgs) Handles lblMsg.DoubleClick
        showMemUsage()
    End Sub
    ''' <summary>
    ''' Shows total and free physical memory in kilobytes on the message label. For example,
    ''' 8,589,934,592 bytes shows as 8,388,608K.
    ''' </summary>
    Private Sub showMemUsage()
        Dim vAvailable As Integer
        Dim vTotal As Integer
        vAvailable = My.Computer.Info.AvailablePhysicalMemory / 1024
        vTotal = My.Computer.Info.TotalPhysicalMemory / 1024
        lblMsg.Text = _T("總記憶體", "") & ": " & Format(vTotal, "#,##0") & "K, " & _T("可用量", "") & ": " & Format(vAvailable, "#,##0") & "K"
    End Sub

    ''' <summary>
    ''' Opens a file picker in the program folder, filtered to .log, .err and .txt by default, and
    ''' shows the chosen file.
    ''' </summary>
    Private Sub cmdViewLog_Click(sender As Object, e As EventArgs) Handles cmdViewLog.Click
        On Error GoTo cmdViewLog_Click_err
        Dim iniDir As String = Application.StartupPath

        OpenFileDialog1.InitialDirectory = iniDir
        OpenFileDialog1.Filter = "Log/Err files |*.log;*.err;*.txt|Text files (*.txt)|*.txt|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.FileName = ""
        Dim info As New ProcessStartInfo()
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            OpenTxtFile(OpenFileDialog1.FileName)
        End If
        On Error Resume Next
        Exit Sub
cmdViewLog_Click_err:
        ErrorProc("cmdViewLog_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Puts the creation time of the running program's file, looked up in the startup folder, into
    ''' the version label's tooltip.
    ''' </summary>
    Private Sub lblProgID_Click(sender As Object, e As EventArgs) Handles lblProgID.Click
        On Error GoTo lblProgID_Click_err
        Dim iniDir As String = Application.StartupPath
        Dim myFile As IO.FileInfo
        Dim filePath As String = Reflection.Assembly.GetExecutingAssembly.Location()
        Dim fileName As String = System.IO.Path.GetFileName(filePath)
        Dim time1

        myFile = My.Computer.FileSystem.GetFileInfo(iniDir & "\" & fileName)
        time1 = myFile.CreationTime()
        Dim toolTip1 As New ToolTip()
        toolTip1.SetToolTip(Me.lblProgID, time1)

        On Error Resume Next
        Exit Sub
lblProgID_Click_err:
        ErrorProc("lblProgID_Click")
        Resume Next
    End Sub
    ''' <summary>
    ''' Fires every 30 seconds until cmdExec_Click connects and turns this timer off.
    ''' </summary>
    Private Sub TimerStart_Tick(sender As Object, e As EventArgs) Handles TimerStart.Tick
        Try
            cmdExec.PerformClick()
        Catch ex As Exception
            ErrorSave("TimerStart", "")
        End Try
        Exit Sub
    End Sub
    ''' <summary>
    ''' Only appends. The list is never cleared here, so it grows with each call.
    ''' </summary>
    Public Sub NotifyEventHandler(ByVal psMessage As String)
        mMsgList.Add(psMessage)
    End Sub
    ''' <summary>
    ''' Opens the general log named by gLOGFile, or reports the missing path on the message label.
    ''' </summary>
    Private Sub lblDate_DoubleClick(sender As Object, e As EventArgs) Handles lblDate.DoubleClick
        On Error GoTo lblDate_DoubleClick_err
        Dim lsMsg As String = ""
        Dim lsCaption As String = ""

        If FileExists(gLOGFile) Then
            OpenTxtFile(gLOGFile)
        Else
            lsMsg = _T("沒找到檔案:", "") & gLOGFile
            DisplblMsg(lblMsg, lsMsg, 0)
        End If
        On Error Resume Next
        Exit Sub
lblDate_DoubleClick_err:
        ErrorProc("lblDate_DoubleClick")
        Resume Next
    End Sub

    ''' <summary>
    ''' The same as the date label, but for the error file gERRFile.
    ''' </summary>
    Private Sub lblMode_DoubleClick(sender As Object, e As EventArgs) Handles lblMode.DoubleClick
        On Error GoTo lblMode_DoubleClick_err
        Dim lsMsg As String = ""
        Dim lsCaption As String = ""

        If FileExists(gERRFile) Then
            OpenTxtFile(gERRFile)
        Else
            lsMsg = _T("沒找到檔案:", "") & gERRFile
            DisplblMsg(lblMsg, lsMsg, 0)
        End If
        On Error Resume Next
        Exit Sub
lblMode_DoubleClick_err:
        ErrorProc("lblMode_DoubleClick")
        Resume Next
    End Sub

    ''' <summary>
    ''' initForm must come after InitializeComponent because it sets properties on the controls that
    ''' InitializeComponent creates.
    ''' </summary>
    Public Sub New()

        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定
        initForm()
    End Sub


    Private Sub tabPage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabPage.SelectedIndexChanged
        On Error GoTo tabPage_SelectedIndexChanged_Err
        Select Case tabPage.SelectedIndex
            Case 1
        End Select
tabPage_SelectedIndexChanged_end:
        On Error Resume Next
        Exit Sub
tabPage_SelectedIndexChanged_Err:
        ErrorSave("tabPage_SelectedIndexChanged", "")
        Resume Next
        Exit Sub
    End Sub

    ''' <summary>
    ''' Hides the button while FTPUpdateProg runs with the program's own .EXE name, and shows it
    ''' again afterwards, even when an error was logged.
    ''' </summary>
    Private Sub cmdUpdateProg_Click(sender As Object, e As EventArgs) Handles cmdUpdateProg.Click
        On Error GoTo cmdUpdateProg_Click_err
        Dim lsFile As String

        cmdUpdateProg.Visible = False
        DoEvents()

        lsFile = App.EXEName & ".EXE"
        FTPUpdateProg(lsFile, True)

        On Error Resume Next
        cmdUpdateProg.Visible = True
        Exit Sub
cmdUpdateProg_Click_err:
        ErrorProc("cmdUpdateProg_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Every close, whether from the exit button or the window frame, asks for confirmation.
    ''' Declining sets e.Cancel and the form stays open.
    ''' </summary>
    Private Sub fmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error GoTo fmMain_FormClosing_Err
        Dim lsMsg As String = ""
        Dim lsCaption As String = ""

        lsMsg = "請注意, 本程式結束後, 無法再接收訂單!!" & vbCrLf _
              & "確定要結束嗎?"
        If Not frmSure.ShowMsg(lsMsg, "", True) Then
            e.Cancel = True
        End If
fmMain_FormClosing_end:
        On Error Resume Next
        Exit Sub
fmMain_FormClosing_Err:
        ErrorProc("ProcessName")
        Resume Next
    End Sub

    ''' <summary>
    ''' Replays insert statements from a fixed log file. Each line loses its first 23 characters,
    ''' and an insert runs only when txndata has no row with the same txnno and RTxnNo taken from
    ''' its values list. The count of inserts is shown at the end.
    ''' </summary>
    Private Sub cmdCheckData_Click(sender As Object, e As EventArgs) Handles cmdCheckData.Click
        On Error GoTo cmdCheckData_Click_err
        Dim lsFile As String = App.Path & "\Log_201905.log"
        Dim lsTmp As String
        Dim lsData As String
        Dim lsResult As String
        Dim lsMsg As String
        Dim larItems() As String
        Dim liTotItems As Integer
        Dim liRead As Integer
        Dim liInserts As Integer
        Dim liPos As Integer
        Dim ldMealTime As Date
        Dim lsTxNo As String
        Dim lsRTxNo As String
        Dim lrs As FitsRS

        Dim sr As StreamReader = New StreamReader(lsFile, System.Text.Encoding.Default)

        liInserts = 0
        liRead = 0        '已讀行數
        Do While Not sr.EndOfStream
            lsTmp = sr.ReadLine() ' 讀入每一行內容
            lsTmp = Trim(Mid(lsTmp, 24))
            liRead = liRead + 1
            lblMsg.Text = "已讀行數:" & liRead
            DoEvents()
            If LeftFS(lsTmp, 6).ToLower = "insert" Then
                If RightFS(lsTmp, 2) = ",)" Then
                    ' A values list ending in an empty last value gets the database's now() there.
                    ' For example "...,'x',)" becomes "...,'x',now())".
                    lsTmp = Mid(lsTmp, 1, lsTmp.Length - 2) & ",now())"
                End If
                Dim fieldResult As String = lsTmp
                Dim before As Integer = Len(lsTmp)
                ' Find occurrence of 'values'.
                Dim position As Integer = InStr(1, lsTmp, "values")
                ' Use position in this substring operation.
                lsTmp = Mid(lsTmp, position + 8, before - (position + 8))
                ' Replace the "'" characters in the string with "" empties.
                lsTmp = Replace(lsTmp, "'", "")
                ' Split the string at each comma.
                larItems = Split(lsTmp, ",")
                ' The eighth and ninth values, at indexes 7 and 8, are taken as the transaction
                ' number and its related number. A line with fewer than nine values raises an
                ' error, which the handler reports before going on.
                lsTxNo = larItems(7)
                lsRTxNo = larItems(8)
                goFC.SQL = "select * from txndata " _
                      & " where txnno = " & QuotStr(lsTxNo, False) _
                      & "   and RTxnNo = " & QuotStr(lsRTxNo, False)
                lrs = goFC.Execute("", 0)
                If lrs.EOF Then
                    ' Runs the whole original statement, including the now() fix, not the stripped
                    ' value text.
                    goFC.Execute(fieldResult, 0)
                    liInserts = liInserts + 1
                End If
            End If
        Loop
        sr.Close()
        lsMsg = "檢查完畢,新增記錄筆數為" & liInserts
        MsgBox(lsMsg)
        On Error Resume Next
        Exit Sub
cmdCheckData_Click_err:
        ErrorProc("cmdCheckData_Click")
        Resume Next
    End Sub
    ''' <summary>
    ''' Has the shape of a certificate validation callback, and returns True only when the SSL
    ''' policy check reported no errors.
    ''' </summary>
    Function AcceptAllCertifications(ByVal sender As Object, ByVal certification As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean

        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None

    End Function
    Private Sub lblTitle_Click(sender As Object, e As EventArgs) Handles lblTitle.Click
        On Error GoTo lblTitle_Click_err

        On Error Resume Next
        Exit Sub
lblTitle_Click_err:
        ErrorProc("cmdCheckData_Click")
        Resume Next
    End Sub
End Class
