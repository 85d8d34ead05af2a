Imports System.Reflection
Imports BKCommon
Imports Mono.Data.Sqlite

''' <summary>
''' The program's window as a user starts it: its own folder with hookjhpo.ini, the database made
''' from HookMELRITEC.sql, shown under the display. Dialogs of frmMsg and frmSure are answered with
''' Reply, and their messages kept; any other dialog (the file dialog) is cancelled.
''' </summary>
Public Class Program
  Implements IDisposable

  Public Shared ReadOnly AppPath As String = Application.StartupPath
  Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "hook" & Guid.NewGuid.ToString("N"))
  Public ReadOnly Form As fmMain
  Public ReadOnly Messages As New List(Of String)
  Public ReadOnly Dialogs As New List(Of String)
  Public Reply As String = "cmdOK"
  Private ReadOnly mAnswer As New Windows.Forms.Timer With {.Interval = 100}

  Public Sub New(Optional ByVal gcnt As String = "Data Source=BKSQL.db", Optional ByVal dataPath As String = ".\Data", Optional ByVal ftpPort As Integer = 0)
    Directory.CreateDirectory(Dir)
    Environment.CurrentDirectory = Dir
    Using cnt As New SqliteConnection("Data Source=BKSQL.db")
      cnt.Open()
      Using cmd As New SqliteCommand(File.ReadAllText(Path.Combine(AppPath, "HookMELRITEC.sql")), cnt)
        cmd.ExecuteNonQuery()
      End Using
    End Using
    File.WriteAllText("hookjhpo.ini", "[PARAM]" & vbLf & If(gcnt Is Nothing, "", "GCNT=" & gcnt & vbLf) & "DataPath=" & dataPath & vbLf &
                      "[FTP]" & vbLf & "Host=localhost" & vbLf & "Port=" & ftpPort & vbLf & "User=anonymous" & vbLf & "Password=guest" & vbLf)
    AddHandler mAnswer.Tick, AddressOf Answer
    mAnswer.Start()
    Form = New fmMain
    Form.Show()
    PumpUntil(Function() Form.Visible, 5)
  End Sub

  Private Sub Answer(sender As Object, e As EventArgs)
    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
      If TypeOf f Is frmMsg Then
        Messages.Add(f.Controls.Find("lblMsg", True)(0).Text)
        Dim reply = f.Controls.Find(Me.Reply, True)
        CType(If(reply.Length > 0, reply(0), f.Controls.Find("cmdOK", True)(0)), Button).PerformClick()
      ElseIf f IsNot Form AndAlso f.Modal Then
        Dialogs.Add(f.Text)
        f.Close()
      End If
    Next
  End Sub

  Public Shared Function PumpUntil(ByVal done As Func(Of Boolean), ByVal seconds As Double) As Boolean
    Dim until = Now.AddSeconds(seconds)
    Do Until done()
      If Now > until Then Return False
      Application.DoEvents()
      Threading.Thread.Sleep(20)
    Loop
    Return True
  End Function

  Public Function Ctl(Of T As Control)(ByVal name As String) As T
    Return CType(Form.Controls.Find(name, True)(0), T)
  End Function

  ''' <summary>A member that the form keeps to itself (Timer1, TimerStart, OpenFileDialog1).</summary>
  Public Function Member(Of T)(ByVal name As String) As T
    Return CType(GetType(fmMain).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form), T)
  End Function

  Public Sub Click(ByVal button As String)
    Ctl(Of Button)(button).PerformClick()
  End Sub

  ''' <summary>Raises a control's event as the user's mouse does: "OnClick", "OnDoubleClick".</summary>
  Public Sub Raise(ByVal control As String, ByVal onEvent As String)
    GetType(Control).GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl(Of Control)(control), {EventArgs.Empty})
  End Sub

  ''' <summary>Row n of the log grid as "Type Message".</summary>
  Public Function Row(ByVal n As Integer) As String
    Dim grid = Ctl(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)("fgList")
    Return grid.TextMatrix(n, 1) & " " & grid.TextMatrix(n, 2)
  End Function

  Public Function Rows() As List(Of String)
    Dim grid = Ctl(Of C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)("fgList")
    Return Enumerable.Range(1, grid.Rows - 1).Select(Function(n) Row(n)).ToList()
  End Function

  ''' <summary>The texts of the tooltips set on a control, oldest first.</summary>
  Public Function ToolTips(ByVal control As String) As List(Of String)
    Dim target = Ctl(Of Control)(control)
    Dim events = CType(GetType(ComponentModel.Component).GetProperty("Events", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target), ComponentModel.EventHandlerList)
    Dim handlers = events(GetType(Control).GetField("MouseEnterEvent", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing))
    Return handlers.GetInvocationList().Select(Function(h) h.Target).OfType(Of ToolTip)().Select(Function(t) t.GetToolTip(target)).ToList()
  End Function

  ''' <summary>Rows of a query on the program's database, each as its values joined by "|".</summary>
  Public Function Query(ByVal sql As String) As List(Of String)
    Dim result As New List(Of String)
    Using cnt As New SqliteConnection("Data Source=" & Path.Combine(Dir, "BKSQL.db")), cmd As New SqliteCommand(sql, cnt)
      cnt.Open()
      Using reader = cmd.ExecuteReader()
        Do While reader.Read()
          result.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader(i).ToString())))
        Loop
      End Using
    End Using
    Return result
  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
    Reply = "cmdYes"
    Form.Dispose()
    mAnswer.Dispose()
    Environment.CurrentDirectory = AppPath
  End Sub
End Class
