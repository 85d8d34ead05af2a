Imports System.Text.RegularExpressions
Imports BKCommon
Imports C1.Win.C1Command

''' <summary>The window and the conversion service, through fmMain as My.Application opens it.</summary>
Public Class ServiceTests

  ''' <summary>
  ''' Converted orders are expected as .json files in a folder named after today's date inside the
  ''' program folder, not in the test's own folder Dir.
  ''' </summary>
  Private Shared ReadOnly DayFolder As String = Path.Combine(Program.AppPath, Format(Date.Today, "yyyyMMdd"))

  ''' <summary>An order file as the shop sends it; items are FoodID|FoodName|Price|Count|Total|Add|Taste|Parent.</summary>
  Private Shared Function Order(ByVal orderNo As String, ByVal saleType As String, ByVal orderTime As String, ByVal ParamArray items() As String) As String
    ' The header, online block, ShopID, VIPNo and DeskName are fixed, so the PO_H row expected
    ' below can be written out in full.
    Return "{""PosOrderDetail"":[{""PayTotal"":250,""CustCount"":2,""OrderDate"":""20221103"",""OrderNo"":""" & orderNo & """,""OrderTime"":""" & orderTime &
           """,""ShopID"":""S01"",""VIPNo"":""V9"",""DeskName"":""D3"",""servicetotal"":""10"",""tendtotal"":""5"",""AgioTotal"":""1"",""AgioCost"":""2""}]," &
           """OnlineOrderDetail"":[{""CarrierId"":""/ABC"",""OrderNo2"":""ON-7"",""PreAddr"":""台北市"",""PreName"":""王小明"",""TakeWayTime2"":""20221104123000""," &
           """PrePhone"":""0912"",""SaleType"":""" & saleType & """,""SaleChannel"":""APP"",""VendNo"":""12345678""}],""OrderItems"":[" &
           String.Join(",", items.Select(Function(item)
                                           ' A line such as "F2|紅茶|50|2|100|||F1" splits into
                                           ' eight fields for {0} to {7}. Price, Count and Total
                                           ' go in unquoted, so a test can pass "" as a Count and
                                           ' send an empty JSON string there.
                                           Dim f = item.Split("|"c)
                                           Return String.Format("{{""FoodID"":""{0}"",""FoodName"":""{1}"",""Price"":{2},""Count"":{3},""Total"":{4},""Add"":""{5}"",""Taste"":""{6}"",""Parent"":""{7}"",""KindID"":""K""}}", f)
                                         End Function)) & "]}"
  End Function

  ''' <summary>
  ''' Clicking cmdExec connects to the database and turns Timer1 on, as the next test checks.
  ''' </summary>
  Private Shared Function Started() As Program
    Dim p As New Program
    p.Click("cmdExec")
    Return p
  End Function

  <Theory>
  <InlineData("orders", "orders")>
  <InlineData("", Nothing)>
  Public Sub StartShowsTheWindowWithTheLogGrid(ByVal dataPath As String, ByVal shownPath As String)
    ' An empty DataPath falls back to the program folder, which the first grid row then names. A
    ' given path that does not yet exist is expected to be created.
    Using p As New Program(dataPath:=dataPath)
      Dim grid = p.Ctl(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)("fgList")
      Assert.Equal("HookSend", p.Form.Text)
      Assert.Equal("R.221103B", p.Ctl(Of Label)("lblProgID").Text)
      ' The version label's first tooltip holds the program file's last-write time in yyyy-MM-dd
      ' HH:mm:ss.
      Assert.Equal(Format(File.GetLastWriteTime(Path.Combine(Program.AppPath, "HookMELRITEC.exe")), "yyyy-MM-dd HH:mm:ss"), p.ToolTips("lblProgID").Single())
      Assert.Equal(Format(Date.Today, "yyyy/MM/dd"), p.Ctl(Of Label)("lblDate").Text)
      Assert.Equal("作業", p.Ctl(Of C1DockingTab)("tabPage").SelectedTab.Text)
      ' Row 0 of the grid is its header, and each title starts with a space.
      Assert.Equal({" Time", " Type", " Message"}, Enumerable.Range(0, grid.Cols).Select(Function(c) grid.TextMatrix(0, c)))
      Assert.Equal({"啟動參數 DataPath:" & If(shownPath, Program.AppPath)}, p.Rows())
      Assert.True(Directory.Exists(If(shownPath, Program.AppPath)))
      Assert.True(Directory.Exists(Path.Combine(Program.AppPath, "Log")))
    End Using
  End Sub

  <Fact>
  Public Sub StartServiceConnectsAndRunsTimer1()
    Using p = Started()
      ' Skip(1) passes over the DataPath row written at start.
      Assert.Equal({"啟動服務 DB連線OK.", "啟動服務 開始作業.."}, p.Rows().Skip(1))
      Assert.True(p.Ctl(Of Button)("cmdStop").Visible)
      Assert.False(p.Ctl(Of Button)("cmdExec").Visible)
      ' Once started, the window minimizes itself within 5 s.
      Assert.True(Program.PumpUntil(Function() p.Form.WindowState = FormWindowState.Minimized, 5))
      Assert.True(p.Member(Of Timer)("Timer1").Enabled)
      Assert.False(p.Member(Of Timer)("TimerStart").Enabled)
    End Using
  End Sub

  ''' <summary>A database that can't be opened, named in GCNT or the default when GCNT is missing.</summary>
  <Theory>
  <InlineData("Data Source=missing.db", "Data Source=missing.db")>
  <InlineData(Nothing, "Provider=SQLOLEDB.1;User ID=idsa;Password=YOUR_PASSWORD;Initial Catalog=BKSQL;Data Source=(Local)")>
  Public Sub StartServiceWithoutDatabaseTriesAgainLater(ByVal gcnt As String, ByVal shown As String)
    ' With GCNT missing, the program uses a connection string of its own, and the message quotes
    ' it in full.
    Using p As New Program(gcnt)
      p.Click("cmdExec")
      Assert.Equal("啟動服務 無法連線:" & shown, p.Rows().Last())
      Assert.True(p.Ctl(Of Button)("cmdExec").Visible)
      Assert.False(p.Member(Of Timer)("Timer1").Enabled)
      ' After a failed start, cmdExec stays usable and TimerStart retries after 30000 ms (30 s).
      Assert.True(p.Member(Of Timer)("TimerStart").Enabled)
      Assert.Equal(30000, p.Member(Of Timer)("TimerStart").Interval)
    End Using
  End Sub

  <Fact>
  Public Sub OrderFileIsConvertedAndSentAgainReplacesTheOrder()
    Dim name = "A" & Guid.NewGuid.ToString("N")
    Using p = Started()
      File.WriteAllText(Path.Combine(p.Dir, "Data", name & ".txt"), Order(name, "takeout", "143005", "F1|牛肉麵|150|1|150|加蛋|小辣|", "F2|紅茶|50|2|100|||F1"))
      Assert.True(Program.PumpUntil(Function() File.Exists(Path.Combine(DayFolder, name & ".json")), 20))
      ' Row gives "Type Message", so this is the DoMELRITECJobs entry naming the data file.
      Assert.Contains("DoMELRITECJobs .\Data/" & name & ".txt", p.Rows())
      ' The expected row traced from Order: 20221103 becomes 2022/11/03, CustCount 2 becomes C:2,
      ' and takeout becomes 外帶自取. OrderTime 143005 becomes 14:30:05, beside 2022/11/04 taken from
      ' TakeWayTime2. tendtotal 5, servicetotal 10 and PayTotal 250 follow in that order.
      Assert.Equal({"APP|JH|" & name & "|2022/11/03|||V9||1|2|12345678|C:2|||2022/11/04|14:30:05|王小明|台北市|外帶自取|0912||5|10|250|/ABC|0|||MELRITEC|MELRITEC|S01|ON-7|D3"},
                   p.Query("select * from PO_H"))
      ' ListNo counts the items from 1, and Remark stays empty when Add and Taste both are.
      ' DeskName D3 is the UserID the lines are kept under.
      Assert.Equal({"1|F1|牛肉麵|150|1|150|加蛋.小辣|", "2|F2|紅茶|50|2|100||F1"},
                   p.Query("select ListNo, ItemCode, ItemName, Price, Qty, Amt, Remark, StoreID from PO_I where OrderNo = '" & name & "' and OrderDate = '2022/11/03' and UserID = 'D3' order by ListNo"))

      ' The same OrderNo again overwrites the header rather than adding one. The 4-digit time 1430
      ' is kept as is, delivery becomes 外送, and F1 and F2 give way to the single F3.
      File.WriteAllText(Path.Combine(p.Dir, "Data", name & ".txt"), Order(name, "delivery", "1430", "F3|乾麵|80|1|80||少冰|"))
      Assert.True(Program.PumpUntil(Function() p.Query("select ShipTerm, ShipTime from PO_H").SequenceEqual({"外送|1430"}), 20))
      Assert.Equal({"1|F3|少冰"}, p.Query("select ListNo, ItemCode, Remark from PO_I"))

      ' An order that can't be converted goes back as .wait, also when the same one is already waiting.
      For Each sent In {1, 2}
        ' All-empty lists write no json; the .txt becomes .wait, and a second copy replaces the
        ' waiting one, so one X file is left.
        File.WriteAllText(Path.Combine(p.Dir, "Data", "X" & name & ".txt"), "{""PosOrderDetail"":[],""OnlineOrderDetail"":[],""OrderItems"":[]}")
        Assert.True(Program.PumpUntil(Function() Directory.GetFiles(Path.Combine(p.Dir, "Data")).Select(AddressOf Path.GetFileName).SequenceEqual({"X" & name & ".wait"}), 20))
      Next
      Assert.False(File.Exists(Path.Combine(DayFolder, "X" & name & ".json")))
      Assert.Equal({name}, p.Query("select OrderNo from PO_H"))

      ' An order that fails part-way, sent again and then put right, keeps only the lines of the last copy.
      For Each count In {"""""", """""", "2"}
        File.WriteAllText(Path.Combine(p.Dir, "Data", "P" & name & ".txt"), Order("P" & name, "takeout", "143005", "F1|牛肉麵|150|1|150|||", "F2|紅茶|50|" & count & "|100|||"))
        ' All is also true once no P file is left, which is how the valid third copy ends.
        Assert.True(Program.PumpUntil(Function() Directory.GetFiles(Path.Combine(p.Dir, "Data"), "P*").All(Function(f) f.EndsWith(".wait")), 20))
      Next
      Assert.Equal({"1|F1", "2|F2"}, p.Query("select ListNo, ItemCode from PO_I where OrderNo = 'P" & name & "' order by ListNo"))
    End Using
  End Sub

  ''' <summary>Timer1 can miss the second :00, so the retry may come at the minute after.</summary>
  <Fact>
  Public Sub WaitingOrderIsRetriedAtTheMinute()
    Dim name = "U" & Guid.NewGuid.ToString("N")
    Using p = Started()
      File.WriteAllText(Path.Combine(p.Dir, "Data", name & ".wait"), Order(name, "takeout", "143005", "F1|牛肉麵|150|1|150|||"))
      File.WriteAllText(Path.Combine(p.Dir, "Data", "X" & name & ".wait"), Order("X" & name, "takeout", "143005", "F1|牛肉麵|150|1|150|||"))
      ' 125 s covers two turns of the minute plus a margin.
      Assert.True(Program.PumpUntil(Function() File.Exists(Path.Combine(DayFolder, name & ".json")), 125))
      Assert.Contains("DoWaitjobs .\Data/" & name & ".wait", p.Rows())
      Assert.Equal({name}, p.Query("select OrderNo from PO_H"))
      ' The X copy, with the same lines, is expected to be still waiting and absent from PO_H.
      Assert.True(File.Exists(Path.Combine(p.Dir, "Data", "X" & name & ".wait")))
    End Using
  End Sub

  <Fact>
  Public Sub StopServiceStopsTimer1()
    Using p = Started()
      p.Click("cmdStop")
      Assert.False(p.Member(Of Timer)("Timer1").Enabled)
      Assert.Equal("停止服務 服務已停止", p.Rows().Last())
      Assert.True(p.Ctl(Of Button)("cmdExec").Visible)
      Assert.False(p.Ctl(Of Button)("cmdStop").Visible)
    End Using
  End Sub

  ''' <summary>Stop and exit while an order is being converted (a .work file in the data folder).</summary>
  <Theory>
  <InlineData("cmdStop")>
  <InlineData("cmdExit")>
  Public Sub StopAndExitWaitForWorkInProgress(ByVal button As String)
    Using p = Started()
      ' An empty .work file in Data is enough for Stop and Exit to refuse with one 還在作業中 message,
      ' leaving Timer1 on and the window shown.
      File.WriteAllText(Path.Combine(p.Dir, "Data", "B1.work"), "")
      p.Click(button)
      Assert.Equal({"還在作業中"}, p.Messages)
      Assert.True(p.Member(Of Timer)("Timer1").Enabled)
      Assert.True(p.Form.Visible)
    End Using
  End Sub

  <Fact>
  Public Sub ExitAsksAndEndsOnlyOnYes()
    Using p As New Program
      ' Program's timer presses the button named by Reply in each frmMsg, so this first
      ' confirmation is declined.
      p.Reply = "cmdNo"
      p.Click("cmdExit")
      Assert.Equal({"請注意, 本程式結束後, 無法再接收訂單!!" & vbCrLf & "確定要結束嗎?"}, p.Messages)
      Assert.True(p.Form.Visible)
      p.Reply = "cmdYes"
      p.Click("cmdExit")
      ' The second confirmation, answered Yes, is the only other message and closes the window.
      Assert.Equal(2, p.Messages.Count)
      Assert.False(p.Form.Visible)
    End Using
  End Sub

  <Fact>
  Public Sub ViewLogsOffersTheLogFilesOfTheProgramFolder()
    Using p As New Program
      p.Click("cmdViewLog")
      Dim dialog = p.Member(Of OpenFileDialog)("OpenFileDialog1")
      ' Program closes the file dialog as soon as it opens, so one dialog is recorded and no file
      ' is opened.
      Assert.Single(p.Dialogs)
      Assert.Equal(Program.AppPath, dialog.InitialDirectory)
      Assert.StartsWith("Log/Err files |*.log;*.err;*.txt|", dialog.Filter)
      Assert.Empty(p.Messages)
    End Using
  End Sub

  ''' <summary>
  ''' The day's log (the date) and error file (the clock): a recording xdg-open, put first on PATH,
  ''' gets the file when it is there; the message bar tells when it is not.
  ''' </summary>
  <Theory>
  <InlineData("lblDate", ".log", True)>
  <InlineData("lblMode", ".err", True)>
  <InlineData("lblDate", ".log", False)>
  <InlineData("lblMode", ".err", False)>
  Public Sub DoubleClickOpensTheDaysLogFile(ByVal label As String, ByVal extension As String, ByVal present As Boolean)
    ' A throwaway xdg-open script writes its first argument into opened. Put first on PATH, it is
    ' the program that OpenTxtFile starts.
    Dim opener = Path.Combine(Path.GetTempPath(), "opener" & Guid.NewGuid.ToString("N"))
    Dim opened = Path.Combine(opener, "opened")
    Dim searchPath = Environment.GetEnvironmentVariable("PATH")
    Directory.CreateDirectory(opener)
    File.WriteAllText(Path.Combine(opener, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & opened & """" & vbLf)
    Process.Start("chmod", "+x " & Path.Combine(opener, "xdg-open")).WaitForExit()
    Environment.SetEnvironmentVariable("PATH", opener & ":" & searchPath)
    Try
      Using p As New Program
        Dim file = Path.Combine(Program.AppPath, "Log", Format(Date.Today, "yyyyMMdd") & extension)
        ' Writing or deleting today's file decides which branch the double-click takes.
        If present Then IO.File.WriteAllText(file, "x") Else IO.File.Delete(file)
        p.Raise(label, "OnDoubleClick")
        If present Then
          Assert.True(Program.PumpUntil(Function() IO.File.Exists(opened), 10))
          Dim handed = IO.File.ReadAllText(opened).TrimEnd()
          ' The program builds the name with \Log\, but the script receives it with / separators,
          ' the same string Path.Combine made here.
          Assert.Equal(file, handed)
          Assert.True(IO.File.Exists(handed))
        Else
          ' A missing file is named in lblMsg with backslashes, as the program builds the path.
          Assert.Equal("沒找到檔案:" & Program.AppPath & "\Log\" & Format(Date.Today, "yyyyMMdd") & extension, p.Ctl(Of Label)("lblMsg").Text)
        End If
      End Using
    Finally
      ' PATH is restored even when an assertion fails, so later tests find the system xdg-open.
      Environment.SetEnvironmentVariable("PATH", searchPath)
    End Try
  End Sub

  <Fact>
  Public Sub DoubleClickOnMessageBarShowsMemory()
    Using p As New Program
      p.Raise("lblMsg", "OnDoubleClick")
      Dim shown = Regex.Match(p.Ctl(Of Label)("lblMsg").Text, "^總記憶體: ([\d,]+)K, 可用量: ([\d,]+)K$")
      Assert.True(shown.Success)
      ' Only the total is checked: physical memory in KB with thousands separators. The free
      ' amount changes between reads.
      Assert.Equal(Format(My.Computer.Info.TotalPhysicalMemory \ 1024, "#,##0"), shown.Groups(1).Value)
    End Using
  End Sub

  <Fact>
  Public Sub ClickOnVersionShowsProgramDate()
    Using p As New Program
      p.Raise("lblProgID", "OnClick")
      ' A click adds a second tooltip, the file's creation time as CStr writes a date, and opens
      ' no message box.
      Assert.Equal(CStr(File.GetCreationTime(Path.Combine(Program.AppPath, "HookMELRITEC.exe"))), p.ToolTips("lblProgID").Last())
      Assert.Empty(p.Messages)
    End Using
  End Sub

  <Fact>
  Public Sub SettingsTabShowsThreePlatforms()
    Using p As New Program
      Dim tabs = p.Ctl(Of C1DockingTab)("tabPage")
      ' Index 1 is the settings tab; under it, three platform tabs each hold a three-column grid.
      tabs.SelectedIndex = 1
      Assert.Equal("設定", tabs.SelectedTab.Text)
      Dim platforms = p.Ctl(Of C1DockingTab)("tabStore")
      Assert.Equal({"UberEats平台", "MT平台(calravik)", "問券調查平台"}, platforms.TabPages.Cast(Of TabPage).Select(Function(page) page.Text))
      Assert.All(platforms.TabPages.Cast(Of TabPage), Sub(page) Assert.Equal(3, page.Controls.OfType(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic).Single().Cols))
    End Using
  End Sub

End Class
