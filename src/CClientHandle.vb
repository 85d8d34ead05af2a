Option Compare Text

Imports System.Text
Imports System.IO

Public Class CClientHandle
  Implements IDisposable

  ''' <summary>
  ''' Raised with "Start" or "Stop" when RunHandle sees StopJob change, and with "AddRecord" after a
  ''' file's row is inserted and the file deleted.
  ''' </summary>
  Public Event Notify(ByVal psMessage As String)
  Private disposedValue As Boolean
  Const Version As String = "1.0"

  ''' <summary>
  ''' Polled on every pass of RunHandle; True pauses the folder scan, but the loop keeps spinning
  ''' and RunHandle never returns.
  ''' </summary>
  Public StopJob As Boolean = False

  Private mDataPath As String = ""
  Private mLogFile As String = ""
  Private mErrFile As String = ""
  '-----------------------------------------
  '  Class 內部結構
  '-----------------------------------------
   
  Public Sub New()
    ' A failing step jumps to L1, goes to ErrorSave, then resumes at the next statement, so the
    ' constructor does not throw.
    On Error GoTo L1
    mDataPath = getIni("DataPath")
    If mDataPath = "" Then mDataPath = Path.Combine(App.Path, "JKOS")
    If Not DirExists(mDataPath) Then Directory.CreateDirectory(mDataPath)

    mLogFile = App.Path & "\" & "Log_" & FormatFS(Now, "yyyyMM") & ".log"
    ' mLogFile is rebuilt on every RunHandle pass but mErrFile only here, so once the month
    ' changes, SQL goes to the new month's .log while errors stay in the .err named when the
    ' handler was built.
    mErrFile = App.Path & "\" & "Log_" & FormatFS(Now, "yyyyMM") & ".err"

L0:
    On Error Resume Next

    Return
L1:
    ErrorSave("CClientHandle_New", "")
    Resume Next
  End Sub

  Protected Overridable Sub Dispose(disposing As Boolean)
    If Not Me.disposedValue Then
      Try
        ' 释放非托管资源
        '----------------------------------------
      Catch ex As Exception
      End Try
    End If

    Me.disposedValue = True
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' 不要更改此代码。请将清理代码放入上面的 Dispose(disposing As Boolean) 中。
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  Public Sub RunHandle()
    Dim tmpStop As Boolean = False
    Do
      DoEvents()
      mLogFile = App.Path & "\" & "Log_" & FormatFS(Now, "yyyyMM") & ".log"

      If StopJob Then
        ' tmpStop starts False like StopJob, so no "Start" is raised on the first pass; "Start"
        ' only follows a resume after a stop.
        If tmpStop <> StopJob Then
          RaiseEvent Notify("Stop")
          tmpStop = StopJob
        End If
      Else
        If tmpStop <> StopJob Then
          RaiseEvent Notify("Start")
          tmpStop = StopJob
        End If

        Dim tmpDBFile As String = GetDBFile()
        ' With no database file or no open connection the pass is skipped and the loop retries at
        ' once.
        If tmpDBFile = "" Then GoTo L1
        Dim tmp As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & tmpDBFile & ";Persist Security Info=False"
        Dim tmpCnt As New FitsConnection(tmp)
        If Not tmpCnt.IsOpen Then GoTo L1

        Dim st As String, il As String
        Dim ir As StreamReader
        ' Only each file's first line is used and must hold the 18 values before FileDate as SQL
        ' literals, comma separated; GetFiles is not recursive, so the Err subfolder is not
        ' rescanned.
        For Each st In Directory.GetFiles(mDataPath)
          Try
            ir = New StreamReader(st, System.Text.Encoding.Default)
            il = ir.ReadLine
            ir.Close()
          Catch ex As Exception
            ' An unreadable file is left in place and tried again next pass.
            Continue For
          End Try
          '----------
          If il = "" Then Continue For

          Dim sSQL As String = "insert into TxnData ( " & _
                    "OPDate, " & _
                    "TradeDate, " & _
                    "TradeTime," & _
                    "MerchantID, " & _
                    "StoreID, " & _
                    "POSID, " & _
                    "TradeType," & _
                    "TxnNo, " & _
                    "RTxnNo, " & _
                    "TradeNo, " & _
                    "RefundTradeNo," & _
                    "TradeAmt, " & _
                    "DebitAmt, " & _
                    "RedeemAmt, " & _
                    "PaymentType," & _
                    "AvailableAmt, " & _
                    "RedeemName, " & _
                    "IsRep ," & _
                    "FileDate ) values (" & _
                    il & "," & _
                    tmpCnt.GetDateString & ")"

          ' Logged before executing, so a failing statement is still recorded.
          WriteLog(sSQL, mLogFile)

          Try
            tmpCnt.Execute(sSQL)
            WriteLog(st, mLogFile)
            File.Delete(st)
            RaiseEvent Notify("AddRecord")
            DoEvents()
          Catch ex As Exception
            WriteLog("寫入資料庫錯誤:" & ex.Message, mErrFile)
            Directory.CreateDirectory(Path.Combine(mDataPath, "Err"))
            ' A failed file is moved to Err, overwriting any earlier file with the same name.
            File.Copy(st, Path.Combine(mDataPath, "Err", Path.GetFileName(st)), True)
            File.Delete(st)
          End Try
        Next
        tmpCnt.Close()

      End If
L1:
    Loop
  End Sub

  Private Function GetDBFile() As String
    On Error GoTo L1

    Dim tmpEmptyDB As String = "JKOS_Empty.mdb"
    Dim tmpDB As String = "JKOS.mdb"

    ' The names carry no folder, so they resolve against the current directory; the empty template
    ' is copied only when the working database is missing, never over it.
    If Not FileExists(tmpDB) Then
      If Not FileExists(tmpEmptyDB) Then Return ""
      File.Copy(tmpEmptyDB, tmpDB)
    End If

    Return tmpDB


L0:
    On Error Resume Next

    Return Nothing
' After ErrorSave, Resume Next continues after the failing line, so a failed copy still returns
' tmpDB.
L1:
    ErrorSave("CClientHandle_GetDBFile", "")
    Resume Next
  End Function

End Class
