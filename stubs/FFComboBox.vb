' Stand-in for the station's combo box control.
Namespace FFComboBox
    Public Class FFComboBox
        Inherits ComboBox
        Public Property ButtonColor As Drawing.Color
    End Class
End Namespace
