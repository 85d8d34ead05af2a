Imports System.Net

''' <summary>更新版本 against a real FTP server on this machine (Debian's python3-pyftpdlib).</summary>
Public Class UpdateTests

  Private Shared ReadOnly ProgramFile As String = Path.Combine(Program.AppPath, "HookMELRITEC.exe")

  ''' <summary>
  ''' Binds a listener to port 0 so the operating system picks an unused loopback port, then
  ''' releases it for the FTP server started below.
  ''' </summary>
  Private Shared Function FreePort() As Integer
    Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
    listener.Start()
    FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
    listener.Stop()
  End Function

  <Fact>
  Public Sub UpdateFetchesTheProgramAndKeepsTheOldOne()
    Dim port = FreePort()
    Dim served = Path.Combine(Path.GetTempPath(), "ftp" & Guid.NewGuid.ToString("N"))
    Dim original = File.ReadAllBytes(ProgramFile)
    ' Appending six bytes makes the served copy differ from the installed program, so the later
    ' comparisons can tell which copy ended up on disk.
    Dim update = original.Concat(Text.Encoding.ASCII.GetBytes("update")).ToArray()
    Directory.CreateDirectory(served)
    File.WriteAllBytes(Path.Combine(served, "HookMELRITEC.EXE"), update)
    Using server = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -p " & port & " -d " & served) With {.UseShellExecute = False, .RedirectStandardError = True})
      Try
        ' The lambda returns True once a TCP connection to the port succeeds, so the click happens
        ' only after the server accepts connections.
        Assert.True(Program.PumpUntil(Function()
                                        Try
                                          Using client As New Sockets.TcpClient("localhost", port)
                                          End Using
                                          Return True
                                        Catch ex As Sockets.SocketException
                                          Return False
                                        End Try
                                      End Function, 10))
        Using p As New Program(ftpPort:=port)
          p.Click("cmdUpdateProg")
          Assert.StartsWith("程式已更新", p.Messages.Single())
          Assert.True(p.Ctl(Of Button)("cmdUpdateProg").Visible)
        End Using
        ' A successful update leaves the downloaded bytes in place and keeps the previous program
        ' as the .bak copy.
        Assert.Equal(update, File.ReadAllBytes(ProgramFile))
        Assert.Equal(original, File.ReadAllBytes(ProgramFile & ".bak"))
      Finally
        server.Kill()
        ' Restores the original program from the backup so later tests start from the unmodified
        ' file.
        If File.Exists(ProgramFile & ".bak") Then
          File.Delete(ProgramFile)
          File.Move(ProgramFile & ".bak", ProgramFile)
        End If
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub UpdateWithoutServerChangesNothing()
    Dim original = File.ReadAllBytes(ProgramFile)
    ' Nothing listens on this just-released port, so the update's connection fails.
    Using p As New Program(ftpPort:=FreePort())
      p.Click("cmdUpdateProg")
      Assert.StartsWith("程式更新失敗", p.Messages.Single())
    End Using
    Assert.Equal(original, File.ReadAllBytes(ProgramFile))
    ' A failed update must leave no backup or partial download behind.
    Assert.False(File.Exists(ProgramFile & ".bak"))
    Assert.False(File.Exists(ProgramFile & ".new"))
  End Sub

End Class
