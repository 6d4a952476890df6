' frmLabel, the label task, run as the station runs it (jobs L1-L6 of JOBS.md).
Public Class LabelTaskTests
    Inherits StationTest

    <Fact>
    Public Sub UnitLabelPrintsForTheUnitInContextWithTheTaskSettings()
        ' Station.Main runs the station entry with U1 as its argument. The constructor cleared
        ' LabelInfor to Nothing, so the hashtable read below can only have been stored by the
        ' label task during this run.
        Station.Main({"U1"})
        Dim print As String = Assert.Single(Lines("PRINT"))
        Assert.StartsWith("PRINT printer=PRN-OVR station=ST-1 addCounter=True moreCarat=False useCustomDLL=True customDLL=CUSTOM <LABEL NAME=""UNIT-LBL""", print)
        Assert.Contains("<UNIT SERIALNUMBER=""U1""><PART PARTNUMBER=""P-UNIT"">", print)
        ' The label task stores its label name, printer and AddCounter flag as text, so AddCounter
        ' is compared with the string "True" rather than a Boolean.
        Dim labelInfor As Hashtable = CType(UtilityMgr.GetCustomData("LabelInfor"), Hashtable)
        Assert.Equal("UNIT-LBL", labelInfor("LabelName"))
        Assert.Equal("PRN-OVR", labelInfor("Printer"))
        Assert.Equal("True", labelInfor("AddCounter"))
        ' One CLOSE line means the subform ended through CloseSubForm, which writes CLOSE and its
        ' name, and not through ReloadDefaultTaskGroup.
        Assert.Single(Lines("CLOSE"))
    End Sub

    ''' <summary>
    ''' Worked rows: with task printer PRN-1, UNIT-LBL still goes to PRN-OVR because the station's
    ''' printer for that label wins, while OTHER-LBL keeps PRN-1. A task printer of "none" prints
    ''' nothing, yet the task still closes.
    ''' </summary>
    <Theory>
    <InlineData("UNIT-LBL", "PRN-1", "PRINT printer=PRN-OVR ")>
    <InlineData("OTHER-LBL", "PRN-1", "PRINT printer=PRN-1 ")>
    <InlineData("OTHER-LBL", "none", Nothing)>
    Public Sub StationPrinterOverridesTheTaskPrinterAndNoneSendsNothing(ByVal labelName As String, ByVal printer As String, ByVal expected As String)
        SetTaskSetting("1", "LABELNAME", labelName)
        SetTaskSetting("1", "PRINTERNAME", printer)
        RunLabelTasks("U1")
        ' Nothing in the InlineData marks the row where no PRINT line may appear.
        If expected Is Nothing Then
            Assert.Empty(Lines("PRINT"))
        Else
            Assert.StartsWith(expected, Assert.Single(Lines("PRINT")))
        End If
        Assert.Single(Lines("CLOSE"))
    End Sub

    ''' <summary>
    ''' Rows with inContext False leave Unit and MaterialUnit unset on the subform. U2 stays in
    ''' context but has no package under the Label key, because the constructor cleared that key.
    ''' Each row expects its own message code, no print and a reload of the default task group
    ''' instead of a close.
    ''' </summary>
    <Theory>
    <InlineData("U1", False, "1000011")>
    <InlineData("U2", True, "1000042")>
    <InlineData("MU1", False, "1500000")>
    Public Sub LabelWithoutItsUnitPackageOrMaterialUnitRaisesAndReloads(ByVal serialNumber As String, ByVal inContext As Boolean, ByVal code As String)
        RunLabelTasks(serialNumber, inContext)
        Assert.Empty(Lines("PRINT"))
        Assert.StartsWith("MESSAGE " & code, Assert.Single(Lines("MESSAGE")))
        Assert.Single(Lines("RELOAD"))
    End Sub

    <Fact>
    Public Sub LabelNameComesFromThePartDetailThatTheAttributeNames()
        ' With the attribute on, U1 prints OTHER-LBL, which is read from its part detail, although
        ' task 1's LABELNAME still gives UNIT-LBL as in the first test.
        SetTaskSetting("1", "USELABELATTRIBUTE", "True")
        RunLabelTasks("U1")
        Assert.Contains("<LABEL NAME=""OTHER-LBL"" TYPE=""1""><UNIT SERIALNUMBER=""U1"">", Assert.Single(Lines("PRINT")))
    End Sub

    <Fact>
    Public Sub AttributeOfAPackageInContextIsReadFromItsFirstUnitDownTheWalk()
        ' U2's own part names UNIT-LBL; the pallet's first box's first unit, U1, names OTHER-LBL.
        SetTaskSetting("5", "LABELNAME", "UNIT-LBL")
        SetTaskSetting("5", "USELABELATTRIBUTE", "True")
        ' Putting the pallet in context makes the attribute be read down the pallet's contents
        ' rather than from U2's own part.
        UtilityMgr.AddCustomData("Label", PackageMgr.GetPackage("PAL-1"))
        RunLabelTasks("U2")
        ' PRN-1 and not PRN-OVR, because the label actually printed is OTHER-LBL, so the station
        ' override tied to UNIT-LBL does not apply.
        Assert.StartsWith("PRINT printer=PRN-1 ", Assert.Single(Lines("PRINT")))
        Assert.Contains("<LABEL NAME=""OTHER-LBL"" TYPE=""1""><UNIT SERIALNUMBER=""U2"">", Output)
    End Sub

    ''' <summary>
    ''' On task 4, the attribute of MU1's part yields no label to print, so the task closes with
    ''' nothing sent.
    ''' </summary>
    <Fact>
    Public Sub AttributeLabelNoneClosesWithoutPrinting()
        SetTaskSetting("4", "USELABELATTRIBUTE", "True")
        RunLabelTasks("MU1")
        Assert.Empty(Lines("PRINT"))
        Assert.Single(Lines("CLOSE"))
    End Sub

    <Fact>
    Public Sub PackageLabelPrintsTheLabelPackageOnceItIsClosed()
        ' The package is fetched while OPEN and closed afterwards. The expected STATUS="CLOSED"
        ' ties the printed label to the status at the time the task runs.
        SetData("Package", "SerialNumber", "BOX-1", "Status", "OPEN")
        UtilityMgr.AddCustomData("Label", PackageMgr.GetPackage("BOX-1"))
        SetData("Package", "SerialNumber", "BOX-1", "Status", "CLOSED")
        RunLabelTasks("U2")
        ' COUNT="2" matches the two units, U1 and U2, that sit in BOX-1 (the next tests detach
        ' them to change this count).
        Assert.Contains("<LABEL NAME=""BOX-LBL"" TYPE=""2""><PACKAGE SERIALNUMBER=""BOX-1"" STAGE=""1"" STATUS=""CLOSED"" COUNT=""2"">", Assert.Single(Lines("PRINT")))
    End Sub

    <Fact>
    Public Sub Label2PackageLabelPrintsTheLabel2Package()
        SetTaskSetting("5", "LABELNAME", "PALLET-LBL")
        ' A package under the Label2 key is printed with the pallet label, STAGE 2, even with no
        ' package under Label.
        UtilityMgr.AddCustomData("Label2", PackageMgr.GetPackage("PAL-1"))
        RunLabelTasks("U2")
        Assert.Contains("<PACKAGE SERIALNUMBER=""PAL-1"" STAGE=""2"" STATUS=""FORCECLOSED""", Assert.Single(Lines("PRINT")))
    End Sub

    ''' <summary>
    ''' Rows: a SHIPPED box prints, an OPEN box under Label or Label2 prints nothing, and in every
    ''' row the task still closes exactly once.
    ''' </summary>
    <Theory>
    <InlineData("BOX-LBL", "Label", "SHIPPED", True)>
    <InlineData("BOX-LBL", "Label", "OPEN", False)>
    <InlineData("PALLET-LBL", "Label2", "OPEN", False)>
    Public Sub PackageLabelOfAnOpenPackageClosesTheTask(ByVal labelName As String, ByVal key As String, ByVal status As String, ByVal printed As Boolean)
        SetTaskSetting("5", "LABELNAME", labelName)
        SetData("Package", "SerialNumber", "BOX-1", "Status", status)
        UtilityMgr.AddCustomData(key, PackageMgr.GetPackage("BOX-1"))
        RunLabelTasks("U2")
        Assert.Equal(printed, Lines("PRINT").Length = 1)
        Assert.Single(Lines("CLOSE"))
    End Sub

    ''' <summary>
    ''' Worked rows for the print-at-once setting. A non-default group with one unit prints, but
    ''' with two it does not. A default group whose other task is frmPallet prints with one unit. A
    ''' default group with frmScan prints with zero units but not with one.
    ''' </summary>
    <Theory>
    <InlineData("False", "frmScan", 1, True)>
    <InlineData("False", "frmScan", 2, False)>
    <InlineData("True", "frmPallet", 1, True)>
    <InlineData("True", "frmScan", 0, True)>
    <InlineData("True", "frmScan", 1, False)>
    Public Sub PackLabelAtOncePrintsANewPackage(ByVal isDefault As String, ByVal otherTask As String, ByVal unitsInBox As Integer, ByVal printed As Boolean)
        SetTaskSetting("5", "PRINTPACKLABELATONCE", "True")
        SetData("TaskGroup", "Name", "G-BOXED", "IsDefault", isDefault)
        ' Adds a second task, 11, running the form named by otherTask, to group G-BOXED, laid out
        ' like the row the Reprint tests add.
        DataStore.Data.Tables("Task").Rows.Add("11", "G-BOXED", "2", otherTask)
        SetData("Package", "SerialNumber", "BOX-1", "Status", "OPEN")
        ' unitsInBox is set by detaching units from BOX-1: below 2 U1 leaves, below 1 U2 leaves as
        ' well.
        If unitsInBox < 2 Then SetData("Unit", "SerialNumber", "U1", "PackageSerialNumber", "")
        If unitsInBox < 1 Then SetData("Unit", "SerialNumber", "U2", "PackageSerialNumber", "")
        UtilityMgr.AddCustomData("Label", PackageMgr.GetPackage("BOX-1"))
        RunLabelTasks("U2")
        Assert.Equal(printed, Lines("PRINT").Length = 1)
    End Sub

    <Fact>
    Public Sub MaterialUnitLabelPrintsForTheMaterialUnitInContext()
        ' The output prefix shows the station name from FLEXFLOW_STATION. The base constructor
        ' resets this variable, so it cannot leak into the next test.
        Environment.SetEnvironmentVariable("FLEXFLOW_STATION", "ST-MAT")
        RunLabelTasks("MU1")
        Dim print As String = Assert.Single(Lines("PRINT"))
        Assert.StartsWith("PRINT printer=PRN-MAT station=ST-MAT addCounter=False moreCarat=True ", print)
        Assert.Contains("<LABEL NAME=""MAT-LBL"" TYPE=""8""><MATERIALUNIT SERIALNUMBER=""MU1"">", print)
    End Sub

    ''' <summary>
    ''' PrintLabelType picks what a panel prints: BOTH gives the panel and its boards, PANEL only
    ''' the panel, BOARD only the boards, and any other value nothing. The custom-data rows show
    ''' that a unit list under PRINTPANELSERIALNUMBER gives the same results as PANEL-1's own
    ''' boards.
    ''' </summary>
    <Theory>
    <InlineData("PANEL-1", "BOTH", False, "PANEL-1 B1 B2")>
    <InlineData("PANEL-2", "BOTH", False, "PANEL-2 B3")>
    <InlineData("PANEL-1", "PANEL", False, "PANEL-1")>
    <InlineData("PANEL-2", "PANEL", False, "PANEL-2")>
    <InlineData("PANEL-1", "BOARD", False, "B1 B2")>
    <InlineData("PANEL-1", "OTHER", False, "")>
    <InlineData("PANEL-1", "BOTH", True, "PANEL-1 B1 B2")>
    <InlineData("PANEL-1", "PANEL", True, "PANEL-1")>
    <InlineData("PANEL-1", "BOARD", True, "B1 B2")>
    Public Sub PanelAndBoardsPrintByPrintLabelType(ByVal panel As String, ByVal mode As String, ByVal fromCustomData As Boolean, ByVal expected As String)
        SetTaskSetting("2", "PrintLabelType", mode)
        If fromCustomData Then
            Dim units As New UnitCollection
            For Each serialNumber As String In {"PANEL-1", "B1", "B2"}
                ' Fetched the same way RunLabelTasks fetches units, so the list holds the same
                ' objects the task would find.
                units.Add(UnitMgr.GetUnit(serialNumber, "ANY", ""))
            Next
            UtilityMgr.AddCustomData("PRINTPANELSERIALNUMBER", units)
        End If
        RunLabelTasks(panel)
        ' SerialNumbers joins the first SERIALNUMBER of each PRINT line, in print order, so the
        ' OTHER row expects "".
        Assert.Equal(expected, SerialNumbers(Lines("PRINT")))
        Assert.All(Lines("PRINT"), Sub(line) Assert.Contains("<LABEL NAME=""OTHER-LBL""", line))
    End Sub

    <Fact>
    Public Sub BoardOfAnotherPanelRaises1090002()
        ' B1 is run on its own route as a board, not through PANEL-1, and raises its message with
        ' no print.
        RunLabelTasks("B1")
        Assert.Empty(Lines("PRINT"))
        Assert.StartsWith("MESSAGE 1090002", Assert.Single(Lines("MESSAGE")))
    End Sub

    <Fact>
    Public Sub EbomPrintsEveryLabelOfTheFamilyThenCloses()
        RunLabelTasks("F1")
        Dim prints As String() = Lines("PRINT")
        ' The family gives two labels, each with its own printer: FAM-A goes to PRN-FAM and FAM-C
        ' to the task's PRN-1. All labels are printed before the single close.
        Assert.Equal(2, prints.Length)
        Assert.StartsWith("PRINT printer=PRN-FAM ", prints(0))
        Assert.Contains("<LABEL NAME=""FAM-A"" TYPE=""1""><UNIT SERIALNUMBER=""F1"">", prints(0))
        Assert.StartsWith("PRINT printer=PRN-1 ", prints(1))
        Assert.Contains("<LABEL NAME=""FAM-C"" TYPE=""1""><UNIT SERIALNUMBER=""F1"">", prints(1))
        Assert.Single(Lines("CLOSE"))
    End Sub

    <Fact>
    Public Sub EbomReportsALabelThatFailsAndPrintsTheRestOnce()
        ' Pointing task 3 at another family brings in FAM-B, which has no definition. Its failure
        ' is reported as a message, while FAM-A and FAM-C are still printed once each, two PRINT
        ' lines in all.
        SetTaskSetting("3", "LABELFAMILY", "8")
        RunLabelTasks("F1")
        Dim prints As String() = Lines("PRINT")
        Assert.Equal(2, prints.Length)
        Assert.Contains("<LABEL NAME=""FAM-A"" TYPE=""1""><UNIT SERIALNUMBER=""F1"">", prints(0))
        Assert.Contains("<LABEL NAME=""FAM-C"" TYPE=""1""><UNIT SERIALNUMBER=""F1"">", prints(1))
        Assert.Contains("MESSAGE Label FAM-B is not defined.", Output)
    End Sub
End Class
