' Application exception whose only content is the reason message passed to its base.
Option Compare Text
Class CommException : Inherits System.ApplicationException
    Public Sub New(ByVal Reason As String)
        MyBase.New(Reason)
    End Sub
End Class
