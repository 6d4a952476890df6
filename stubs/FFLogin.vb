' Stand-in for the station's sign-in (not rebuilt): a small modal dialog asks for an employee ID,
' and an ID of the data's Employee table signs in.
Namespace FlexFlow
    Public Class FFLogin
        Inherits Form

        Public Enum LoginResult
            OK
            Failed
        End Enum

        Public Property Result As LoginResult = LoginResult.Failed
        Public Property LoginEmployee As Employee

        Public Sub ShowLogin()
            Dim txtEmployee As New TextBox With {.Left = 8, .Top = 8, .Width = 184}
            Dim cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Left = 8, .Top = 36}
            Dim cmdCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Left = 112, .Top = 36}
            Text = "Employee ID"
            ClientSize = New Drawing.Size(200, 68)
            Controls.AddRange(New Control() {txtEmployee, cmdOK, cmdCancel})
            AcceptButton = cmdOK
            CancelButton = cmdCancel
            If ShowDialog() = DialogResult.OK Then LoginEmployee = EmployeeMgr.GetEmployee(txtEmployee.Text.Trim)
            If LoginEmployee IsNot Nothing Then Result = LoginResult.OK
        End Sub
    End Class
End Namespace
