Imports System.Reflection

' frmReprint, the Reprint Label window, used through its own controls (jobs R1-R6 of JOBS.md).
Public Class ReprintTests
    Inherits StationTest
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own window on freshly
    ''' loaded data.
    ''' </summary>
    Private ReadOnly m_Form As Label.frmReprint

    ''' <summary>
    ''' Runs after the base constructor has loaded the data, so the added task and settings exist
    ''' only for this test.
    ''' </summary>
    Public Sub New()
        ' A second label task on U1's route, OTHER-LBL, with the settings of the first.
        DataStore.Data.Tables("Task").Rows.Add("6", "G-UNIT", "3", "frmLabel")
        ' Select returns an array of rows, so adding rows to the same table inside the loop does
        ' not disturb the iteration.
        For Each setting As DataRow In DataStore.Data.Tables("TaskSetting").Select("Task = '1'")
            DataStore.Data.Tables("TaskSetting").Rows.Add("6", setting("Name"), setting("Value"))
        Next
        SetTaskSetting("6", "LABELNAME", "OTHER-LBL")
        ' Showing the window creates its controls, so Visible and the list contents reflect what a
        ' user would see.
        m_Form = New Label.frmReprint
        m_Form.Show()
    End Sub

    ''' <summary>
    ''' The window is disposed before the base class restores standard output, so anything written
    ''' while disposing still goes to this test's output.
    ''' </summary>
    Public Overrides Sub Dispose()
        m_Form.Dispose()
        MyBase.Dispose()
    End Sub

    Private Function Find(Of T As Control)(ByVal name As String) As T
        ' Searches all nested controls and takes the first match; a missing name throws.
        Return CType(m_Form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Types the text into the box and presses Enter.</summary>
    Private Sub Enter(ByVal name As String, ByVal text As String)
        Dim box As Control = Find(Of Control)(name)
        box.Text = text
        ' OnKeyPress is protected, so it is called through reflection with carriage return,
        ' ChrW(13), to act as the Enter key on the box.
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {New KeyPressEventArgs(ChrW(13))})
    End Sub

    Private Sub Click(ByVal name As String)
        ' Typed as Object so that PerformClick binds late and works for both Button and
        ' RadioButton, such as optConfigPrint; Control has no PerformClick.
        Dim button As Object = Find(Of Control)(name)
        button.PerformClick()
    End Sub

    ''' <summary>Answers the next modal dialog, once it opens, by typing the text (if any) and clicking the button.</summary>
    Private Shared Sub WhenDialogOpens(ByVal button As String, Optional ByVal text As String = Nothing)
        ' This Windows Forms timer polls every 50 ms. Its ticks are handled by the modal dialog's
        ' own message loop, which is how it can answer a dialog that blocks the click that opened
        ' it.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim dialog As Form = Array.Find(Application.OpenForms.Cast(Of Form).ToArray, Function(form) form.Modal)
                ' No modal form yet, so the timer keeps polling.
                If dialog Is Nothing Then Return
                ' Stopped before answering so each call answers only one dialog.
                timer.Stop()
                For Each control As Control In dialog.Controls
                    ' Every text box gets the same text; with Nothing it ends up empty.
                    If TypeOf control Is TextBox Then control.Text = text
                Next
                ' The button is matched by its caption, such as Yes, No or OK.
                CType(Array.Find(dialog.Controls.Cast(Of Control).ToArray, Function(control) control.Text = button), Button).PerformClick()
            End Sub
        timer.Start()
    End Sub

    Private Function Rows() As String()
        ' Each list item becomes its subitem texts joined by "|", with "|ticked" added when its
        ' box is checked, for example "UNIT-LBL|PRN-OVR|NO|YES|YES|CUSTOM|ticked".
        Return Array.ConvertAll(Find(Of ListView)("lvwLabel").Items.Cast(Of ListViewItem).ToArray,
                                Function(item) String.Join("|", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(subItem) subItem.Text)) & If(item.Checked, "|ticked", ""))
    End Function

    <Fact>
    Public Sub OpeningShowsCaptionsEveryLabelAndDefaultPrinting()
        Assert.Equal("Reprint Label", m_Form.Text)
        Assert.Equal("Label Name", Find(Of Control)("lblLabelName").Text)
        ' Every label is listed in this order whatever the route, and default printing is shown
        ' first.
        Assert.Equal({"UNIT-LBL", "OTHER-LBL", "BOX-LBL", "PALLET-LBL", "MAT-LBL", "PO-LBL", "FAM-A", "FAM-C", "ODD-LBL"}, Find(Of ComboBox)("cboLabelName").Items.Cast(Of String))
        Assert.True(Find(Of Control)("grpBoxDefaultPrint").Visible)
        Assert.False(Find(Of Control)("grpBoxConfigPrint").Visible)
    End Sub

    <Fact>
    Public Sub SerialAndEnterListsTheLabelsOfItsRouteLabelTasks()
        Enter("txtSerialNumber", "U1")
        ' One row per label task on U1's route: task 1 gives UNIT-LBL and task 6 gives OTHER-LBL.
        ' Compared with the PRINT prefix of the print test, the columns after the printer are
        ' carat, add counter, use custom DLL and DLL name.
        Assert.Equal({"UNIT-LBL|PRN-OVR|NO|YES|YES|CUSTOM|ticked", "OTHER-LBL|PRN-1|NO|YES|YES|CUSTOM|ticked"}, Rows)
    End Sub

    <Theory>
    <InlineData("ST-1", "BOX-1", "BOX-LBL|PRN-1|NO|NO|NO||ticked")>
    <InlineData("ST-MAT", "MU1", "MAT-LBL|PRN-MAT|YES|NO|NO||ticked")>
    Public Sub PackageSerialListsItsUnitsRouteAndMaterialUnitSerialItsOwn(ByVal station As String, ByVal serialNumber As String, ByVal expected As String)
        ' Matching the MU1 label-task test, ST-MAT is the station that gives MU1's row the printer
        ' PRN-MAT.
        Environment.SetEnvironmentVariable("FLEXFLOW_STATION", station)
        Enter("txtSerialNumber", serialNumber)
        Assert.Equal({expected}, Rows)
    End Sub

    <Fact>
    Public Sub AttributeLabelIsListedWithThePrinterOfItsOwnName()
        SetTaskSetting("1", "USELABELATTRIBUTE", "True")
        ' The part detail now names UNIT-LBL while the task names OTHER-LBL. The listed row
        ' follows the attribute and takes PRN-OVR, the printer tied to that name.
        SetData("PartDetail", "Part", "1", "Value", "UNIT-LBL")
        SetTaskSetting("1", "LABELNAME", "OTHER-LBL")
        Enter("txtSerialNumber", "U1")
        Assert.StartsWith("UNIT-LBL|PRN-OVR|", Rows()(0))
    End Sub

    <Fact>
    Public Sub UnknownSerialRaises1000043()
        Enter("txtSerialNumber", "X9")
        Assert.StartsWith("MESSAGE 1000043", Assert.Single(Lines("MESSAGE")))
        ' After the message the list stays empty.
        Assert.Empty(Rows)
    End Sub

    <Fact>
    Public Sub PrintSendsEachTickedLabelLogsItAndReportsSuccess()
        Enter("txtSerialNumber", "U1")
        Click("cmdPrint")
        Dim prints As String() = Lines("PRINT")
        Assert.Equal(2, prints.Length)
        Assert.StartsWith("PRINT printer=PRN-OVR station=ST-1 addCounter=True moreCarat=False useCustomDLL=True customDLL=CUSTOM <LABEL NAME=""UNIT-LBL"" TYPE=""1""><UNIT SERIALNUMBER=""U1"">", prints(0))
        Assert.StartsWith("PRINT printer=PRN-1 ", prints(1))
        Dim logs As String() = Lines("LOG")
        Assert.Equal(2, logs.Length)
        Assert.StartsWith("LOG UNT-REPRINT employee= <REPRINT SERIALNUMBER=""U1"" LABELNAME=""UNIT-LBL"" PRINTERNAME=""PRN-OVR"" ADDCOUNTER=""True""", logs(0))
        Assert.Contains("MESSAGE Reprint Label completed", Output)
        ' A successful print empties the list, so the next scan starts fresh.
        Assert.Empty(Rows)
    End Sub

    <Fact>
    Public Sub TicksOfTheLastPrintForThePartComeBack()
        Enter("txtSerialNumber", "U1")
        ' Unticks OTHER-LBL, so only UNIT-LBL is sent.
        Find(Of ListView)("lvwLabel").Items(1).Checked = False
        Click("cmdPrint")
        Assert.Single(Lines("PRINT"))
        Enter("txtSerialNumber", "U1")
        ' Rescanning U1 brings back the ticks of the last print for its part, so OTHER-LBL comes
        ' back unticked.
        Assert.Equal({"UNIT-LBL|PRN-OVR|NO|YES|YES|CUSTOM|ticked", "OTHER-LBL|PRN-1|NO|YES|YES|CUSTOM"}, Rows)
        Enter("txtSerialNumber", "BOX-1")
        ' BOX-1's label comes back ticked, so OTHER-LBL's untick does not carry over to it.
        Assert.EndsWith("|ticked", Assert.Single(Rows))
    End Sub

    <Theory>
    <InlineData("Yes", "", "PANEL-1 B1 B2")>
    <InlineData("No", "", "PANEL-1")>
    <InlineData("Yes", "BOX-1", "PANEL-1 B1 B2")>
    Public Sub PrintOffersThePanelsBoards(ByVal answer As String, ByVal scannedBefore As String, ByVal expected As String)
        If scannedBefore <> "" Then Enter("txtSerialNumber", scannedBefore)
        Enter("txtSerialNumber", "PANEL-1")
        ' Armed before the click, because PerformClick does not return until the dialog it opens
        ' has closed.
        WhenDialogOpens(answer)
        Click("cmdPrint")
        ' Logs and prints cover the same serials in the same order. The BOX-1 row shows that an
        ' earlier scan does not change the outcome.
        Assert.Equal(expected, SerialNumbers(Lines("LOG")))
        Assert.Equal(expected, SerialNumbers(Lines("PRINT")))
        Assert.Contains("MESSAGE Reprint Label completed", Output)
    End Sub

    ''' <summary>
    ''' Rows: a force-closed box prints and completes, an open box sends nothing and shows no
    ''' message, and a unit label on the box's task refuses with a message.
    ''' </summary>
    <Theory>
    <InlineData("BOX-LBL", "FORCECLOSED", True, "MESSAGE Reprint Label completed")>
    <InlineData("BOX-LBL", "OPEN", False, Nothing)>
    <InlineData("UNIT-LBL", "CLOSED", False, "MESSAGE 1103140")>
    Public Sub PackageLabelsPrintOnlyForAClosedPackage(ByVal labelName As String, ByVal status As String, ByVal printed As Boolean, ByVal message As String)
        SetTaskSetting("5", "LABELNAME", labelName)
        SetData("Package", "SerialNumber", "BOX-1", "Status", status)
        Enter("txtSerialNumber", "BOX-1")
        Click("cmdPrint")
        Assert.Equal(printed, Lines("PRINT").Length = 1)
        ' The REPRINT log entry appears only when the label was actually printed.
        Assert.Equal(printed, Output.Contains("<REPRINT SERIALNUMBER=""BOX-1"" LABELNAME=""BOX-LBL"""))
        If message Is Nothing Then Assert.Empty(Lines("MESSAGE")) Else Assert.StartsWith(message, Assert.Single(Lines("MESSAGE")))
    End Sub

    Private Sub ConfigurePrint(ByVal labelName As String)
        Click("optConfigPrint")
        Find(Of ComboBox)("cboLabelName").Text = labelName
        ' SelectedItem is set only for listed names, so "" and NOPE stay as typed text in the box.
        If Find(Of ComboBox)("cboLabelName").Items.Contains(labelName) Then Find(Of ComboBox)("cboLabelName").SelectedItem = labelName
    End Sub

    <Fact>
    Public Sub ConfigurablePrintingSendsOneLabelWithTheChosenSettings()
        ConfigurePrint("UNIT-LBL")
        Assert.True(Find(Of Control)("grpBoxConfigPrint").Visible)
        Find(Of ComboBox)("cboPrinter").Text = "PRN-X"
        Find(Of CheckBox)("ckbCarat").Checked = True
        Find(Of CheckBox)("ckbUseCustomDLL").Checked = True
        ' Ticking the custom DLL with a name makes it part of the print; the third refusal row
        ' below leaves the name empty instead.
        Find(Of Control)("txtCustomDLL").Text = "MYDLL"
        Find(Of Control)("txtSN").Text = "U1"
        Click("cmdConfigPrint")
        ' addCounter is False because that box was never ticked, while carat and the DLL come from
        ' the boxes set above.
        Assert.StartsWith("PRINT printer=PRN-X station=ST-1 addCounter=False moreCarat=True useCustomDLL=True customDLL=MYDLL <LABEL NAME=""UNIT-LBL"" TYPE=""1""><UNIT SERIALNUMBER=""U1"">", Assert.Single(Lines("PRINT")))
        Assert.StartsWith("LOG UNT-REPRINT employee= <REPRINT SERIALNUMBER=""U1"" LABELNAME=""UNIT-LBL"" PRINTERNAME=""PRN-X""", Assert.Single(Lines("LOG")))
        Assert.Contains("MESSAGE Reprint Label completed", Output)
        ' A successful print clears the serial box.
        Assert.Equal("", Find(Of Control)("txtSN").Text)
        ' A label of a type that builds no XML sends nothing, not the last label's XML again.
        ConfigurePrint("ODD-LBL")
        ' Enter in the serial box prints just as cmdConfigPrint does.
        Enter("txtSN", "U1")
        Assert.Single(Lines("PRINT"))
    End Sub

    ''' <summary>
    ''' Rows: an empty label name, an empty serial, or a ticked custom DLL with no name share one
    ''' code. An unknown label has its own code. An unknown serial gives different codes under a
    ''' unit label and under a package label.
    ''' </summary>
    <Theory>
    <InlineData("", "U1", False, "1102045")>
    <InlineData("UNIT-LBL", "", False, "1102045")>
    <InlineData("UNIT-LBL", "U1", True, "1102045")>
    <InlineData("NOPE", "U1", False, "1000036")>
    <InlineData("UNIT-LBL", "X9", False, "1000043")>
    <InlineData("BOX-LBL", "X9", False, "1000011")>
    Public Sub ConfigurablePrintingRefusesMissingOrUnknownEntries(ByVal labelName As String, ByVal serialNumber As String, ByVal customDLL As Boolean, ByVal code As String)
        ConfigurePrint(labelName)
        Find(Of CheckBox)("ckbUseCustomDLL").Checked = customDLL
        Enter("txtSN", serialNumber)
        Assert.Empty(Lines("PRINT"))
        Assert.StartsWith("MESSAGE " & code, Assert.Single(Lines("MESSAGE")))
    End Sub

    <Fact>
    Public Sub PrinterButtonListsTheStationPrintersWhenTicked()
        ConfigurePrint("UNIT-LBL")
        Find(Of CheckBox)("ckbGetStationPrinter").Checked = True
        Click("cmdPrinter")
        ' Only checks that the station printers are present, not that they are the only entries.
        Dim printers As ComboBox.ObjectCollection = Find(Of ComboBox)("cboPrinter").Items
        Assert.Contains("PRN-OVR", printers.Cast(Of String))
        Assert.Contains("PRN-FAM", printers.Cast(Of String))
    End Sub

    <Fact>
    Public Sub ProductionOrderLabelSendsTheCopiesWithThePause()
        ConfigurePrint("PO-LBL")
        Assert.True(Find(Of Control)("pnlNoOfLabel").Visible)
        Assert.Equal("Production Order", Find(Of Control)("lblUSN").Text)
        ' The order alone sends nothing; printing starts on Enter in the copies box.
        Enter("txtSN", "PO-ACTIVE")
        Find(Of Control)("txtConfigRemark").Text = "torn"
        Assert.Empty(Lines("PRINT"))
        Dim started As Date = Now
        Enter("txtNoOfLabel", "3")
        ' Three copies take at least 300 ms, which shows the pause; the check bounds the wait only
        ' from below.
        Assert.True(Now - started >= TimeSpan.FromMilliseconds(300))
        Dim prints As String() = Lines("PRINT")
        Assert.Equal(3, prints.Length)
        Assert.All(prints, Sub(print) Assert.Contains("<LABEL NAME=""PO-LBL"" TYPE=""10""><PRODUCTIONORDER NUMBER=""PO-ACTIVE"" STATUS=""ACTIVE"" />", print))
        ' One log entry covers all copies and carries the remark as COMMENT.
        Dim log As String = Assert.Single(Lines("LOG"))
        Assert.StartsWith("LOG LOT-Reprint employee= ", log)
        Assert.Contains("COMMENT=""torn"" SERIALNUMBER=""PO-ACTIVE""", log)
        Assert.Contains("PRODUCTIONORDER=""PO-ACTIVE""", Output)
    End Sub

    <Theory>
    <InlineData("PO-HOLD", "1", "MESSAGE 4100171")>
    <InlineData("PO-NOLOT", "1", "MESSAGE 4100178")>
    <InlineData("PO-ACTIVE", "x", "MESSAGE 4100172")>
    Public Sub ProductionOrderLabelRefusesOrdersWithoutLotsOrActivityAndNonNumericCounts(ByVal order As String, ByVal copies As String, ByVal expected As String)
        ConfigurePrint("PO-LBL")
        ' Set directly rather than with Enter, so only the button sends the request.
        Find(Of Control)("txtSN").Text = order
        Find(Of Control)("txtNoOfLabel").Text = copies
        Click("cmdConfigPrint")
        Assert.Empty(Lines("PRINT"))
        Assert.StartsWith(expected, Assert.Single(Lines("MESSAGE")))
    End Sub

    <Theory>
    <InlineData("E1", "LOG LOT-ReprintCompletedPO employee=E1 ")>
    <InlineData("E2", "MESSAGE 1000007")>
    <InlineData("E9", "MESSAGE 1000006")>
    Public Sub CompletedOrderAsksForASignInWithTheReprintRight(ByVal employee As String, ByVal expected As String)
        ConfigurePrint("PO-LBL")
        Find(Of Control)("txtSN").Text = "PO-DONE"
        ' PO-DONE asks for a sign-in, so the dialog answer is armed before the click. E1 is
        ' allowed to reprint and is logged as the employee, while E2 and E9 are refused with
        ' different codes.
        WhenDialogOpens("OK", employee)
        Click("cmdConfigPrint")
        Assert.Equal(If(employee = "E1", 1, 0), Lines("PRINT").Length)
        Assert.Contains(expected, Output)
    End Sub

    <Fact>
    Public Sub CloseClosesTheWindow()
        Click("cmdClose")
        ' The close button hides the window.
        Assert.False(m_Form.Visible)
    End Sub
End Class
