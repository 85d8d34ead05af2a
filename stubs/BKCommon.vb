' Stand-in for BKCommon, the maker's shared library, which can't be had here: only the members
' that HookMELRITEC calls, written from its callers.
Option Compare Text
Imports System.Threading

Namespace BKCommon

  Public Module modCommon
    Public gINIFile As String = ""
    Public gLOGFile As String = ""
    Public gERRFile As String = ""
    Public gCalendar As String = "yyyy/MM/dd"
    Public gCntStr As String = ""
    Private ReadOnly mLogLock As New Object

    '設定INI檔, 當日記錄檔, 錯誤檔(程式目錄\Log) 及日期格式
    Public Sub InitGlobal(ByVal psIniFile As String, ByVal psIniPath As String)
      gINIFile = psIniPath & "\" & psIniFile
      gLOGFile = Application.StartupPath & "\Log\" & Format(Now, "yyyyMMdd") & ".log"
      gERRFile = Application.StartupPath & "\Log\" & Format(Now, "yyyyMMdd") & ".err"
      gCalendar = "yyyy/MM/dd"
    End Sub

    '讀gINIFile [PARAM]
    Public Function getIni(ByVal psKey As String) As String
      Return getIni(gINIFile, "PARAM", psKey)
    End Function

    Public Function getIni(ByVal psFile As String, ByVal psSection As String, ByVal psKey As String) As String
      Dim lsSection As String = ""
      Dim liPos As Integer
      If Not FileExists(psFile) Then Return ""
      For Each lsLine As String In File.ReadAllLines(psFile)
        lsLine = Trim(lsLine)
        liPos = InStr(lsLine, "=")
        If LeftFS(lsLine, 1) = "[" Then
          lsSection = Mid(lsLine, 2, Len(lsLine) - 2)
        ElseIf lsSection = psSection And liPos > 0 Then
          If Trim(LeftFS(lsLine, liPos - 1)) = psKey Then Return Trim(Mid(lsLine, liPos + 1))
        End If
      Next
      Return ""
    End Function

    '每行: 23碼時間 + 訊息; 多個執行緒同時寫入
    Public Sub WriteLog(ByVal psMsg As String, Optional ByVal psFile As String = "")
      If psFile = "" Then psFile = gLOGFile
      SyncLock mLogLock
        File.AppendAllText(psFile, Format(Now, "yyyy/MM/dd HH:mm:ss.fff") & " " & psMsg & vbCrLf)
      End SyncLock
    End Sub

    Public Sub ErrorSave(ByVal psProc As String, ByVal psMsg As String)
      WriteLog(psProc & " Err " & Err.Number & ": " & Err.Description & " " & psMsg, gERRFile)
    End Sub

    Public Sub ErrorProc(ByVal psProc As String)
      Dim lsMsg As String = psProc & " Err " & Err.Number & ": " & Err.Description
      ErrorSave(psProc, "")
      frmMsg.ShowMsg(lsMsg, psProc, False)
    End Sub

    Public Function DirExists(ByVal psPath As String) As Boolean
      Return Directory.Exists(psPath)
    End Function

    Public Function FileExists(ByVal psFile As String) As Boolean
      Return File.Exists(psFile)
    End Function

    Public Function GetFileNameNoExt(ByVal psFile As String) As String
      Return Path.GetFileNameWithoutExtension(psFile)
    End Function

    Public Function LeftFS(ByVal psText As String, ByVal piLen As Integer) As String
      ' A negative length gives "" here, where Microsoft.VisualBasic's Left throws an
      ' ArgumentException.
      If piLen < 0 Then Return ""
      Return Left(psText, piLen)
    End Function

    Public Function RightFS(ByVal psText As String, ByVal piLen As Integer) As String
      ' A negative length gives "" here, where Microsoft.VisualBasic's Right throws an
      ' ArgumentException.
      If piLen < 0 Then Return ""
      Return Right(psText, piLen)
    End Function

    '日期或日期字串依格式輸出, 其他照Format
    Public Function FormatFS(ByVal pValue As Object, ByVal psFormat As String) As String
      If IsDate(pValue) Then Return Format(CDate(pValue), psFormat)
      Return Format(pValue, psFormat)
    End Function

    Public Function ValFS(ByVal pValue As Object) As Double
      If IsNumeric(pValue) Then Return CDbl(pValue)
      Return 0
    End Function

    Public Function CVDate(ByVal pValue As Object) As Date
      Return CDate(pValue)
    End Function

    'SQL字串
    Public Function QuotStr(ByVal psText As String, ByVal pbFlag As Boolean) As String
      Return "'" & Replace(psText, "'", "''") & "'"
    End Function

    Public Function CWeekDay(ByVal pDate As Object) As String
      Return Mid("日一二三四五六", Weekday(CDate(pDate)), 1)
    End Function

    '只有一種語言
    Public Function _T(ByVal psText As String, ByVal psKey As String) As String
      Return psText
    End Function

    '只有一種語言, 畫面文字照設計
    Public Sub initCaption(ByVal pForm As Form, ByVal pbFlag As Boolean)
    End Sub

    Public Sub Pause(ByVal pdSeconds As Double)
      Dim ldEnd As Date = Now.AddSeconds(pdSeconds)
      Do While Now < ldEnd
        DoEvents()
        Thread.Sleep(10)
      Loop
    End Sub

    '背景作業(Task)中不處理畫面事件
    Public Sub DoEvents()
      If Not Thread.CurrentThread.IsThreadPoolThread Then Application.DoEvents()
    End Sub

    Public Sub DisplblMsg(ByVal pLabel As Label, ByVal psMsg As String, ByVal piFlag As Integer)
      pLabel.Text = psMsg
    End Sub

    '以系統的開啟程式 (xdg-open) 開檔; Mono 的 Process.Start(檔名) 不開文件
    Public Sub OpenTxtFile(ByVal psFile As String)
      Process.Start("xdg-open", """" & psFile.Replace("\"c, Path.DirectorySeparatorChar) & """")
    End Sub

    '由INI [FTP] 的主機下載程式, 取代程式目錄中的同名檔(不分大小寫), 舊檔留為 .bak
    Public Function FTPUpdateProg(ByVal psFile As String, ByVal pbShowMsg As Boolean) As Boolean
      Dim lsProg As String = Application.StartupPath & "\" & psFile
      Dim lsDir As String = getIni(gINIFile, "FTP", "Dir")
      Dim lsUrl As String = "ftp://" & getIni(gINIFile, "FTP", "Host") & ":" & getIni(gINIFile, "FTP", "Port") & "/"
      Dim lsMsg As String
      Dim lbOK As Boolean = False
      For Each lsTmp As String In Directory.GetFiles(Application.StartupPath)
        If Path.GetFileName(lsTmp) = psFile Then lsProg = lsTmp
      Next
      If lsDir <> "" Then lsUrl = lsUrl & lsDir & "/"
      Try
        Using oWC As New Net.WebClient
          oWC.Credentials = New Net.NetworkCredential(getIni(gINIFile, "FTP", "User"), getIni(gINIFile, "FTP", "Password"))
          oWC.DownloadFile(lsUrl & psFile, lsProg & ".new")
        End Using
        If FileExists(lsProg & ".bak") Then File.Delete(lsProg & ".bak")
        If FileExists(lsProg) Then File.Move(lsProg, lsProg & ".bak")
        File.Move(lsProg & ".new", lsProg)
        lsMsg = "程式已更新, 請重新啟動: " & lsProg
        lbOK = True
      Catch ex As Exception
        If FileExists(lsProg & ".new") Then File.Delete(lsProg & ".new")
        lsMsg = "程式更新失敗(" & lsUrl & psFile & "): " & ex.Message
      End Try
      WriteLog(lsMsg)
      If pbShowMsg Then frmMsg.ShowMsg(lsMsg, "", False)
      Return lbOK
    End Function
  End Module

  '訊息視窗
  Public Class frmMsg
    Inherits Form

    Public Sub New(ByVal psMsg As String, ByVal psCaption As String, ByVal pbAsk As Boolean)
      Dim lblMsg As New Label With {.Name = "lblMsg", .Text = psMsg, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
      Dim pnlButton As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40, .FlowDirection = FlowDirection.RightToLeft}
      If pbAsk Then
        pnlButton.Controls.Add(New Button With {.Name = "cmdNo", .Text = "否", .DialogResult = DialogResult.No})
        pnlButton.Controls.Add(New Button With {.Name = "cmdYes", .Text = "是", .DialogResult = DialogResult.Yes})
      Else
        pnlButton.Controls.Add(New Button With {.Name = "cmdOK", .Text = "確定", .DialogResult = DialogResult.OK})
      End If
      Text = psCaption
      Size = New Size(420, 200)
      StartPosition = FormStartPosition.CenterScreen
      Controls.Add(lblMsg)
      Controls.Add(pnlButton)
    End Sub

    Public Shared Sub ShowMsg(ByVal psMsg As String, ByVal psCaption As String, ByVal pbFlag As Boolean)
      Using f As New frmMsg(psMsg, psCaption, False)
        f.ShowDialog()
      End Using
    End Sub
  End Class

  '確認視窗: 是 傳回 True
  Public Class frmSure
    Inherits frmMsg

    Public Sub New(ByVal psMsg As String, ByVal psCaption As String)
      MyBase.New(psMsg, psCaption, True)
    End Sub

    Public Shared Shadows Function ShowMsg(ByVal psMsg As String, ByVal psCaption As String, ByVal pbFlag As Boolean) As Boolean
      Using f As New frmSure(psMsg, psCaption)
        Return f.ShowDialog() = DialogResult.Yes
      End Using
    End Function
  End Class

End Namespace
