' Stand-in for the station's subform base: the station sets the task and what is in context,
' then calls ShowSubForm; the subform closes itself, or asks for the default task group, and
' the stand-in reports either on standard output.
Namespace BaseForm
    Public Class frmSubformBase
        Inherits Form
        Protected pnlButton As New Panel
        Protected lblHeader As New Label
        Protected cmdReset As New Button

        Public Property Task As FlexFlow.Task
        Public Property Unit As FlexFlow.Unit
        Public Property MaterialUnit As FlexFlow.MaterialUnit
        Public Property Packages As FlexFlow.PackageCollection

        Public Sub New()
            pnlButton.Controls.Add(cmdReset)
            Controls.Add(pnlButton)
            Controls.Add(lblHeader)
        End Sub

        Public Overridable Sub ShowSubForm()
        End Sub

        Public Sub CloseSubForm()
            Console.WriteLine("CLOSE " & Name)
            Close()
        End Sub

        Public Sub ReloadDefaultTaskGroup()
            Console.WriteLine("RELOAD default task group")
        End Sub
    End Class
End Namespace
