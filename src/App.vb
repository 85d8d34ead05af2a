' Exposes shared read-only details of the running program: its startup folder, assembly name,
' version, title, the executable's last write time as text, and whether another process of that
' name is running.
Option Compare Text
Option Explicit On
Imports System.Reflection
Imports System.IO
Imports System.Diagnostics
Class App

    Public Shared ReadOnly Property Path() As String
        Get
            Return Application.StartupPath
        End Get
    End Property
    Public Shared ReadOnly Property EXEName() As String
        Get
            Return My.Application.Info.AssemblyName
        End Get
    End Property
    Public Shared ReadOnly Property Version() As String
        Get
            Return My.Application.Info.Version.ToString
        End Get
    End Property
    Public Shared ReadOnly Property Title() As String
        Get
            Return My.Application.Info.Title
        End Get
    End Property

    Public Shared ReadOnly Property UpdateDate() As String
        Get
            Dim strFile As String
            Dim fileinfo As IO.FileInfo
            ' The path joins the startup folder and the assembly name plus ".exe", so it relies on
            ' the executable file having the assembly's name.
            strFile = Path & "\" & EXEName & ".exe"

            fileinfo = New IO.FileInfo(strFile)
            Return Format(fileinfo.LastWriteTime, "yyyy-MM-dd HH:mm:ss")
        End Get
    End Property

    Public Shared ReadOnly Property PrevInstance() As Boolean
        Get
            Dim sName As String
            sName = EXEName()
            ' The current process is itself among those returned, so more than one match means
            ' another instance is running.
            If Process.GetProcessesByName(sName).Length > 1 Then
                Return True
            End If
            Return False
        End Get
    End Property

End Class
