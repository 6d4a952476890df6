' Shared string constants for setting keys, flag values and reprint logging, plus three Windows
' Forms helpers. ShiftFocus moves focus to a control, SearchComboBox selects a combo item by text,
' and SetBackColor restyles a tree of controls recursively.
Namespace Label
    Module modVariable

        ''' <summary>
        ''' Upper-case key texts; changing a value changes the text every user of the constant
        ''' compares or stores.
        ''' </summary>
        Public Const TST_LabelName As String = "LABELNAME"
        Public Const TST_AddCounter As String = "ADDCOUNTER"
        Public Const TST_MoreCarat As String = "MORECARAT"
        Public Const TST_LabelType As String = "LABELTYPE"
        Public Const TST_Printer As String = "PRINTERNAME"
        Public Const TST_GETLABELNAMEFROMPARTDETAIL As String = "USELABELATTRIBUTE"
        Public Const TST_LABELBYATTRIBUTE As String = "LABELBYATTRIBUTE"
        Public Const TST_USECUSTOMLABELPRINTINGDLL As String = "USECUSTOMLABELDLL"
        Public Const TST_CUSTOMLABELPRINTINGDLL As String = "CUSTOMLABELDLL"
        Public Const TST_PRINTPACKLABELATONCE As String = "PRINTPACKLABELATONCE"
        Public Const TST_LABELFROMEBOM As String = "LABELFROMEBOM"
        Public Const TST_LABELFAMILY As String = "LABELFAMILY"
        Public Const GENERIC_LABEL_DLL As String = "FFLABEL"

        Public Const SERIALNUMBER As String = "SERIALNUMBER"
        Public Const COMMENT As String = "COMMENT"
        Public Const REPRINTLOGACTION As String = "UNT-REPRINT"
        Public Const REPRINT As String = "REPRINT"

        ''' <summary>
        ''' Flag values are the words YES and NO rather than Boolean values.
        ''' </summary>
        Public Const Checked As String = "YES"
        Public Const Unchecked As String = "NO"
        Public Const PRINTBOTH As String = "BOTH"
        Public Const PRINTPANEL As String = "PANEL"
        Public Const PRINTBOARD As String = "BOARD"
        Public Const PRINTPANELBOARD As String = "PRINTPANELBOARD"

        Public Const PRINTSLEEPTIME As String = "LabelPrintingSleepTime"

        Public Const ReprintAppType As String = "Station"
        Public Const ReprintAppSection As String = "Station - MDI"
        Public Const ReprintAppOperation As String = "Reprint Label"


        ''' <summary>
        ''' A TextBox gets its text selected before focus, so new typing replaces the old contents;
        ''' other controls only get focus.
        ''' </summary>
        Public Sub ShiftFocus(ByVal oControl As Windows.Forms.Control)
            If TypeOf oControl Is Windows.Forms.TextBox Then
                DirectCast(oControl, Windows.Forms.TextBox).SelectAll()
            End If
            oControl.Focus()
        End Sub

        ''' <summary>
        ''' Both sides are upper-cased, so the match ignores case, and the first match wins. For
        ''' example, items "Zebra" and "zebra" searched with "ZEBRA" select index 0. With no match
        ''' the loop ends and the function returns its default False. Any exception, such as a
        ''' Nothing search value, also gives False.
        ''' </summary>
        Public Function SearchComboBox(ByVal oCombo As Windows.Forms.ComboBox, ByVal ValueToSearch As String) As Boolean
            Try
                For i As Integer = 0 To oCombo.Items.Count - 1
                    If oCombo.Items(i).ToString.ToUpper = ValueToSearch.ToUpper Then
                        oCombo.SelectedIndex = i
                        Return True
                    End If
                Next
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub SetBackColor(ByVal oControl As Windows.Forms.Control)
            Dim oCtrl As Windows.Forms.Control
            Dim i As Integer
            Dim iFontSize As Single
            For Each oCtrl In oControl.Controls
                Try

                    ' Colors are compared by their ToString text. A control with the Window system
                    ' color keeps its color, and its children are not visited.
                    If oCtrl.BackColor.ToString <> "Color [Window]" Then
                        oCtrl.BackColor = Color.FromArgb(236, 233, 216)
                        Call SetBackColor(oCtrl)
                    End If
                    iFontSize = oCtrl.Font.SizeInPoints
                    i = oCtrl.Font.Style
                    ' Verdana replaces the font while keeping the point size and style. An
                    ' exception on one control is swallowed, so the loop goes on to the next.
                    oCtrl.Font = New Font("Verdana", iFontSize, CType(i, FontStyle), GraphicsUnit.Point, 0)
                Catch ex As Exception
                End Try
            Next
        End Sub

    End Module
End Namespace
