' Stand-in for the station library's exception: the stand-ins throw it for what they cannot do.
Namespace FFSystem
    Public Class FFException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
End Namespace
