' Reprints labels in two modes. In the default mode a scanned serial resolves to a unit, package
' or material unit. Its label-printing tasks become rows in lvwLabel, and cmdPrint_Click prints
' the checked rows, optionally repeating for child units. In the configured mode the user picks a
' label, printer, options and serial or production-order number, and DoPrintLabel prints one or
' more copies. The private fields are a shared scratch area: task settings are loaded into them,
' painted into rows, and read back from rows into the same fields before printing. DisplayLabels
' must therefore run before cmdPrint_Click, which clears that state afterwards.
Imports FlexFlow
Namespace Label
Partial Public Class frmReprint

    ''' <summary>
    ''' Current label name. It is filled from the combo box, task settings, a part detail or a list
    ''' row, and GetStationConfigSetting matches printers against whatever value it holds at that
    ''' moment.
    ''' </summary>
    Private m_LabelName As String
    ''' <summary>
    ''' Stored as a String and converted with CBool or CType where used. It holds "TRUE"/"FALSE" in
    ''' configured mode, the raw task setting in default mode, and "False" after ClearGlobalVariable
    ''' assigns a Boolean to it.
    ''' </summary>
    Private m_AddCounter As String
    ''' <summary>
    ''' Follows the same string convention as m_AddCounter; it is shown as YES/NO in list column 2.
    ''' </summary>
    Private m_MoreCarat As String
    ''' <summary>
    ''' Label content passed to PrintRawLabel. DoPrintLabel resets it to "" before building it, and
    ''' GetLabelXml overwrites it only when it succeeds.
    ''' </summary>
    Private m_LabelXML As String
    Private m_UseCustomDLL As Boolean
    Private m_CustomDLLName As String
    ''' <summary>
    ''' Used both for failures and for the success notices after a reprint.
    ''' </summary>
    Private m_ErrorForm As FlexFlow.ffInterfaces.IFFErrorMessageForm = ErrorMessage_Form.ErrorMessageFormLoader.GetErrorMessageForm
    Private m_PrinterName As String
    Private m_GetLabelAttribute As Boolean
    Private m_LabelAttributeName As String
    ''' <summary>
    ''' Station "Printer" configuration, loaded on first need by cmdPrinter_Click or
    ''' GetStationConfigSetting and then reused for the form's lifetime.
    ''' </summary>
    Private m_configResultCol As FlexFlow.ConfigResultCollection
    ''' <summary>
    ''' Set by DisplayLabels, either directly or as one child of a package. The child-unit loop in
    ''' cmdPrint_Click replaces it, and the Finally block of cmdPrint_Click clears it.
    ''' </summary>
    Private m_unit As FlexFlow.Unit
    ''' <summary>
    ''' Set by DisplayLabels only when the station category is not 0; it is then the source of
    ''' tasks, part details and the part ID.
    ''' </summary>
    Private m_materialUnit As FlexFlow.MaterialUnit
    ''' <summary>
    ''' Set when the serial resolves to a package, or lazily by GetLabelXml. When it is non-Nothing,
    ''' cmdPrint_Click skips the child-unit prompt.
    ''' </summary>
    Private m_Package As FlexFlow.Package
    ''' <summary>
    ''' In-memory table of labels the user kept checked, per part. UpdateDs writes it and
    ''' CheckListViewCheckbox reads it, so selections carry over between serials of the same part.
    ''' </summary>
    Private m_ds As DataSet
    ''' <summary>
    ''' True when the serial is a package. This blocks unit-type labels in GetLabelXml and makes the
    ''' log record the package serial instead of the unit's.
    ''' </summary>
    Private m_IsPackageSN As Boolean
    ''' <summary>
    ''' True when the selected label is type 10. DisplayNoOfLabelPanel reads it as the previous
    ''' state, before IsProductionOrderLabel updates it.
    ''' </summary>
    Private m_IsPOLabel As Boolean
    ''' <summary>
    ''' Employee ID from the last successful login in CheckAccessRight; the LOT logs in
    ''' cmdConfigPrint_Click use it.
    ''' </summary>
    Private m_UserID As String = ""
    Private m_IsReprintSuccesful As Boolean = False
    ''' <summary>
    ''' Set to True only by CheckProcessManufacturingPO; both print buttons reset it. While it is
    ''' True, PrintConfigLabel skips the UNT-REPRINT log so that cmdConfigPrint_Click can write a
    ''' LOT log instead.
    ''' </summary>
    Private m_IsProcessManufacturing As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Runs once on load. It sets texts before filling the label list, and it leaves the custom DLL
    ''' box disabled until ckbUseCustomDLL enables it.
    ''' </summary>
    Private Sub frmReprint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call modVariable.SetBackColor(Me)
        Call SetControlText()
        Call LoadLabelName()
        Call ShiftFocus(cboLabelName)
        txtCustomDLL.Enabled = False

    End Sub
    ''' <summary>
    ''' Fetches every caption by code from ConfigurationMgr. List columns 2 to 4 reuse the codes of
    ''' lblMoreCarat, lblMoreCounter and lblUseCustomDll, so headers match the configured-mode
    ''' inputs.
    ''' </summary>
    Private Sub SetControlText()
        Try
            Me.Text = ConfigurationMgr.GetLabelTextFromCode(1200055)
            lblTitle.Text = ConfigurationMgr.GetLabelTextFromCode(1200055)
            lblLabelName.Text = ConfigurationMgr.GetLabelTextFromCode(1200220)
            lblUSN.Text = ConfigurationMgr.GetLabelTextFromCode(1200001)
            cmdClose.Text = ConfigurationMgr.GetLabelTextFromCode(1200118)
            lblPrinter.Text = ConfigurationMgr.GetLabelTextFromCode(1200232)
            lblSerialNumber.Text = ConfigurationMgr.GetLabelTextFromCode(1200001)
            lblDefaultRemark.Text = ConfigurationMgr.GetLabelTextFromCode(1200042)
            cmdPrint.Text = ConfigurationMgr.GetLabelTextFromCode(1200322)
            'Tab Settings
            grpBoxSetting.Text = ConfigurationMgr.GetLabelTextFromCode(1200323)
            optDefaultPrint.Text = ConfigurationMgr.GetLabelTextFromCode(1200324)
            optConfigPrint.Text = ConfigurationMgr.GetLabelTextFromCode(1200325)
            'ListView column
            lvwLabel.Columns(0).Text = ConfigurationMgr.GetLabelTextFromCode(1200220)
            lvwLabel.Columns(1).Text = ConfigurationMgr.GetLabelTextFromCode(1200232)
            lvwLabel.Columns(2).Text = ConfigurationMgr.GetLabelTextFromCode(1200326)
            lvwLabel.Columns(3).Text = ConfigurationMgr.GetLabelTextFromCode(1200327)
            lvwLabel.Columns(4).Text = ConfigurationMgr.GetLabelTextFromCode(1200328)
            lvwLabel.Columns(5).Text = ConfigurationMgr.GetLabelTextFromCode(1200329)
            'Config Print
            lblMoreCarat.Text = ConfigurationMgr.GetLabelTextFromCode(1200326)
            lblMoreCounter.Text = ConfigurationMgr.GetLabelTextFromCode(1200327)
            lblUseCustomDll.Text = ConfigurationMgr.GetLabelTextFromCode(1200328)
            lblConfigRemark.Text = ConfigurationMgr.GetLabelTextFromCode(1200042)
            ckbGetStationPrinter.Text = ConfigurationMgr.GetLabelTextFromCode(1200330)
            cmdConfigPrint.Text = ConfigurationMgr.GetLabelTextFromCode(1200322)
            lblNoOfLabel.Text = ConfigurationMgr.GetLabelTextFromCode(4100043)

        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex)
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, , "SetControlText")
        End Try
    End Sub
    ''' <summary>
    ''' On Enter, checks that a serial and label name are present and that a DLL name is given if
    ''' the custom DLL option is checked. Any failed check falls through to the same error.
    ''' </summary>
    Private Sub txtSN_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSN.KeyPress
        Select Case Asc(e.KeyChar)

            Case Is = 13
                If txtSN.Text.Trim.Length > 0 AndAlso cboLabelName.Text.Length > 0 Then
                    If Not ckbUseCustomDLL.Checked OrElse txtCustomDLL.Text.Trim.Length <> 0 Then
                        ' The count panel is visible only for type-10 labels. Enter then moves to
                        ' txtNoOfLabel, whose Enter handler goes through cmdConfigPrint_Click and
                        ' its production-order checks. Other labels print directly through
                        ' PrintConfigLabel.
                        If pnlNoOfLabel.Visible = True Then
                            ShiftFocus(txtNoOfLabel)
                        Else
                            PrintConfigLabel()
                        End If
                        Exit Sub
                    End If
                End If
                m_ErrorForm.RaiseError(1102045, , "frmReprint:txtSN_KeyPress")
                Exit Sub
        End Select

    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills cboLabelName with every label name from LabelMgr. DoPrintLabel later requires the
    ''' typed text to match one of these entries.
    ''' </summary>
    Private Sub LoadLabelName()
        Dim labels As LabelCollection
        Dim label As FlexFlow.Label


        Try

            labels = LabelMgr.GetAllLabels()

            For Each label In labels
                cboLabelName.Items.Add(label.Name)
            Next

        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex)
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex, , "LoadUnitStatus")
        End Try
    End Sub
    ''' <summary>
    ''' Resolves SN to the object that the selected label type needs, builds m_LabelXML from it,
    ''' then prints the requested number of copies. It returns the result of the last PrintRawLabel
    ''' call, or False when it stops early or throws.
    ''' </summary>
    Private Function DoPrintLabel(ByVal SN As String) As Boolean
        ' Declare the objects used in this function 
        Dim sleepTime As Integer
        Dim matUnit As FlexFlow.MaterialUnit
        Dim copies As Integer
        Dim pkg As FlexFlow.Package
        Dim labelObj As FlexFlow.Label
        Dim unitObj As FlexFlow.Unit
        Dim prodOrder As ProductionOrder
        Dim n As Integer

        Try
            DoPrintLabel = False
            m_LabelXML = ""

            ' Rejects free text in the combo box that is not one of the loaded label names, before
            ' any lookup by name.
            If Not modVariable.SearchComboBox(cboLabelName, cboLabelName.Text) Then
                m_ErrorForm.RaiseError(1000036, , "frmReprint:DoPrintlabel")
                ShiftFocus(cboLabelName)
                Exit Function
            End If

            'assigned the values from the form controls into the variables
            m_LabelName = cboLabelName.Text
            m_PrinterName = cboPrinter.Text
            m_CustomDLLName = txtCustomDLL.Text
            ' Relies on PrintConfigLabel having checked IsNumeric or forced "1". For example,
            ' "2.6" gives CInt 3 copies, and "0" or a negative number skips the loop so the
            ' function returns False.
            copies = CInt(txtNoOfLabel.Text)
            ' A pause in milliseconds placed between copies, read from a parameter each time the
            ' function runs.
            sleepTime = GetLabelSleepTime()


            'Check which is the label type
            labelObj = LabelMgr.GetLabel(m_LabelName)
            If Not labelObj Is Nothing Then
                ' Types 2 and 3 resolve a package, 8 a material unit, and 10 a production order.
                ' Types 1 and below resolve a unit. Any other type builds no XML and sends nothing.
                If labelObj.LabelType > 1 Then
                    If labelObj.LabelType = 2 Or labelObj.LabelType = 3 Then
                        'check if package is valid or not
                        pkg = PackageMgr.GetPackage(SN)
                        If Not pkg Is Nothing Then
                            m_LabelXML = LabelMgr.GetLabelInfo(pkg, m_LabelName)
                        Else
                            m_ErrorForm.RaiseError(1000011, , "frmReprint:DoPrintlabel")
                            Exit Function
                        End If
                    ElseIf labelObj.LabelType = 8 Then
                        matUnit = MaterialUnitMgr.GetMaterialUnitBySerialNumber(SN)
                        m_LabelXML = LabelMgr.GetLabelInfo(matUnit, m_LabelName)
                    ElseIf labelObj.LabelType = 10 Then
                        prodOrder = ProductionOrderMgr.GetProductionOrder(SN)
                        If Not prodOrder Is Nothing Then
                            ' Only ACTIVE or COMPLETED orders print, compared case-insensitively;
                            ' any other status raises an error and nothing is sent.
                            If prodOrder.Status.Description.ToUpper = "ACTIVE" Or prodOrder.Status.Description.ToUpper = "COMPLETED" Then
                                m_LabelXML = LabelMgr.GetLabelInfo(prodOrder, m_LabelName)
                            Else
                                m_ErrorForm.RaiseError(4100171, , "frmReprint:DoPrintlabel")
                                Exit Function
                            End If
                        Else
                            m_ErrorForm.RaiseError(1000018, , "frmReprint:DoPrintlabel")
                            Exit Function
                        End If
                    End If

                Else
                    unitObj = UnitMgr.GetUnit(SN, "ANY", "")
                    If Not unitObj Is Nothing Then
                        m_LabelXML = LabelMgr.GetLabelInfo(unitObj, m_LabelName)
                    Else
                        ' After a failed unit lookup, the serial box is cleared and focused so the
                        ' user can scan again.
                        m_ErrorForm.RaiseError(1000043, , "frmReprint:DoPrintlabel")
                        txtSN.Text = ""
                        txtSN.Focus()
                        Exit Function
                    End If
                End If
            End If


            ' These "TRUE"/"FALSE" strings are converted with CBool below, and
            ' cmdConfigPrint_Click records them verbatim in the LOT log.
            If ckbCounter.Checked Then m_AddCounter = "TRUE" Else m_AddCounter = "FALSE"

            If ckbCarat.Checked Then m_MoreCarat = "TRUE" Else m_MoreCarat = "FALSE"

            'set  the label setting to the control panel
            ffLabelPrinting.UseCustomLabelDLL = m_UseCustomDLL
            ffLabelPrinting.CustomLabelDLLName = m_CustomDLLName


            ' Only the last copy's result is kept. For example, with 3 copies where copy 2 fails
            ' and copy 3 succeeds, the function returns True.
            For n = 1 To copies
                ' An empty printer box sends "Default" as the printer name.
                If m_PrinterName = "" Then
                    DoPrintLabel = ffLabelPrinting.PrintRawLabel(m_LabelXML, CBool(m_AddCounter), CBool(m_MoreCarat), "Default", StationMgr.CurrentStation.Description)
                Else
                    DoPrintLabel = ffLabelPrinting.PrintRawLabel(m_LabelXML, CBool(m_AddCounter), CBool(m_MoreCarat), m_PrinterName, StationMgr.CurrentStation.Description)
                End If
                ' The sleep also runs after the final copy.
                System.Threading.Thread.Sleep(sleepTime)
            Next

        Catch ex As FFSystem.FFException
            DoPrintLabel = False
            m_ErrorForm.RaiseError(ex)
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex)
        End Try
    End Function


    ''' <summary>
    ''' Enter stores the label name and moves focus on to the custom DLL box, following the
    ''' configured-mode entry order.
    ''' </summary>
    Private Sub cboLabelName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboLabelName.KeyPress
        Select Case Asc(e.KeyChar)
            Case Is = 13
                m_LabelName = cboLabelName.Text
                ShiftFocus(txtCustomDLL)
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the printer list from installed printers and, when ckbGetStationPrinter is checked,
    ''' appends station "Printer" config values after them. A name can then appear twice.
    ''' </summary>
    Private Sub cmdPrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrinter.Click
        Dim pageSettings As New System.Drawing.Printing.PageSettings
        Dim Printers As System.Drawing.Printing.PrinterSettings.StringCollection
        Dim i As Integer
        Dim cr As ConfigResult

        Try
            Printers = System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cboPrinter.Items.Clear()
            For i = 0 To Printers.Count - 1
                cboPrinter.Items.Add(Printers(i))
            Next

            If ckbGetStationPrinter.Checked Then
                If m_configResultCol Is Nothing Then
                    m_configResultCol = ConfigurationMgr.GetStationConfigSettingCollection("Printer")
                End If
                For Each cr In m_configResultCol
                    cboPrinter.Items.Add(cr.Value)
                Next
            End If


            ' An empty list is reported only after both sources have been tried.
            If cboPrinter.Items.Count <= 0 Then
                m_ErrorForm.RaiseError(1000056, , "frmReprint:cmdPrinter_Click")
                Exit Sub
            End If
        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex)
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex)
        End Try

    End Sub
    ''' <summary>
    ''' A new PageSettings reflects the system default printer; its name is copied into the box only
    ''' when it is not empty.
    ''' </summary>
    Private Sub GetDefaultPrinter()
        Dim settings As New System.Drawing.Printing.PageSettings
        'check the current to put the printing
        If settings.PrinterSettings.PrinterName <> "" Then
            cboPrinter.Text = settings.PrinterSettings.PrinterName
        End If
    End Sub

    ''' <summary>
    ''' Keeps m_UseCustomDLL in step with the checkbox, since DoPrintLabel reads the field rather
    ''' than the checkbox.
    ''' </summary>
    Private Sub ckbUseCustomDLL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbUseCustomDLL.CheckedChanged
        m_UseCustomDLL = ckbUseCustomDLL.Checked
        If m_UseCustomDLL Then
            txtCustomDLL.Enabled = True
            txtCustomDLL.Visible = True

        Else
            txtCustomDLL.Enabled = False
            ' Clearing the box when unchecked keeps an old DLL name from reaching DoPrintLabel or
            ' the logs.
            txtCustomDLL.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Enter stores the DLL name and moves focus to the serial box.
    ''' </summary>
    Private Sub txtCustomDLL_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCustomDLL.KeyPress
        Select Case Asc(e.KeyChar)
            Case Is = 13
                m_CustomDLLName = txtCustomDLL.Text
                ShiftFocus(txtSN)
        End Select

    End Sub
    ''' <summary>
    ''' Validates the copy count, prints through DoPrintLabel, and on success writes the UNT-REPRINT
    ''' log, shows a notice, clears the inputs and sets m_IsReprintSuccesful for the caller.
    ''' </summary>
    Private Sub PrintConfigLabel()
        If pnlNoOfLabel.Visible = True Then
            If Not IsNumeric(txtNoOfLabel.Text) Then
                ShiftFocus(txtNoOfLabel)
                m_ErrorForm.RaiseError(4100172, , "frmReprint:PrintConfigLabel")
                Exit Sub
            End If
        Else
            ' With the panel hidden the count is forced to "1", so DoPrintLabel's CInt always
            ' receives a number.
            txtNoOfLabel.Text = "1"
        End If

        If DoPrintLabel(txtSN.Text) Then
            ' Process-manufacturing production orders are logged by cmdConfigPrint_Click instead,
            ' so each reprint gets one kind of log entry.
            If Not m_IsProcessManufacturing Then
                WriteLogAction(txtSN.Text, m_LabelName, m_PrinterName, CBool(m_AddCounter), CBool(m_MoreCarat), m_UseCustomDLL, m_CustomDLLName, txtConfigRemark.Text.Trim)
            End If
            m_ErrorForm.RaiseError(ConfigurationMgr.GetLabelTextFromCode(1200055) & " " & ConfigurationMgr.GetMessageFromCode(1103004), , "")
            'clear control
            txtSN.Text = ""
            txtConfigRemark.Text = ""
            ShiftFocus(cboLabelName)

            ' this function is check whether user is reprint successfully
            m_IsReprintSuccesful = True

        End If

    End Sub

    ''' <summary>
    ''' Returns the LabelPrintingSleepTime parameter in milliseconds. A missing or non-numeric value
    ''' gives 1; for example "250" gives 250.
    ''' </summary>
    Private Function GetLabelSleepTime() As Integer
        Dim sleepTime As String = ""
        sleepTime = UtilityMgr.GetParameterValueByName("LabelPrintingSleepTime")
        If ((sleepTime = "") Or (Not IsNumeric(sleepTime))) Then
            Return 1
        Else
            Return CInt(sleepTime)
        End If
    End Function

    ''' <summary>
    ''' Shows a login and returns True only when the login succeeds and the employee has the given
    ''' access. On any exception the function returns its default False.
    ''' </summary>
    Private Function CheckAccessRight(ByVal AppType As String, _
                                      ByVal AppSection As String, _
                                      ByVal AppOperation As String) As Boolean
        Try
            Dim hasaccess As Boolean
            ' Dropping TopMost lets the login window come in front of this form; Finally restores
            ' TopMost on every path.
            Me.TopMost = False
            Dim login As New FlexFlow.FFLogin()
            login.ShowLogin()

            If login.Result = FlexFlow.FFLogin.LoginResult.OK Then
                hasaccess = login.LoginEmployee.HasAccess(AppType, AppSection, AppOperation)

                If hasaccess Then

                    ' The ID is kept so the LOT log can name the employee who approved the
                    ' reprint.
                    m_UserID = login.LoginEmployee.ID
                    Return True

                Else
                    m_ErrorForm.RaiseError(1000007, , "frmReprint:CheckAccessRight")
                    Return False
                End If
            Else
                m_ErrorForm.RaiseError(1000006, , "frmReprint:CheckAccessRight")
                Return False

            End If

        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex)
        Catch ex As System.Exception
            m_ErrorForm.RaiseError(ex.Message)
        Finally
            Me.TopMost = True
        End Try
    End Function

    ''' <summary>
    ''' Resolves txtSerialNumber to a unit, a package's child unit or a material unit, then lists
    ''' one row per label-printing task and restores the remembered checkboxes.
    ''' </summary>
    Private Sub DisplayLabels()
        Dim taskGroups As TaskGroupCollection

        Dim childrenPackage As PackageCollection
        Dim latestPackageChild As Package
        Dim childPackage As Package
        Dim childUnits As UnitCollection
        Dim childUnit As Unit
        Dim mytaskGroup As TaskGroup
        Dim mytask As FlexFlow.Task

        Try
            m_IsPackageSN = False
            m_Package = Nothing


            ' Category 0 stations work with units and packages; any other category looks the
            ' serial up as a material unit only.
            If StationMgr.CurrentStation().StationType.Category.ID = 0 Then
                'check if serial number is valid or not
                m_unit = UnitMgr.GetUnit(txtSerialNumber.Text.Trim, "ANY", "")
                If m_unit Is Nothing Then
                    'Try to get Package
                    m_Package = PackageMgr.GetPackage(txtSerialNumber.Text.Trim)
                    If m_Package Is Nothing Then
                        m_ErrorForm.RaiseError(1000043, , "frmReprint:DisplayLabel")
                        lvwLabel.Items.Clear()
                        txtSerialNumber.Text = ""
                        Exit Sub
                    Else
                        'If it's just panelboard currently we do not have any child pacakge, only child unit.

                        m_IsPackageSN = True

                        'Check if package is on a stage which has child unit or child package
                        If m_Package.Stage = 1 Then
                            'Get child unit from package
                            childUnits = PackageMgr.GetChildUnitsFromPackage(m_Package)


                        Else
                            'Get latestpackage child
                            childrenPackage = PackageMgr.GetChildPackagesFromPackage(m_Package)
                            For Each childPackage In childrenPackage
                                If latestPackageChild Is Nothing Then
                                    'Set first package.
                                    latestPackageChild = childPackage
                                Else
                                    'Compare which is the latest one
                                    latestPackageChild = CType(IIf(CDate(childPackage.LastUpdate) < CDate(latestPackageChild.LastUpdate), childPackage, latestPackageChild), Package)

                                End If
                            Next

                            'Get child unit from package
                            childUnits = PackageMgr.GetChildUnitsFromPackage(latestPackageChild)

                        End If

                        If childUnits.Count = 0 Or childUnits Is Nothing Then
                            ' Without a child unit there is nothing to fetch tasks from, so the
                            ' list and the serial box are cleared.
                            m_ErrorForm.RaiseError(1103142, , "frmReprint:DisplayLabel")
                            'The package has no child, but leave it as it is.
                            lvwLabel.Items.Clear()
                            txtSerialNumber.Text = ""
                            Exit Sub
                        Else
                            'Loop all child units
                            For Each childUnit In childUnits
                                If m_unit Is Nothing Then
                                    'Set first unit.
                                    m_unit = childUnit
                                Else
                                    'Compare which is the latest one
                                    m_unit = CType(IIf(CDate(childUnit.LastUpdate) < CDate(m_unit.LastUpdate), childUnit, m_unit), Unit)

                                End If
                            Next
                        End If
                    End If
                End If


            Else
                'check if serial number is valid or not
                m_materialUnit = MaterialUnitMgr.GetMaterialUnitBySerialNumber(txtSerialNumber.Text.Trim)
                If m_materialUnit Is Nothing Then
                    m_ErrorForm.RaiseError(1000043, , "frmReprint:DisplayLabel")
                    lvwLabel.Items.Clear()
                    txtSerialNumber.Text = ""
                    Exit Sub
                End If
            End If

            ' The list is cleared before filling, so rows never mix two serials.
            lvwLabel.Items.Clear()
            'get Tasks from unit
            If Not (m_unit Is Nothing) Then

                taskGroups = LabelMgr.GetLabelPrintingTasks(m_unit)

            ElseIf Not IsNothing(m_materialUnit) Then

                taskGroups = LabelMgr.GetLabelPrintingTasks(m_materialUnit)
            End If


            If Not IsNothing(taskGroups) Then
                If taskGroups.Count > 0 Then
                    For Each mytaskGroup In taskGroups
                        For Each mytask In mytaskGroup.Tasks
                            ' The order matters. Task settings are loaded first, the part detail
                            ' may then replace the label name, and the printer lookup must use
                            ' that final name. For example, task LABELNAME "A" with a part detail
                            ' giving "B" takes the printer from the config row described "B".
                            GetTaskSetting(mytask)
                            If m_GetLabelAttribute Then
                                Call GetLabelFromPartDetail()
                            End If
                            Call GetStationConfigSetting()
                            Call PaintListView()

                        Next
                    Next
                    ' Checkbox state is applied only after every row exists, since it matches rows
                    ' by label text.
                    CheckListViewCheckbox()
                Else
                    m_ErrorForm.RaiseError(1103143, , ConfigurationMgr.GetLabelTextFromCode(1200055))
                    Exit Sub
                End If
            Else
                m_ErrorForm.RaiseError(1103143, , ConfigurationMgr.GetLabelTextFromCode(1200055))
                Exit Sub

            End If
        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex)
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex)
        Finally
            ' Clears only the per-task fields. m_unit, m_Package and m_materialUnit stay set for
            ' cmdPrint_Click.
            Call ClearGlobalVariable()
        End Try

    End Sub

    ''' <summary>
    ''' Replaces m_LabelName with the value of the first part detail whose key matches
    ''' m_LabelAttributeName, trimmed and compared case-insensitively. With no match, m_LabelName is
    ''' left unchanged.
    ''' </summary>
    Private Sub GetLabelFromPartDetail()
        Dim details As DetailCollection
        Dim partDetail As Detail

        ' The unit's part is preferred; the material unit is used only when no unit is set.
        If Not m_unit Is Nothing Then

            details = m_unit.Part.Details

        Else

            details = m_materialUnit.Part.Details

        End If
        For Each partDetail In details
            If partDetail.Key.ToUpper = m_LabelAttributeName.ToUpper.Trim Then
                m_LabelName = partDetail.Value
                Exit For
            End If
        Next


    End Sub
    ''' <summary>
    ''' Sets m_PrinterName from the first station "Printer" config row whose description equals
    ''' m_LabelName, compared case-insensitively. Without a match the printer from the task or row
    ''' is kept.
    ''' </summary>
    Private Sub GetStationConfigSetting()
        'Get Printername
        Dim cr As ConfigResult
        If m_configResultCol Is Nothing Then
            m_configResultCol = ConfigurationMgr.GetStationConfigSettingCollection("Printer")
        End If


        For Each cr In m_configResultCol
            If m_LabelName.ToUpper = cr.Description.ToUpper.Trim Then
                m_PrinterName = cr.Value
                Exit For
            End If

        Next
    End Sub
    ''' <summary>
    ''' Loads one task's settings into the shared fields. The Boolean fields take the settings
    ''' through implicit conversion, and the string fields keep raw values for later CBool calls.
    ''' </summary>
    Private Sub GetTaskSetting(ByVal task As FlexFlow.Task)
        m_GetLabelAttribute = task.GetSetting("USELABELATTRIBUTE")
        m_LabelAttributeName = task.GetSetting("LABELBYATTRIBUTE")
        m_PrinterName = task.GetSetting("PRINTERNAME")
        m_LabelName = task.GetSetting("LABELNAME")
        m_AddCounter = task.GetSetting("ADDCOUNTER")
        m_MoreCarat = task.GetSetting("MORECARAT")
        'v 1.1 
        m_UseCustomDLL = task.GetSetting("USECUSTOMLABELDLL")
        m_CustomDLLName = task.GetSetting("CUSTOMLABELDLL")

    End Sub

    ''' <summary>
    ''' Builds a row in this order: label, printer, more carat, add counter, use DLL, DLL name. The
    ''' Tag holds the attribute name, or "", so a child unit can re-resolve its own label later.
    ''' </summary>
    Private Sub PaintListView()
        Dim lvi As ListViewItem 'ListView Item
        lvi = New ListViewItem(m_LabelName, 0)
        With lvi.SubItems
            .Add(m_PrinterName)

            .Add(IIf(CBool(m_MoreCarat), "YES", "NO"))

            .Add(IIf(CBool(m_AddCounter), "YES", "NO"))

            .Add(IIf(m_UseCustomDLL = True, "YES", "NO"))


            .Add(m_CustomDLLName)

        End With

        'Tagging this label name so that we know
        ' this label is printed by using task setting or part setting
        'Some label name (Child unit label name)
        lvi.Tag = IIf(m_GetLabelAttribute, m_LabelAttributeName, "")

        lvwLabel.Items.Add(lvi)

    End Sub
    ''' <summary>
    ''' Prints every checked row and stops at the first failure. It returns True when all checked
    ''' rows printed or none were checked. IsChildUnit makes rows tagged with an attribute name
    ''' re-resolve label and printer from the current m_unit's part.
    ''' </summary>
    Private Function PrintLabel(Optional ByVal IsChildUnit As Boolean = False) As Boolean
        Dim bSuccess As Boolean

        Try
            'Flag to check prevoius printig sucess or not
            bSuccess = True

            'Loop all list item that has check on it
            For Each lvi As ListViewItem In lvwLabel.Items
                If lvi.Checked Then
                    ' Label and printer come from the row, not from the fields, because
                    ' DisplayLabels cleared those afterwards.
                    m_LabelName = lvi.Text
                    m_PrinterName = lvi.SubItems(1).Text

                    'Get label name from part detail if it's from child unit
                    If IsChildUnit Then
                        ' A non-empty Tag means the label came from a part detail, so each child
                        ' unit may map to a different label and then to a different station
                        ' printer.
                        If lvi.Tag <> "" Then
                            Me.m_LabelAttributeName = CType(lvi.Tag, String)
                            GetLabelFromPartDetail()
                            GetStationConfigSetting()
                        End If
                    End If

                    ' A False from GetLabelXml, for example an open package, stops the loop just
                    ' like a failed print.
                    bSuccess = GetLabelXml(m_LabelName)

                    'Label XML must be available
                    If bSuccess Then
                        'mapping the values we have just for the m_MoreCarat
                        m_MoreCarat = IIf(lvi.SubItems(2).Text = "YES", "TRUE", "FALSE")
                        'mapping the values we have just for the m_AddCounter
                        m_AddCounter = IIf(lvi.SubItems(3).Text = "YES", "TRUE", "FALSE")

                        'v 1.1 
                        ' set the control for ffLabelPrinting
                        m_UseCustomDLL = lvi.SubItems(4).Text = "YES"
                        ' Maps the YES/NO text of columns 4 and 5 back into the fields before
                        ' printing.
                        m_CustomDLLName = lvi.SubItems(5).Text
                        ffLabelPrinting.UseCustomLabelDLL = m_UseCustomDLL
                        ffLabelPrinting.CustomLabelDLLName = m_CustomDLLName

                        'v1.1
                        bSuccess = ffLabelPrinting.PrintRawLabel(m_LabelXML, CType(m_AddCounter, Boolean), CType(m_MoreCarat, Boolean), _
                                 m_PrinterName, (StationMgr.CurrentStation.Description))

                    Else
                        bSuccess = False

                    End If

                    ' Rows printed before a failure have already been sent and logged.
                    If Not bSuccess Then
                        Exit For
                    Else
                        If Not (m_unit Is Nothing) Then
                            ' For a package serial the typed package serial is logged, even though
                            ' m_unit is one of its child units.
                            WriteLogAction(IIf(m_IsPackageSN, txtSerialNumber.Text.Trim, m_unit.SerialNumber), _
                                      m_LabelName, _
                                      m_PrinterName, _
                                      CBool(m_AddCounter), _
                                      CBool(m_MoreCarat), _
                                      m_UseCustomDLL, _
                                      m_CustomDLLName, _
                                      txtDefaultRemark.Text)
                        ElseIf Not IsNothing(m_materialUnit) Then
                            WriteLogAction(IIf(m_IsPackageSN, txtSerialNumber.Text.Trim, m_materialUnit.SerialNumber), _
                                      m_LabelName, _
                                      m_PrinterName, _
                                      CBool(m_AddCounter), _
                                      CBool(m_MoreCarat), _
                                      m_UseCustomDLL, _
                                      m_CustomDLLName, _
                                      txtDefaultRemark.Text)

                        End If

                    End If


                End If
            Next

        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex)
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex)
        End Try
        ' bSuccess starts True, so a list with no checked rows counts as success.
        Return bSuccess
    End Function


    ''' <summary>
    ''' Builds m_LabelXML for a label name from the object resolved by DisplayLabels. It returns
    ''' True only when XML was built; label types other than 1, 2, 3 and 8 return False with no
    ''' message.
    ''' </summary>
    Private Function GetLabelXml(ByVal LabelName As String) As Boolean
        Dim myLabel As FlexFlow.Label
        Try

            myLabel = LabelMgr.GetLabel(LabelName)

            ' A missing label type is treated as 1 (unit) and written back into the returned label
            ' object.
            myLabel.LabelType = CStr(IIf(myLabel.LabelType Is Nothing, 1, myLabel.LabelType))


            ' A unit label cannot be printed for a package serial, because m_unit then holds a
            ' child unit rather than the scanned item.
            If m_IsPackageSN And myLabel.LabelType = 1 Then

                m_ErrorForm.RaiseError(1103140, , "frmReprint:GetLabelXml")
                Exit Function
            End If

            'get label for Unit
            If myLabel.LabelType = 1 Then

                If Not (m_unit Is Nothing) Then

                    m_LabelXML = LabelMgr.GetLabelInfo(m_unit, LabelName)
                    GetLabelXml = True

                Else

                    m_ErrorForm.RaiseError(1000043, , "frmReprint:GetLabelXml")
                    Exit Function

                End If

            ElseIf myLabel.LabelType = 2 Or myLabel.LabelType = 3 Then
                ' Only packages whose status is CLOSED, FORCECLOSED or SHIPPED produce XML; any
                ' other status returns False without a message.
                If Not (m_Package Is Nothing) Then

                    'Check whether Package is closed or in working
                    If Not ((m_Package.Status.Description.ToUpper = "CLOSED") Or (m_Package.Status.Description.ToUpper = "FORCECLOSED") Or (m_Package.Status.Description.ToUpper = "SHIPPED")) Then

                    Else

                        m_LabelXML = LabelMgr.GetLabelInfo(m_Package, LabelName)
                        GetLabelXml = True
                        Exit Function

                    End If


                Else
                    'Get label by xml here
                    m_Package = PackageMgr.GetPackage(txtSerialNumber.Text.Trim)
                    ' With no package resolved yet, the typed serial is tried as a package, and
                    ' the same status rule applies to the result.
                    If m_Package Is Nothing Then

                        m_ErrorForm.RaiseError(1103141, , "frmReprint:GetLabelXml")
                        Exit Function


                    Else

                        'Check whether Package is closed or in working
                        If (m_Package.Status.Description.ToUpper = "CLOSED") Or (m_Package.Status.Description.ToUpper = "FORCECLOSED") Or (m_Package.Status.Description.ToUpper = "SHIPPED") Then

                            m_LabelXML = LabelMgr.GetLabelInfo(m_Package, LabelName)
                            GetLabelXml = True
                            Exit Function

                        End If

                    End If

                End If

            ElseIf myLabel.LabelType = 8 Then
                ' Type 8 labels need the material unit resolved on non-zero-category stations.
                If Not (m_materialUnit Is Nothing) Then

                    m_LabelXML = LabelMgr.GetLabelInfo(m_materialUnit, LabelName)
                    GetLabelXml = True

                Else

                    m_ErrorForm.RaiseError(1000043, , "frmReprint:GetLabelXml")
                    Exit Function

                End If

            End If

        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex)
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex)
        End Try

    End Function
    ''' <summary>
    ''' Returns the child units of m_unit; cmdPrint_Click prints the same checked rows for each of
    ''' them.
    ''' </summary>
    Private Function GetPanelBoards() As UnitCollection
        GetPanelBoards = m_unit.GetChildren
    End Function
    ''' <summary>
    ''' Records the currently checked labels for a part. Earlier active rows for that part are
    ''' marked "D", then one "N" row is added per checked item, so the newest selection replaces the
    ''' older one.
    ''' </summary>
    Private Sub UpdateDs(ByVal PartID As Integer)
        Dim dt As DataTable
        Dim dr As DataRow
        Dim drTemp As DataRow
        Dim item As ListViewItem

        Try
            dt = New DataTable
            ' The table is created on first use with untyped columns, in the order PartID, Label,
            ' Deleted, which the index-based access below depends on.
            If m_ds Is Nothing Then
                m_ds = New DataSet
                dt.Columns.Add("PartID")
                dt.Columns.Add("Label")
                dt.Columns.Add("Deleted")
                m_ds.Tables.Add(dt)
            Else
                dt = m_ds.Tables(0)
            End If
            For Each drTemp In m_ds.Tables(0).Rows
                If drTemp(0) = PartID And drTemp(2) = "N" Then
                    drTemp(2) = "D"
                End If
            Next

            For Each item In lvwLabel.Items
                If item.Checked Then
                    dr = dt.NewRow
                    dr(0) = PartID
                    dr(1) = item.Text
                    dr(2) = "N"
                    m_ds.Tables(0).Rows.Add(dr)
                End If
            Next
        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex)
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Restores checkboxes from m_ds for the current part. For example, if part 42 was last printed
    ''' with only "A" checked, only "A" is checked next time. A part with no active rows gets every
    ''' row checked.
    ''' </summary>
    Private Sub CheckListViewCheckbox()
        Dim lstItem As ListViewItem
        Dim dr() As DataRow
        Dim bFound As Boolean = False
        Dim PartID As String = ""
        'Get part id
        If Not (m_unit Is Nothing) Then
            PartID = m_unit.Part.ID.ToString
        ElseIf Not IsNothing(m_materialUnit) Then
            PartID = m_materialUnit.Part.ID.ToString
        End If

        If Not m_ds Is Nothing Then
            dr = m_ds.Tables(0).Select("PartID= '" & PartID & "' and Deleted='N'")
            If dr.Length > 0 Then
                For Each lstItem In lvwLabel.Items
                    ' Single quotes in label names are doubled so the Select filter string stays
                    ' valid.
                    dr = m_ds.Tables(0).Select("PartID= '" & PartID & "' and Label='" & lstItem.Text.Replace("'", "''") & "' and Deleted='N'")
                    lstItem.Checked = dr.Length > 0
                Next
                bFound = True
            End If
        End If

        If Not bFound Then
            For Each lstItem In lvwLabel.Items
                lstItem.Checked = True
            Next
        End If

    End Sub

    ''' <summary>
    ''' Writes a REPRINT action with the print settings and remark under UNT-REPRINT, without an
    ''' employee. Errors are reported but not rethrown, so a logging failure does not undo a print.
    ''' </summary>
    Private Sub WriteLogAction(ByVal SN As String, _
                                ByVal LabelName As String, _
                                ByVal PrinterName As String, _
                                ByVal AddCounter As Boolean, _
                                ByVal MoreCarat As Boolean, _
                                ByVal UseCustomPrintDLL As Boolean, _
                                ByVal CustomPrintDLL As String, _
                                ByVal Remark As String)
        Try
            Dim action As SimpleXMLBuilder

            action = New SimpleXMLBuilder
            action.MainTag = "REPRINT"
            action.AddAttribute("SERIALNUMBER", SN)
            action.AddAttribute("LABELNAME", LabelName)
            action.AddAttribute("PRINTERNAME", PrinterName)
            action.AddAttribute("ADDCOUNTER", AddCounter.ToString)
            action.AddAttribute("MORECARAT", MoreCarat.ToString)
            action.AddAttribute("USECUSTOMLABELDLL", UseCustomPrintDLL.ToString)
            action.AddAttribute("CUSTOMLABELDLL", CustomPrintDLL)
            action.AddAttribute("COMMENT", Remark)
            FlexFlowMgr.LogAction("UNT-REPRINT", action, Nothing)

        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex)
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the per-task fields between serials. Assigning False to the String fields
    ''' m_AddCounter and m_MoreCarat stores "False", which CBool reads back as False.
    ''' </summary>
    Private Sub ClearGlobalVariable()
        m_GetLabelAttribute = False
        m_LabelAttributeName = ""
        m_PrinterName = ""
        m_LabelName = ""
        m_AddCounter = False
        m_MoreCarat = False
        m_UseCustomDLL = False
        m_CustomDLLName = ""

    End Sub

    ''' <summary>
    ''' Enter lists labels for the serial, or clears the list when the box is blank, then focuses
    ''' the list so rows can be checked.
    ''' </summary>
    Private Sub txtSerialNumber_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSerialNumber.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(13) Then
            If txtSerialNumber.Text.Trim <> "" Then
                Call DisplayLabels()
            Else
                lvwLabel.Items.Clear()
            End If
            lvwLabel.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Switches between the two group boxes. Returning to default mode clears the label selection
    ''' and hides the count panel.
    ''' </summary>
    Private Sub optDefaultPrint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDefaultPrint.CheckedChanged
        grpBoxDefaultPrint.Visible = optDefaultPrint.Checked
        grpBoxConfigPrint.Visible = Not optDefaultPrint.Checked

        'Check which group is visible
        If optDefaultPrint.Checked Then
            'so need to clear the value
            cboLabelName.SelectedIndex = -1
            ' Passing "" hides the count panel whenever GetLabel returns nothing or a non-type-10
            ' label.
            IsProductionOrderLabel("")
        End If

    End Sub

    ''' <summary>
    ''' Prints checked rows for the scanned item. For a unit with children it can repeat for each
    ''' child, then remembers the selection per part. Finally clears all state, so every print needs
    ''' a new scan.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Dim bResult As Boolean
        Dim pid As Integer
        Dim panelBoardCollection As UnitCollection
        Dim panelBoard As FlexFlow.Unit
        Try
            'reset on reprint success flag
            m_IsReprintSuccesful = False
            ' Reset so that a value left over from configured mode cannot affect this run.
            m_IsProcessManufacturing = False

            If lvwLabel.Items.Count > 0 Then
                'Printed label 
                bResult = Me.PrintLabel()
                If bResult Then
                    If StationMgr.CurrentStation.StationType.Category.ID = 0 Then
                        ' The parent's part ID is taken before the child loop replaces m_unit, so
                        ' the remembered selection belongs to the scanned part.
                        pid = CInt(m_unit.Part.ID)
                        ' Check if it's no Package

                        If m_Package Is Nothing Then
                            'Check if it's panel board or not
                            panelBoardCollection = GetPanelBoards()

                            ' A package serial never reaches this prompt because m_Package is set;
                            ' only a directly scanned unit with children does.
                            If panelBoardCollection.Count > 0 Then
                                If MessageBox.Show(ConfigurationMgr.GetMessageFromCode(1103147), ConfigurationMgr.GetLabelTextFromCode(1200055), _
                                         MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                    'Do Loop 
                                    For Each panelBoard In panelBoardCollection
                                        ' Each child becomes m_unit so that GetLabelXml and
                                        ' part-detail lookups use the child's data.
                                        m_unit = panelBoard
                                        bResult = Me.PrintLabel(True)
                                        'no need to continue if print label fail
                                        If Not bResult Then
                                            ' Leaves before UpdateDs, so a failed child print does
                                            ' not store the selection; Finally still clears.
                                            txtSerialNumber.Focus()
                                            Exit Sub
                                        End If
                                    Next

                                End If
                            End If
                        End If
                    Else
                        pid = CInt(m_materialUnit.Part.ID)
                    End If

                    Call UpdateDs(pid)

                    ' Success is shown through the error form with a label text plus message text.
                    m_ErrorForm.RaiseError(ConfigurationMgr.GetLabelTextFromCode(1200055) & " " & ConfigurationMgr.GetMessageFromCode(1103004), , "")
                End If
                txtSerialNumber.Focus()
            End If
        Catch ex As FFSystem.FFException
            m_ErrorForm.RaiseError(ex)
        Catch ex As Exception
            m_ErrorForm.RaiseError(ex)
        Finally
            ' Clears inputs and every per-serial field on success, failure or exception.
            txtSerialNumber.Text = ""
            txtDefaultRemark.Text = ""
            lvwLabel.Items.Clear()
            m_Package = Nothing
            m_unit = Nothing
            m_IsPackageSN = False
            m_materialUnit = Nothing
            Call ClearGlobalVariable()
        End Try
    End Sub

    ''' <summary>
    ''' Clears the printer list so the user must reload it with the new station-printer choice.
    ''' </summary>
    Private Sub ckbGetStationPrinter_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbGetStationPrinter.CheckStateChanged
        If cboPrinter.Items.Count > 0 Then
            cboPrinter.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Configured-mode print. It validates like txtSN_KeyPress, applies the production-order rules
    ''' for type-10 labels, prints through PrintConfigLabel, then writes a LOT log for
    ''' process-manufacturing orders.
    ''' </summary>
    Private Sub cmdConfigPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfigPrint.Click
        If txtSN.Text.Trim.Length > 0 AndAlso cboLabelName.Text.Length > 0 Then
            If Not ckbUseCustomDLL.Checked OrElse txtCustomDLL.Text.Trim.Length <> 0 Then

                Dim po As ProductionOrder = Nothing
                Dim bIsCompletedPO As Boolean = False
                ' PrintConfigLabel clears both boxes, so the LOT log reads them from here.
                Dim serialNumber As String = txtSN.Text.Trim
                Dim remark As String = txtConfigRemark.Text.Trim
                m_IsReprintSuccesful = False
                m_IsProcessManufacturing = False

                If m_IsPOLabel Then
                    po = ProductionOrderMgr.GetProductionOrder(serialNumber)
                    ' When the order is not found, processing falls through to PrintConfigLabel,
                    ' where DoPrintLabel reports the missing order.
                    If Not po Is Nothing Then
                        ' verify whether it is processmanu PO
                        CheckProcessManufacturingPO(po.ID)
                        ' Orders with no lot history are rejected before printing. Completed
                        ' orders also need a login with Reprint Label access.
                        If m_IsProcessManufacturing Then
                            ' check whether it is completed PO
                            If po.Status.Description.ToUpper = "COMPLETED" Then
                                bIsCompletedPO = True
                                ' check user's access right
                                If Not CheckAccessRight("Station", "Station - MDI", "Reprint Label") Then Exit Sub

                            End If

                        Else
                            m_ErrorForm.RaiseError(4100178, , "frmReprint:cmdConfigPrint_Click")

                            Exit Sub
                        End If

                    End If


                End If

                ' PrintConfigLabel sets m_IsReprintSuccesful and skips its own log while
                ' m_IsProcessManufacturing is True.
                PrintConfigLabel()

                ' log userid and production order that is processmanufacturing and completed
                If m_IsReprintSuccesful And m_IsProcessManufacturing Then
                    ' po is non-Nothing here, because m_IsProcessManufacturing was reset above and
                    ' can only become True after a found order.
                    Dim action As New SimpleXMLBuilder
                    action.MainTag = "REPRINT"
                    action.AddAttribute("ADDCOUNTER", m_AddCounter)
                    action.AddAttribute("MORECARAT", m_MoreCarat)
                    action.AddAttribute("CUSTOMLABELDLL", m_CustomDLLName)
                    action.AddAttribute("COMMENT", remark)
                    action.AddAttribute("SERIALNUMBER", serialNumber)
                    action.AddAttribute("LABELNAME", m_LabelName)
                    action.AddAttribute("USECUSTOMLABELDLL", CStr(m_UseCustomDLL))
                    action.AddAttribute("PRINTERNAME", m_PrinterName)
                    action.AddAttribute("PRODUCTIONORDER", po.ProductionOrderNumber)
                    action.AddAttribute("PRODUCTIONORDERSTATUS", po.Status.Description)
                    action.AddAttribute("EMPLOYEEID", m_UserID)

                    ' log action with different message
                    If bIsCompletedPO Then
                        ' Completed and active orders go to different log actions, both carrying
                        ' the employee from m_UserID.
                        FlexFlowMgr.LogAction("LOT-ReprintCompletedPO", action, EmployeeMgr.GetEmployee(m_UserID))
                    Else
                        FlexFlowMgr.LogAction("LOT-Reprint", action, EmployeeMgr.GetEmployee(m_UserID))
                    End If
                End If
                Exit Sub
            End If
        End If

        ' Reached only when the basic input checks fail.
        m_ErrorForm.RaiseError(1102045, , "frmReprint:cmdConfigPrint_Click")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Marks the order as process manufacturing when the generic query finds at least one
    ''' lot-history row for it. It never sets False, so callers reset the flag first.
    ''' </summary>
    Private Sub CheckProcessManufacturingPO(ByVal productionOrderID As Integer)
        ' store procedure builder
        Dim builder As New StoredProcBuilder
        builder.StoredProcName = "objUTLExecuteQuery"
        builder.AddParameter("@tableName", "ffStationLotHistory with(nolock)")
        ' The restriction is built from an Integer, so only digits enter the query text.
        builder.AddParameter("@restriction", "where ProductionOrderID =" & productionOrderID.ToString)
        builder.AddParameter("@fieldName", "top 1 ID")
        builder.Execute()
        ' receive dataset
        Dim ds As DataSet = builder.ReturnDataSet
        ' The first table is read only after ds is known to be non-Nothing.
        If Not ds Is Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
            m_IsProcessManufacturing = True
        End If
    End Sub
    ''' <summary>
    ''' Each label change re-evaluates whether the count panel and the production-order rules apply.
    ''' </summary>
    Private Sub cboLabelName_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLabelName.SelectedValueChanged
        'determine whether it is PO or not
        IsProductionOrderLabel(cboLabelName.Text)
    End Sub
    ''' <summary>
    ''' On Enter, validates the count and the same inputs as cmdConfigPrint_Click, then calls it
    ''' directly so the production-order checks run.
    ''' </summary>
    Private Sub txtNoOfLabel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNoOfLabel.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If Not IsNumeric(txtNoOfLabel.Text) Then
                ShiftFocus(txtNoOfLabel)
                m_ErrorForm.RaiseError(4100172, , "frmReprint:txtNoOfLabel_KeyPress")
                Exit Sub
            End If
            If txtSN.Text.Trim.Length > 0 AndAlso cboLabelName.Text.Length > 0 Then
                If Not ckbUseCustomDLL.Checked OrElse txtCustomDLL.Text.Trim.Length <> 0 Then
                    cmdConfigPrint_Click(Nothing, Nothing)
                    Exit Sub
                End If
            End If
            m_ErrorForm.RaiseError(1102045, , "frmReprint:txtNoOfLabel_KeyPress")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides the count panel, switches the serial caption, resets the count to "1" and
    ''' resizes the form. It compares against m_IsPOLabel, which must still hold the previous state.
    ''' </summary>
    Private Sub DisplayNoOfLabelPanel(ByVal IsVisible As Boolean)
        'check if the noOfLabel textbox need to be display or hide.
        pnlNoOfLabel.Visible = IsVisible

        If IsVisible Then
            lblUSN.Text = ConfigurationMgr.GetLabelTextFromCode(4100044)
        Else
            lblUSN.Text = ConfigurationMgr.GetLabelTextFromCode(1200001)
        End If

        txtNoOfLabel.Text = "1"
        'Adjust the form size accordingly
        If IsVisible And m_IsPOLabel = False Then
            ' The form grows only on a change from a non-PO label to a PO label. For example,
            ' choosing two PO labels in a row adds 63 once.
            Me.Height = Me.Height + 63
        End If
        If Not IsVisible And m_IsPOLabel Then
            Me.Height = Me.Height - 63
        End If
    End Sub
    ''' <summary>
    ''' Sets the panel and m_IsPOLabel from the label's type. A missing label counts as not type 10.
    ''' </summary>
    Private Sub IsProductionOrderLabel(ByVal labelname As String)
        Dim labelObj As FlexFlow.Label

        labelObj = LabelMgr.GetLabel(labelname)
        If Not labelObj Is Nothing Then

            If labelObj.LabelType = 10 Then
                ' DisplayNoOfLabelPanel must run before m_IsPOLabel changes, or the height
                ' adjustment would be skipped.
                DisplayNoOfLabelPanel(True)
                m_IsPOLabel = True
            Else
                DisplayNoOfLabelPanel(False)
                m_IsPOLabel = False
            End If

        Else
            DisplayNoOfLabelPanel(False)
            m_IsPOLabel = False

        End If
    End Sub

End Class
End Namespace
