' Stand-in for the station's error message form: instead of a modal box it reports each message
' on standard output, so that runs and tests don't block.
Namespace FlexFlow.ffInterfaces
    Public Interface IFFErrorMessageForm
        ''' <summary>Shows an Exception, a message code (text from GetMessageFromCode) or a plain message.</summary>
        Sub RaiseError(ByVal errorValue As Object, Optional ByVal source As String = "", Optional ByVal caption As String = "")
    End Interface
End Namespace

Namespace ErrorMessage_Form
    Public NotInheritable Class ErrorMessageFormLoader
        Public Shared Function GetErrorMessageForm() As FlexFlow.ffInterfaces.IFFErrorMessageForm
            Return New ErrorMessageForm
        End Function
    End Class

    Friend Class ErrorMessageForm
        Implements FlexFlow.ffInterfaces.IFFErrorMessageForm

        Public Sub RaiseError(ByVal errorValue As Object, Optional ByVal source As String = "", Optional ByVal caption As String = "") Implements FlexFlow.ffInterfaces.IFFErrorMessageForm.RaiseError
            Dim text As String
            If TypeOf errorValue Is Exception Then
                text = CType(errorValue, Exception).Message
            ElseIf TypeOf errorValue Is Integer Then
                text = errorValue & " " & FlexFlow.ConfigurationMgr.GetMessageFromCode(errorValue)
            Else
                text = CStr(errorValue)
            End If
            Console.WriteLine("MESSAGE {0} [{1}]", text, source)
        End Sub
    End Class
End Namespace
