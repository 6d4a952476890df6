' Stand-in for the label printer control (a device, not rebuilt): each print job is reported on
' standard output.
Namespace ucLabelPrinting
    Public Class ucLabelPrinting
        Inherits UserControl
        Public Property UseCustomLabelDLL As Boolean
        Public Property CustomLabelDLLName As String

        ''' <summary>Sends the label; False when there is no label XML to print.</summary>
        Public Function PrintRawLabel(ByVal labelXml As String, ByVal addCounter As Boolean, ByVal moreCarat As Boolean, ByVal printer As String, ByVal station As String) As Boolean
            If String.IsNullOrEmpty(labelXml) Then Return False
            Console.WriteLine("PRINT printer={0} station={1} addCounter={2} moreCarat={3} useCustomDLL={4} customDLL={5} {6}",
                              printer, station, addCounter, moreCarat, UseCustomLabelDLL, CustomLabelDLLName, labelXml)
            Return True
        End Function
    End Class
End Namespace
