Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Separate from CClientHandle.StopJob, which is the flag RunHandle polls.
        ''' </summary>
        Public StopJob As Boolean = False

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim tmp As String = ""
        End Sub

    End Class

End Namespace
