Imports System.Text.RegularExpressions
Imports BKCommon
Imports Mono.Data.Sqlite

''' <summary>
''' CClientHandle as a caller runs it: nothing in the program creates it, so the test does, after
''' InitGlobal, and runs RunHandle on a thread of its own.
''' </summary>
Public Class ClientHandleTests

  ''' <summary>A log that RunHandle goes on writing.</summary>
  Private Shared Function Read(ByVal file As String) As String
    ' FileShare.ReadWrite lets the file be opened while another handle still has it open for
    ' writing, which a plain read sharing only reads would refuse.
    Using reader As New StreamReader(New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
      Return reader.ReadToEnd()
    End Using
  End Function

  <Fact>
  Public Sub RunHandleImportsEachFileIntoTxnData()
    ' A fresh folder per run becomes the current directory, so hookjhpo.ini, jkos and JKOS.mdb
    ' below all resolve inside it.
    Dim dir = Path.Combine(Path.GetTempPath(), "jkos" & Guid.NewGuid.ToString("N"))
    ' The handle logs to Log_yyyyMM.log and .err in the program folder; both are deleted below so
    ' the checks see only this run.
    Dim logFile = Path.Combine(Program.AppPath, "Log_" & Format(Date.Today, "yyyyMM"))
    Dim notes As New Concurrent.ConcurrentQueue(Of String)
    Directory.CreateDirectory(Path.Combine(dir, "jkos"))
    Environment.CurrentDirectory = dir
    File.WriteAllText("hookjhpo.ini", "[PARAM]" & vbLf & "DataPath=jkos" & vbLf)
    ' The query below opens JKOS.mdb, not this copy, so the assertions expect that database to
    ' exist once the run has started.
    File.Copy(Path.Combine(Program.AppPath, "JKOS_Empty.mdb"), "JKOS_Empty.mdb")
    File.Delete(logFile & ".log")
    File.Delete(logFile & ".err")
    ' Of the 18 quoted values, the 8th (T1) is expected as TxnNo and the 12th (100) as TradeAmt.
    ' t2.txt holds a single value and must fail the insert.
    File.WriteAllText("jkos/t1.txt", "'20221103','20221103','120000','M1','S1','P1','01','T1','','N1','','100','100','0','CARD','0','','N'" & vbLf)
    File.WriteAllText("jkos/t2.txt", "'only one value'" & vbLf)
    File.WriteAllText("jkos/t0.txt", "'20221103','20221103','120000','M1','S1','P1','01','T0','','N0','','50','50','0','CARD','0','','N'" & vbLf)
    ' FileShare.None keeps t0.txt locked, so it has to stay in jkos until writer.Close releases
    ' it.
    Dim writer As New FileStream("jkos/t0.txt", FileMode.Open, FileAccess.ReadWrite, FileShare.None)
    InitGlobal("hookjhpo.ini", ".")
    Dim handle As New CClientHandle
    AddHandler handle.Notify, Sub(message) notes.Enqueue(message)
    ' RunHandle keeps looping, so it gets a background thread while this thread pumps messages in
    ' PumpUntil.
    Dim runner As New Threading.Thread(AddressOf handle.RunHandle) With {.IsBackground = True}
    runner.Start()
    Try
      Assert.True(Program.PumpUntil(Function() notes.Contains("AddRecord") AndAlso Not File.Exists("jkos/t2.txt"), 10))
      Assert.False(File.Exists("jkos/t1.txt"))
      Assert.True(File.Exists("jkos/Err/t2.txt"))
      Assert.Contains("寫入資料庫錯誤:", Read(logFile & ".err"))
      Assert.Contains("FileDate ) values ('20221103','20221103','120000','M1'", Read(logFile & ".log"))
      Using cnt As New SqliteConnection("Data Source=JKOS.mdb"), cmd As New SqliteCommand("select TxnNo || '|' || TradeAmt || '|' || substr(FileDate, 1, 10) from TxnData", cnt)
        cnt.Open()
        ' FileDate must start with today's date, not the 20221103 in the file.
        Assert.Equal("T1|100|" & Format(Date.Today, "yyyy/MM/dd"), cmd.ExecuteScalar())
      End Using
      ' t0.txt, held open by its writer, is read once the writer lets it go; t2.txt failed only once.
      writer.Close()
      Assert.True(Program.PumpUntil(Function() Not File.Exists("jkos/t0.txt"), 10))
      ' There is still one error after t0.txt is read, so t2.txt, once moved to jkos\Err, is not
      ' tried again.
      Assert.Equal(1, Regex.Matches(Read(logFile & ".err"), "寫入資料庫錯誤:").Count)
      ' Setting StopJob raises Stop and clearing it raises Start, so the loop keeps running while
      ' stopped.
      handle.StopJob = True
      Assert.True(Program.PumpUntil(Function() notes.Contains("Stop"), 5))
      handle.StopJob = False
      Assert.True(Program.PumpUntil(Function() notes.Contains("Start"), 5))
    Finally
      ' The test stops the loop, gives it half a second, aborts the thread if it is still running,
      ' and restores the working folder.
      handle.StopJob = True
      Threading.Thread.Sleep(500)
      runner.Abort()
      Environment.CurrentDirectory = Program.AppPath
    End Try
  End Sub

End Class
