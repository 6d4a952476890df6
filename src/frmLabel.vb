' Prints labels for the unit, package or material unit in context when the subform is shown,
' driven by task settings. ShowSubForm reads settings through GetTaskSetting, then either walks
' the CTO labels of a label family through PrintEbomLabel or goes straight to DoPrint for a single
' label name. DoPrint needs GetLabelXML to run first: it resolves the label type, builds
' m_LabelXML and sets m_Print. PrintLabel then sends that XML, or uses PrintLabelSN to print
' panels and boards. GetLabelSetting chooses the printer and publishes print settings in
' m_PrintInforHT under the "LabelInfor" custom data key, so these fields are shared state between
' the steps.
Option Strict On
Option Explicit On

Imports FlexFlow
Imports FFSystem

Namespace Label
Public Class frmLabel
    Inherits BaseForm.frmSubformBase
    Dim m_LabelName As String
    ''' <summary>
    ''' Holds "True" or "False" as text, because it is passed through CBool when read. Later code
    ''' calls CBool on it again, and the hashtable stores it as text.
    ''' </summary>
    Dim m_AddCounter As String
    Dim m_MoreCarat As String
    ''' <summary>
    ''' Label definition type code, set by GetLabelSetting and again by GetLabelXML. It picks which
    ''' context object the label XML is built from.
    ''' </summary>
    Dim m_LabelType As Integer
    'Added on 8/4/2006 for adding ErrorMsg form and Custom messages
    Dim m_oErrForm As FlexFlow.ffInterfaces.IFFErrorMessageForm

    'Added on 7/17/2008
    Dim m_LabelXML As String
    ''' <summary>
    ''' Set by GetLabelXML; DoPrint prints only when this is True.
    ''' </summary>
    Dim m_Print As Boolean = False
    ''' <summary>
    ''' Starts from the PRINTERNAME setting and may be replaced by a station "Printer" config entry
    ''' whose description matches the label name. "NONE", in any case, means PrintLabel and
    ''' PrintLabelSN send nothing.
    ''' </summary>
    Dim m_Printer As String
    ''' <summary>
    ''' Text setting, read with CBool in DoPrint and compared to "TRUE" in GetLabelSetting. When
    ''' true, the label name comes from the part detail whose key equals m_LabelByAttribute.
    ''' </summary>
    Dim m_GetLabelNameFromTable As String
    Dim m_LabelByAttribute As String
    Private m_LoopPrintFlag As Boolean
    Private m_Process As String
    Private m_UseCustomLabelPrintingDLL As Boolean
    Private m_CustomLabelPrintingDLL As String
    ''' <summary>
    ''' Print settings published under "LabelInfor". GetLabelSetting adds keys with Hashtable.Add,
    ''' which throws when a key already exists, so PrintEbomLabel removes them after each label.
    ''' </summary>
    Dim m_PrintInforHT As New Hashtable
    Dim m_PrintPackLabelAtOnce As Boolean
    ''' <summary>
    ''' When True, label names come from the label family's stored procedure and the subform stays
    ''' open between labels. ShowSubForm closes it once after all of them.
    ''' </summary>
    Dim m_LabelFromEbom As Boolean
    Dim m_LabelFamilyID As Integer
    Dim m_labels As ICollection(Of String)
    ''' <summary>
    ''' "BOTH", "PANEL" or "BOARD", in any case, selects print mode 1, 2 or 3 in PrintLabel. It is
    ''' only read when m_PrintPanelBoard is True.
    ''' </summary>
    Dim m_CustomPanelLabelType As String
    ''' <summary>
    ''' Becomes True only when PRINTPANELBOARD equals "TRUE" ignoring case; any other value leaves
    ''' it False.
    ''' </summary>
    Dim m_PrintPanelBoard As Boolean = False

    Public Sub New()
        MyBase.New()
        ' Every catch block in the class reports through this error form.
        m_oErrForm = ErrorMessage_Form.ErrorMessageFormLoader.GetErrorMessageForm
        InitializeComponent()
    End Sub

#Region " Interface "
    ''' <summary>
    ''' Reads all task settings into fields. A CBool on a setting that is not Boolean text throws,
    ''' the error is raised, and the settings after that point stay unread. In Ebom mode the label
    ''' type is not resolved here, because PrintEbomLabel resolves it for each label.
    ''' </summary>
    Private Sub GetTaskSetting()
        Try
            m_LabelName = Task.GetSetting("LABELNAME")
            m_AddCounter = CStr(CBool(Task.GetSetting("ADDCOUNTER")))
            m_MoreCarat = CStr(CBool(Task.GetSetting("MORECARAT")))
            m_Printer = Task.GetSetting("PRINTERNAME")
            'Added on 7/24/2008
            m_GetLabelNameFromTable = Task.GetSetting("USELABELATTRIBUTE")
            m_LabelByAttribute = Task.GetSetting("LABELBYATTRIBUTE")
            m_UseCustomLabelPrintingDLL = CBool(Task.GetSetting("USECUSTOMLABELDLL"))
            m_CustomLabelPrintingDLL = Task.GetSetting("CUSTOMLABELDLL")
            m_PrintPackLabelAtOnce = CBool(Task.GetSetting("PRINTPACKLABELATONCE"))
            m_LabelFromEbom = CBool(Task.GetSetting("LABELFROMEBOM"))
            m_CustomPanelLabelType = Task.GetSetting("PrintLabelType")

            If Task.GetSetting("PRINTPANELBOARD").ToUpper = "TRUE" Then
                m_PrintPanelBoard = True
            End If

            '***Also Added on 11/02/2009 (PrintPackLabelAtOnce)
            If m_LabelFromEbom Then
                ' The label family id is taken only in Ebom mode and passed on to PrintEbomLabel
                ' by ShowSubForm.
                m_LabelFamilyID = CType(Task.GetSetting("LABELFAMILY"), Integer)
            Else
                'Modified on 11/17/2008 get labelType 
                GetLabelSetting(m_LabelName)
            End If

        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch exc As Exception
            m_oErrForm.RaiseError(exc, "", "")
        End Try


    End Sub
    Public Overrides Sub ShowSubForm()
        Try
            GetTaskSetting()

            '***Modified on 11/02/2009 (LabelFromEbom)
            If m_LabelFromEbom Then
                PrintEbomLabel(m_LabelFamilyID)
                ' Closed here because PrintLabel, and the failure path of DoPrint, leave the
                ' subform open while m_LabelFromEbom is True.
                Me.CloseSubForm()
            Else
                'Modified on 7/15/2008 to print label out
                DoPrint(m_LabelName)
            End If
        Catch exp As FFException
            m_oErrForm.RaiseError(exp, "", "")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether to print and builds m_LabelXML from the context object matching the label
    ''' type. When nothing can be printed, it raises an error and reloads the default task group, or
    ''' closes the subform, and leaves m_Print False.
    ''' </summary>
    Private Sub GetLabelXML(ByVal LabelName As String)
        Try
            'Added on 11/17/2008
            Dim label As FlexFlow.Label = LabelMgr.GetLabel(LabelName)
            ' Label type codes used below are 1 for the unit, 2 for the package under "Label", 3
            ' for the package under "Label2" and 8 for the material unit. A name that is not found
            ' falls back to 1. Any other type builds no XML and leaves m_Print False.
            m_Print = False
            If Not label Is Nothing Then
                m_LabelType = CInt(label.LabelType)
            Else
                m_LabelType = 1
            End If

            'Added on 03/24
            If UtilityMgr.GetCustomData("PRINTPANELSERIALNUMBER") IsNot Nothing Then
                m_Print = True
            Else
                If m_LabelType = 1 Then
                    If Not Unit Is Nothing Then
                        m_LabelXML = LabelMgr.GetLabelInfo(Unit, LabelName)
                        m_Print = True
                    Else
                        ' No unit in context: m_Print stays False, so DoPrint takes its
                        ' non-printing branch.
                        m_oErrForm.RaiseError(1000011, "", "")
                        'Catch unit not in context exception
                        ReloadDefaultTaskGroup()
                    End If

                ElseIf m_LabelType = 2 Then
                    Dim pkg2 As Package = CType(UtilityMgr.GetCustomData("Label"), Package)

                    If Not pkg2 Is Nothing Then
                        ' Refreshed so that the status and CurrentCount used below are current.
                        pkg2.Refresh()
                        If pkg2.Status.Description.ToUpper = "CLOSED" Or pkg2.Status.Description.ToUpper = "FORCECLOSED" Or pkg2.Status.Description.ToUpper = "SHIPPED" And Not m_PrintPackLabelAtOnce Then
                            m_LabelXML = LabelMgr.GetLabelInfo(pkg2, LabelName)
                            m_Print = True
                            'Added 11/02/2009 (m_PrintPackLabelAtOnce)
                        ElseIf m_PrintPackLabelAtOnce And IsNewPackage(pkg2) Then
                            m_LabelXML = LabelMgr.GetLabelInfo(pkg2, LabelName)
                            m_Print = True
                        Else
                            ' The package is not in a printable state, so the subform closes
                            ' without printing.
                            Me.CloseSubForm()
                            Exit Sub

                        End If
                    Else
                        m_oErrForm.RaiseError(1000042, "", "")
                        'Catch unit not in context exception
                        ReloadDefaultTaskGroup()
                        Exit Sub
                    End If
                ElseIf m_LabelType = 3 Then
                    Dim pkg3 As Package = CType(UtilityMgr.GetCustomData("Label2"), Package)

                    If Not pkg3 Is Nothing Then
                        pkg3.Refresh()
                        ' Prints a closed, force-closed or shipped package when pack-at-once is
                        ' off. With pack-at-once on, it prints only when IsNewPackage reports a
                        ' package that has just started.
                        If (pkg3.Status.Description.ToUpper = "CLOSED" Or pkg3.Status.Description.ToUpper = "FORCECLOSED" Or pkg3.Status.Description.ToUpper = "SHIPPED") And Not m_PrintPackLabelAtOnce Then
                            m_LabelXML = LabelMgr.GetLabelInfo(pkg3, LabelName)
                            m_Print = True
                            'Added 11/02/2009 (m_PrintPackLabelAtOnce)
                        ElseIf m_PrintPackLabelAtOnce And IsNewPackage(pkg3) Then
                            m_LabelXML = LabelMgr.GetLabelInfo(pkg3, LabelName)
                            m_Print = True
                        Else
                            Me.CloseSubForm()
                            Exit Sub

                        End If
                    Else
                        m_oErrForm.RaiseError(1000042, "", "")
                        'Catch unit not in context exception
                        ReloadDefaultTaskGroup()
                        Exit Sub
                    End If
                ElseIf m_LabelType = 8 Then
                    ' Type 8 uses the material unit in context instead of Unit.
                    If Not MaterialUnit Is Nothing Then
                        m_LabelXML = LabelMgr.GetLabelInfo(MaterialUnit, LabelName)
                        m_Print = True
                    Else
                        m_oErrForm.RaiseError(1500000, "", "")
                        ReloadDefaultTaskGroup()
                    End If
                End If
            End If

        Catch exp As FFException
            m_oErrForm.RaiseError(exp, "", "")
            ' Any failure closes the subform after reporting the error.
            Me.CloseSubForm()
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "", "")
            Me.CloseSubForm()
        End Try
    End Sub

    ''' <summary>
    ''' LabelType here is a print mode, not the label definition's type. 4 sends m_LabelXML directly
    ''' (panel/board printing off), 1 prints panel and boards, 2 the panel only, 3 boards only. 0,
    ''' which comes from an unknown or missing PrintLabelType, prints nothing.
    ''' </summary>
    Private Function PrintLabel() As Boolean
        Try
            'Added on 03/24
            Dim i As Integer
            Dim LabelType As Integer = 0
            Dim serialUnits As UnitCollection

            If m_PrintPanelBoard = False Then
                LabelType = 4
            Else

                If Not m_CustomPanelLabelType Is Nothing Then
                    Select Case m_CustomPanelLabelType.ToUpper
                        Case "BOTH"
                            LabelType = 1
                        Case "PANEL"
                            LabelType = 2
                        Case "BOARD"
                            LabelType = 3
                        Case Else
                            LabelType = 0
                    End Select
                End If
            End If

            ' True unless a print below returns False.
            PrintLabel = True
            ' Units come from the panel serial number collection instead of the context unit.
            ' Example: three units where only the first has no Panel, in mode 2, give one label.
            ' The result is that of the last print call made.
            If UtilityMgr.GetCustomData("PRINTPANELSERIALNUMBER") IsNot Nothing Then
                serialUnits = CType(UtilityMgr.GetCustomData("PRINTPANELSERIALNUMBER"), UnitCollection)

                Select Case LabelType
                    Case 1, 4
                        PrintLabel = PrintLabelSN(True, , serialUnits)
                    Case 2

                        ' The collection is indexed from 1.
                        For i = 1 To serialUnits.Count
                            If CType(serialUnits(i), Unit).Panel Is Nothing Then
                                PrintLabel = PrintLabelSN(False, CType(serialUnits(i), Unit))
                            End If
                        Next

                    Case 3
                        For i = 1 To serialUnits.Count
                            If Not CType(serialUnits(i), Unit).Panel Is Nothing Then
                                PrintLabel = PrintLabelSN(False, CType(serialUnits(i), Unit))
                            End If
                        Next
                End Select

            Else
                Select Case LabelType

                    ' Prints the context unit and then each of its children. This happens only
                    ' when the unit has no panel or is the panel itself (its serial equals the
                    ' panel's serial). A board inside a panel raises an error instead.
                    Case 1
                        'print panel and then boards
                        If Unit.Panel Is Nothing Then
                            PrintLabel = PrintLabelSN(False, Unit)
                            PrintLabel = PrintLabelSN(True, , Unit.GetChildren())
                        ElseIf Unit.Panel.SerialNumber = Unit.SerialNumber Then
                            PrintLabel = PrintLabelSN(False, Unit)
                            PrintLabel = PrintLabelSN(True, , Unit.GetChildren())
                        Else
                            m_oErrForm.RaiseError(1090002, "", "")
                        End If

                    Case 2
                        'print panel
                        If Unit.Panel Is Nothing Then
                            PrintLabel = PrintLabelSN(False, Unit)
                        ElseIf Unit.Panel.SerialNumber = Unit.SerialNumber Then
                            PrintLabel = PrintLabelSN(False, Unit)
                        Else
                            m_oErrForm.RaiseError(1090002, "", "")
                        End If
                    Case 3
                        'print board
                        If Unit.Panel Is Nothing Then
                            PrintLabel = PrintLabelSN(True, , Unit.GetChildren())
                        ElseIf Unit.Panel.SerialNumber = Unit.SerialNumber Then
                            PrintLabel = PrintLabelSN(True, , Unit.GetChildren())
                        Else
                            m_oErrForm.RaiseError(1090002, "", "")
                        End If
                    Case 4

                        ' Custom DLL flags are set on the shared printing component before every
                        ' raw print.
                        If m_Printer.ToUpper <> "NONE" Then
                            ffLabelPrinting.UseCustomLabelDLL = m_UseCustomLabelPrintingDLL
                            ffLabelPrinting.CustomLabelDLLName = m_CustomLabelPrintingDLL
                            PrintLabel = ffLabelPrinting.PrintRawLabel(m_LabelXML, CBool(m_AddCounter), CBool(m_MoreCarat), m_Printer, StationMgr.CurrentStation().Description)
                        End If

                End Select

            End If

            ' In Ebom mode the subform stays open for the next label.
            If Not m_LabelFromEbom Then
                CloseSubForm()
            End If

        Catch exp As FFException
            'Added Raise Error on 7/23/2008
            PrintLabel = False
            m_oErrForm.RaiseError(exp, "", "")
        Catch ex As Exception
            'Added Raise Error on 7/23/2008
            m_oErrForm.RaiseError(ex, "", "")
        End Try

    End Function
    ''' <summary>
    ''' With PrintBoard False, it builds XML for LabelUnit with m_LabelName, overwriting m_LabelXML,
    ''' and prints it. With True, it prints each unit of labelUnitCol by calling itself with False.
    ''' In that case it returns True whatever each child print returned, or raises an error and
    ''' returns False when the collection is Nothing.
    ''' </summary>
    Private Function PrintLabelSN(ByVal PrintBoard As Boolean, Optional ByVal LabelUnit As Unit = Nothing, Optional ByVal labelUnitCol As UnitCollection = Nothing) As Boolean
        If PrintBoard = False Then
            'Modified on 03/24
            m_LabelXML = LabelMgr.GetLabelInfo(LabelUnit, m_LabelName)

            ' Printer "NONE", in any case, sends nothing and counts as done.
            PrintLabelSN = True
            If m_Printer.ToUpper <> "NONE" Then
                ffLabelPrinting.UseCustomLabelDLL = m_UseCustomLabelPrintingDLL
                ffLabelPrinting.CustomLabelDLLName = m_CustomLabelPrintingDLL
                PrintLabelSN = ffLabelPrinting.PrintRawLabel(m_LabelXML, CBool(m_AddCounter), CBool(m_MoreCarat), m_Printer, StationMgr.CurrentStation().Description)
            End If


        Else


            If Not labelUnitCol Is Nothing Then
                Dim childUnit As Unit = Nothing

                For Each childUnit In labelUnitCol
                    PrintLabelSN(False, childUnit)

                    'Add the Sleep on 10/20/09
                    Threading.Thread.Sleep(15)

                Next

                Return True


            Else
                m_oErrForm.RaiseError(1090001, "", "")
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Prints one label per unit stored under integer keys 1 to Count in the "PrintUnit" hashtable,
    ''' but only when it holds more than one entry. Printer "NONE" sends to "Default" here instead
    ''' of skipping. The first failed print raises an error, closes the subform and ends the loop.
    ''' m_LoopPrintFlag becomes True only when every print succeeded.
    ''' </summary>
    Private Function LoopPrint() As Boolean
        Try
            Dim i As Integer
            Dim PrintUnit As Unit
            Dim HT As New Hashtable

            HT = CType(UtilityMgr.GetCustomData("PrintUnit"), Hashtable)
            If Not HT Is Nothing Then
                If HT.Count > 1 Then
                    For i = 1 To HT.Count
                        ' A key missing from the 1..Count range yields Nothing.
                        PrintUnit = CType(HT(i), Unit)
                        m_LabelXML = LabelMgr.GetLabelInfo(PrintUnit, m_LabelName)
                        If m_Printer.ToUpper = "NONE" Then
                            LoopPrint = ffLabelPrinting.PrintRawLabel(m_LabelXML, CBool(m_AddCounter), CBool(m_MoreCarat), "Default", StationMgr.CurrentStation().Description)
                        Else
                            LoopPrint = ffLabelPrinting.PrintRawLabel(m_LabelXML, CBool(m_AddCounter), CBool(m_MoreCarat), m_Printer, StationMgr.CurrentStation().Description)
                        End If

                        If Not LoopPrint Then
                            m_oErrForm.RaiseError(1000058, "", "")
                            CloseSubForm()
                            Exit Function
                        End If
                    Next
                    m_LoopPrintFlag = True
                    Return True
                Else
                    m_LoopPrintFlag = False
                    Return False
                End If
            Else
                m_LoopPrintFlag = False
                Return False
            End If

        Catch exp As FFException
            m_oErrForm.RaiseError(exp, "", "")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "", "")
        End Try
    End Function

    ''' <summary>
    ''' Runs GetLabelXML, then PrintLabel if m_Print was set. A failed print raises an error and
    ''' closes the subform unless in Ebom mode.
    ''' </summary>
    Private Sub DoPrint(ByVal LabelName As String)
        Try
            ' With attribute-based names, a resolved name of "NONE" means no label for this part.
            ' CBool throws if the setting is not Boolean text.
            If CBool(m_GetLabelNameFromTable) And LabelName.ToUpper.Trim = "NONE" Then
                CloseSubForm()
                Exit Sub
            End If

            GetLabelXML(LabelName)

            If m_Print Then
                If Not PrintLabel() Then
                    m_oErrForm.RaiseError(1000058, "", "")
                    If Not m_LabelFromEbom Then
                        CloseSubForm()
                    End If
                    Exit Sub
                End If

            Else
                'Changed on 8/8/08 to close popup for additional labels also
                If Not ParentForm Is Nothing Then

                    ' Not printing: the subform is closed only when it is hosted in a parent form.
                    CloseSubForm()
                End If
            End If

        Catch exp As FFException
            'Modify on 7/31/08 for Raise Error
            m_oErrForm.RaiseError(exp, "", "")
        Catch ex As Exception
            'Modify on 7/31/08 for Raise Error
            m_oErrForm.RaiseError(ex, "", "")
        End Try

    End Sub

    '***Routine added on 11/02/2009 (PrintPackLabelAtOnce)
    '***For requirement # 3116
    Private Function IsNewPackage(ByVal package As Package) As Boolean

        ' Returns True when the package has just started, so pack-at-once prints on its first
        ' item. In the default task group, the expected count is 1 if any task's BasicFunction is
        ' "FRMPALLET", otherwise 0. Outside the default group it is 1. Example: a default group
        ' without a pallet task and an empty package gives True. Other counts, or errors, return
        ' False.
        Try
            Dim taskGroup As TaskGroup = Task.TaskGroup

            Dim i As Integer
            Dim pallet As Boolean
            Dim myTask As FlexFlow.Task

            If taskGroup.IsDefaultTaskGroup Then

                For i = 1 To taskGroup.Tasks.Count
                    myTask = CType(taskGroup.Tasks(i), FlexFlow.Task)
                    If myTask.BasicFunction.ToUpper = "FRMPALLET" Then
                        pallet = True
                        Exit For
                    End If
                Next

                If pallet Then

                    If package.CurrentCount = 1 Then
                        IsNewPackage = True
                    End If

                ElseIf package.CurrentCount = 0 Then
                    IsNewPackage = True
                End If
            Else
                If package.CurrentCount = 1 Then
                    IsNewPackage = True
                End If
            End If

        Catch exp As FFException
            m_oErrForm.RaiseError(exp, "frmLabel:IsNewPackage", "")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmLabel:IsNewPackage", "")
        End Try
    End Function

    ' returns a list of labels (their names) to be placed on the unit
    Public Function ListCTOLabelsForUnitAndLabelFamily(ByVal serialNumberValue As String, ByVal labelFamilyId As Long) As ICollection(Of String)
        ' Runs uspLBLGetCTOLabel for the serial number and family and returns the "Name" column of
        ' the first result table in row order. It returns an empty list when there are no rows.
        ' There is no catch here, so errors reach PrintEbomLabel.
        Dim proc As New FlexFlow.StoredProcBuilder
        Dim result As ICollection(Of String) = New List(Of String)
        Dim data As DataSet

        proc.StoredProcName = "uspLBLGetCTOLabel"
        proc.AddParameter("@SerialNumberValue", serialNumberValue)
        proc.AddParameter("@LabelFamilyId", labelFamilyId)

        proc.Execute()
        data = proc.ReturnDataSet

        For Each row As DataRow In data.Tables(0).Rows
            result.Add(CType(row("Name"), String))
        Next

        Return result
    End Function

    ''' <summary>
    ''' Resolves the label type, finds the part details to read the label name attribute from, picks
    ''' the printer for that label name and publishes the settings under "LabelInfor". Errors are
    ''' raised through the error form rather than thrown.
    ''' </summary>
    Public Function GetLabelSetting(ByVal LabelName As String) As Boolean
        Try
            'Added to get label setting since the Label may not be from current unit
            Dim pkgs As PackageCollection = Nothing
            Dim pkg As Package = Nothing
            Dim currentUnit As Unit = Nothing
            Dim detailsCollection2 As DetailCollection = Nothing
            Dim unitCollection As UnitCollection


            Dim label As FlexFlow.Label = LabelMgr.GetLabel(LabelName)
            If Not label Is Nothing Then
                m_LabelType = CInt(label.LabelType)
            Else
                m_LabelType = 1
            End If

            'Added on 11/17/2008 If some Labels have same name but differently defined, we need to get the LabelType.
            If m_LabelType = 1 Then
                pkg = CType(UtilityMgr.GetCustomData("Label"), Package)
            ElseIf m_LabelType = 2 Then
                pkg = CType(UtilityMgr.GetCustomData("Label2"), Package)
            End If
            pkgs = Packages
            If Not pkg Is Nothing Then

                ' Walks down the package tree by replacing pkg with its first child package until
                ' stage 1, then reads the part details of that package's first child unit.
                ' Example: stage 3 goes to its first stage 2 child, then to that child's first
                ' stage 1 child, then to the first unit's details.
                If pkg.Stage > 1 Or pkg.CurrPart Is DBNull.Value Then
                    Dim i As Integer = pkg.Stage
                    While i >= 1
                        If i = 1 Then
                            If pkg.Stage = 1 Then
                                unitCollection = PackageMgr.GetChildUnitsFromPackage(pkg)
                                currentUnit = CType(unitCollection(1), Unit)
                                detailsCollection2 = currentUnit.Part.Details
                                i = i - 1
                            End If
                        ElseIf i > 1 Then
                            pkgs = PackageMgr.GetChildPackagesFromPackage(pkg)
                            pkg = CType(pkgs(1), Package)
                            i = pkg.Stage

                        End If
                    End While
                End If
            End If
            If m_GetLabelNameFromTable.ToUpper = "TRUE" Then
                If detailsCollection2 Is Nothing Then

                    ' With no package details found, it uses the context unit's part, or the
                    ' material unit's part when there is no unit.
                    If Unit Is Nothing Then
                        detailsCollection2 = MaterialUnit.Part.Details
                    Else

                        detailsCollection2 = Unit.Part.Details
                    End If

                End If

                For Each detail As Detail In detailsCollection2
                    ' The last matching detail wins. LabelName is updated too, so the printer
                    ' lookup below uses the name taken from the attribute.
                    If detail.Key.ToUpper = m_LabelByAttribute.ToUpper Then
                        m_LabelName = detail.Value
                        LabelName = detail.Value
                    End If
                Next

            End If

            'Added for get default printer if print != Default
            Dim conResultCol As ConfigResultCollection
            conResultCol = ConfigurationMgr.GetStationConfigSettingCollection("Printer")
            If Not conResultCol Is Nothing Then
                For Each config As ConfigResult In conResultCol
                    ' The first station Printer entry whose description equals the label name,
                    ' ignoring case, replaces m_Printer.
                    If LabelName.ToUpper = config.Description.ToUpper Then
                        m_Printer = config.Value

                        Exit For
                    End If
                Next
            End If

            'Modified on 11/17/2008 Generic PrintInfor Hashtable
            m_PrintInforHT.Add("AddCounter", m_AddCounter)
            m_PrintInforHT.Add("MoreCarat", m_MoreCarat)
            m_PrintInforHT.Add("Printer", m_Printer)

            'Added 11/02/2009 (Ebom)
            If Not m_LabelFromEbom Then
                ' In Ebom mode PrintEbomLabel has already added "LabelName" itself, so adding it
                ' here would duplicate the key.
                m_PrintInforHT.Add("LabelName", LabelName)
            End If

            ' Publishes the hashtable for other code reading custom data.
            UtilityMgr.AddCustomData("LabelInfor", m_PrintInforHT)


        Catch ex As FFException
            m_oErrForm.RaiseError(ex, "", "")
        Catch exc As Exception
            m_oErrForm.RaiseError(exc, "", "")
        End Try

    End Function


    '***Routine added on 11/02/2009 (Ebom)
    '***For requirement # 3462
    Public Function PrintEbomLabel(ByVal labelFamilyID As Integer) As Boolean
        ' Prints each CTO label of the family for the context unit's serial. It returns True once
        ' any label completes, False on failure, and False when the list is empty.
        Try
            Dim nameKey As String = "LabelName"
            For Each label As String In ListCTOLabelsForUnitAndLabelFamily(Unit.SerialNumber, labelFamilyID)
                Try
                    'Check the Labels on Ebom live
                    Me.m_PrintInforHT.Add(nameKey, label)
                    ' Reset for each label, because GetLabelSetting may have replaced the printer
                    ' for the previous one.
                    m_Printer = Task.GetSetting("PRINTERNAME")
                    GetLabelSetting(label)
                    DoPrint(label)

                    ' Keys are removed so the next label's Add calls do not find them already
                    ' present.
                    m_PrintInforHT.Remove(nameKey)
                    m_PrintInforHT.Remove("AddCounter")
                    m_PrintInforHT.Remove("MoreCarat")
                    m_PrintInforHT.Remove("Printer")

                    PrintEbomLabel = True
                Catch exp As FFException
                    ' A "break" message marks a failure that has already been reported. Rethrowing
                    ' it stops the loop without raising the error a second time.
                    If exp.Message <> "break" Then
                        m_oErrForm.RaiseError(exp, "", "")
                    End If
                    Throw New Exception("break")
                Catch ex As Exception
                    If ex.Message <> "break" Then
                        m_oErrForm.RaiseError(ex, "", "")
                    End If
                    Throw New Exception("break")
                End Try
            Next
        Catch exp As FFException
            m_oErrForm.RaiseError(exp, "", "")
            PrintEbomLabel = False
        Catch ex As Exception
            ' Failures marked "break" were already raised inside the loop.
            If ex.Message <> "break" Then
                m_oErrForm.RaiseError(ex, "", "")
            End If
            PrintEbomLabel = False
        End Try
    End Function


#End Region


End Class
End Namespace
