' Stand-in for the managers of the station's library: what they read comes from the data file
' (see DataStore.vb); what they would write to the station is reported on standard output.
Imports System.Text.RegularExpressions

Namespace FlexFlow
    Public NotInheritable Class LabelMgr
        Public Shared Function GetLabel(ByVal name As String) As Label
            Dim found As DataRow = Row("Label", "Name", name)
            Return If(found Is Nothing, Nothing, New Label(found))
        End Function

        Public Shared Function GetAllLabels() As LabelCollection
            Dim result As New LabelCollection
            For Each labelRow As DataRow In DataStore.Data.Tables("Label").Rows
                result.Add(New Label(labelRow))
            Next
            Return result
        End Function

        Public Shared Function GetLabelInfo(ByVal unit As Unit, ByVal labelName As String) As String
            If unit Is Nothing Then Throw New FFSystem.FFException("No unit for label " & labelName & ".")
            Return LabelXml(labelName, New XElement("UNIT", New XAttribute("SERIALNUMBER", unit.SerialNumber), PartXml(unit.Part)))
        End Function

        Public Shared Function GetLabelInfo(ByVal package As Package, ByVal labelName As String) As String
            If package Is Nothing Then Throw New FFSystem.FFException("No package for label " & labelName & ".")
            Return LabelXml(labelName, New XElement("PACKAGE", New XAttribute("SERIALNUMBER", package.SerialNumber), New XAttribute("STAGE", package.Stage),
                New XAttribute("STATUS", package.Status.Description), New XAttribute("COUNT", package.CurrentCount), PartXml(Part.Find(package.CurrPart.ToString))))
        End Function

        Public Shared Function GetLabelInfo(ByVal materialUnit As MaterialUnit, ByVal labelName As String) As String
            If materialUnit Is Nothing Then Throw New FFSystem.FFException("No material unit for label " & labelName & ".")
            Return LabelXml(labelName, New XElement("MATERIALUNIT", New XAttribute("SERIALNUMBER", materialUnit.SerialNumber), PartXml(materialUnit.Part)))
        End Function

        Public Shared Function GetLabelInfo(ByVal productionOrder As ProductionOrder, ByVal labelName As String) As String
            If productionOrder Is Nothing Then Throw New FFSystem.FFException("No production order for label " & labelName & ".")
            Return LabelXml(labelName, New XElement("PRODUCTIONORDER", New XAttribute("NUMBER", productionOrder.ProductionOrderNumber), New XAttribute("STATUS", productionOrder.Status.Description)))
        End Function

        Private Shared Function LabelXml(ByVal labelName As String, ByVal data As XElement) As String
            Dim label As Label = GetLabel(labelName)
            If label Is Nothing Then Throw New FFSystem.FFException("Label " & labelName & " is not defined.")
            Return New XElement("LABEL", New XAttribute("NAME", label.Name), New XAttribute("TYPE", label.LabelType), data).ToString(SaveOptions.DisableFormatting)
        End Function

        Private Shared Function PartXml(ByVal part As Part) As XElement
            If part Is Nothing Then Return Nothing
            Dim result As New XElement("PART", New XAttribute("PARTNUMBER", part.PartNumber))
            For Each detail As Detail In part.Details
                result.Add(New XElement("DETAIL", New XAttribute("KEY", detail.Key), New XAttribute("VALUE", detail.Value)))
            Next
            Return result
        End Function

        Public Shared Function GetLabelPrintingTasks(ByVal unit As Unit) As TaskGroupCollection
            Return LabelTasks(unit.Part)
        End Function

        Public Shared Function GetLabelPrintingTasks(ByVal materialUnit As MaterialUnit) As TaskGroupCollection
            Return LabelTasks(materialUnit.Part)
        End Function

        ''' <summary>The task groups of the part's route, each holding only its label tasks.</summary>
        Private Shared Function LabelTasks(ByVal part As Part) As TaskGroupCollection
            Dim result As New TaskGroupCollection
            For Each groupRow As DataRow In Rows("TaskGroup", "Part", CStr(part.ID))
                Dim group As New TaskGroup(groupRow, "frmLabel")
                If group.Tasks.Count > 0 Then result.Add(group)
            Next
            Return result
        End Function
    End Class

    Public NotInheritable Class UnitMgr
        Public Shared Function GetUnit(ByVal serialNumber As String, ByVal status As String, ByVal station As String) As Unit
            Dim found As DataRow = Row("Unit", "SerialNumber", serialNumber)
            Return If(found Is Nothing, Nothing, New Unit(found))
        End Function
    End Class

    Public NotInheritable Class PackageMgr
        Public Shared Function GetPackage(ByVal serialNumber As String) As Package
            Dim found As DataRow = Row("Package", "SerialNumber", serialNumber)
            Return If(found Is Nothing, Nothing, New Package(found))
        End Function

        Public Shared Function GetChildUnitsFromPackage(ByVal package As Package) As UnitCollection
            Dim result As New UnitCollection
            For Each unitRow As DataRow In Rows("Unit", "PackageSerialNumber", package.SerialNumber)
                result.Add(New Unit(unitRow))
            Next
            Return result
        End Function

        Public Shared Function GetChildPackagesFromPackage(ByVal package As Package) As PackageCollection
            Dim result As New PackageCollection
            For Each packageRow As DataRow In Rows("Package", "ParentSerialNumber", package.SerialNumber)
                result.Add(New Package(packageRow))
            Next
            Return result
        End Function
    End Class

    Public NotInheritable Class MaterialUnitMgr
        Public Shared Function GetMaterialUnitBySerialNumber(ByVal serialNumber As String) As MaterialUnit
            Dim found As DataRow = Row("MaterialUnit", "SerialNumber", serialNumber)
            Return If(found Is Nothing, Nothing, New MaterialUnit(found))
        End Function
    End Class

    Public NotInheritable Class ProductionOrderMgr
        Public Shared Function GetProductionOrder(ByVal number As String) As ProductionOrder
            Dim found As DataRow = Row("ProductionOrder", "Number", number)
            Return If(found Is Nothing, Nothing, New ProductionOrder(found))
        End Function
    End Class

    Public NotInheritable Class StationMgr
        ''' <summary>The station that FLEXFLOW_STATION names, else the first station.</summary>
        Public Shared Function CurrentStation() As Station
            Dim found As DataRow = Row("Station", "Description", Environment.GetEnvironmentVariable("FLEXFLOW_STATION"))
            Return New Station(If(found, DataStore.Data.Tables("Station").Rows(0)))
        End Function
    End Class

    Public NotInheritable Class ConfigurationMgr
        ''' <summary>The current station's settings of that name, empty when none.</summary>
        Public Shared Function GetStationConfigSettingCollection(ByVal name As String) As ConfigResultCollection
            Dim result As New ConfigResultCollection
            Dim station As String = StationMgr.CurrentStation().Description
            For Each config As DataRow In Rows("StationConfig", "Station", station)
                If String.Equals(Field(config, "Name"), name, StringComparison.OrdinalIgnoreCase) Then result.Add(New ConfigResult(config))
            Next
            Return result
        End Function

        Public Shared Function GetLabelTextFromCode(ByVal code As Integer) As String
            Return TextOf("LabelText", code)
        End Function

        Public Shared Function GetMessageFromCode(ByVal code As Integer) As String
            Return TextOf("Message", code)
        End Function

        Private Shared Function TextOf(ByVal table As String, ByVal code As Integer) As String
            Dim found As DataRow = Row(table, "Code", CStr(code))
            Return If(found Is Nothing, "", Field(found, "Text"))
        End Function
    End Class

    Public NotInheritable Class UtilityMgr
        ''' <summary>The station's context values, set by the station or its tasks.</summary>
        Private Shared ReadOnly m_CustomData As New Dictionary(Of String, Object)

        Public Shared Function GetCustomData(ByVal key As String) As Object
            Dim value As Object = Nothing
            m_CustomData.TryGetValue(key, value)
            Return value
        End Function

        Public Shared Sub AddCustomData(ByVal key As String, ByVal value As Object)
            m_CustomData(key) = value
        End Sub

        Public Shared Function GetParameterValueByName(ByVal name As String) As String
            Dim found As DataRow = Row("Parameter", "Name", name)
            Return If(found Is Nothing, "", Field(found, "Value"))
        End Function
    End Class

    Public NotInheritable Class EmployeeMgr
        Public Shared Function GetEmployee(ByVal id As String) As Employee
            Dim found As DataRow = Row("Employee", "ID", id)
            Return If(found Is Nothing, Nothing, New Employee(found))
        End Function
    End Class

    Public NotInheritable Class FlexFlowMgr
        ''' <summary>Records the action in the station's log: here, a line on standard output.</summary>
        Public Shared Sub LogAction(ByVal action As String, ByVal xml As SimpleXMLBuilder, ByVal employee As Employee)
            Console.WriteLine("LOG {0} employee={1} {2}", action, If(employee Is Nothing, "", employee.ID), xml)
        End Sub
    End Class

    Public Class SimpleXMLBuilder
        Private ReadOnly m_Attributes As New List(Of XAttribute)
        Public Property MainTag As String

        Public Sub AddAttribute(ByVal name As String, ByVal value As String)
            m_Attributes.Add(New XAttribute(name, If(value, "")))
        End Sub

        Public Overrides Function ToString() As String
            Return New XElement(MainTag, m_Attributes).ToString(SaveOptions.DisableFormatting)
        End Function
    End Class

    Public Class StoredProcBuilder
        Private ReadOnly m_Parameters As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public Property StoredProcName As String
        Public ReadOnly Property ReturnDataSet As New DataSet

        Public Sub AddParameter(ByVal name As String, ByVal value As Object)
            m_Parameters(name) = CStr(value)
        End Sub

        ''' <summary>Runs the named procedure over the data; the result is left in ReturnDataSet.</summary>
        Public Sub Execute()
            ReturnDataSet.Tables.Clear()
            Select Case StoredProcName
                Case "uspLBLGetCTOLabel"
                    ' The family's labels for the unit's part, in order.
                    Dim result As DataTable = ReturnDataSet.Tables.Add()
                    result.Columns.Add("Name")
                    Dim unit As Unit = UnitMgr.GetUnit(m_Parameters("@SerialNumberValue"), "ANY", "")
                    For Each member As DataRow In Rows("LabelFamily", "Family", m_Parameters("@LabelFamilyId"))
                        If unit IsNot Nothing AndAlso Field(member, "Part") = CStr(unit.Part.ID) Then result.Rows.Add(Field(member, "Label"))
                    Next
                Case "objUTLExecuteQuery"
                    ' The fields of the rows of a table that the restriction selects.
                    Dim tableName As String = Regex.Replace(m_Parameters("@tableName"), "with\s*\(\s*nolock\s*\)", "", RegexOptions.IgnoreCase).Trim
                    If Not DataStore.Data.Tables.Contains(tableName) Then Throw New FFSystem.FFException("Invalid object name " & tableName & ".")
                    Dim source As DataTable = DataStore.Data.Tables(tableName)
                    Dim fields As String = m_Parameters("@fieldName")
                    ' A leading "top N" is cut from the field list and applied only after
                    ' filtering, by dropping rows from the end, so the first N rows in file order
                    ' are kept. SQL Server's TOP without ORDER BY promises no particular order.
                    Dim top As Match = Regex.Match(fields, "^\s*top\s+(\d+)\s+", RegexOptions.IgnoreCase)
                    fields = fields.Substring(top.Length).Trim
                    Dim columns As New List(Of String)
                    For Each column As DataColumn In source.Columns
                        ' Requested field names that match no column are dropped without error,
                        ' unlike SQL Server, which reports an invalid column name.
                        If fields = "*" OrElse Array.Exists(fields.Split(","c), Function(name) name.Trim.Equals(column.ColumnName, StringComparison.OrdinalIgnoreCase)) Then columns.Add(column.ColumnName)
                    Next
                    ' The restriction, with its leading "where" removed, becomes a DataView row
                    ' filter in DataColumn expression syntax rather than T-SQL. A restriction
                    ' using T-SQL functions or syntax that this expression language lacks fails
                    ' here or behaves differently.
                    Dim view As New DataView(source, Regex.Replace(m_Parameters("@restriction"), "^\s*where\s", "", RegexOptions.IgnoreCase), "", DataViewRowState.CurrentRows)
                    Dim result As DataTable = view.ToTable(False, columns.ToArray)
                    If top.Success Then
                        While result.Rows.Count > CInt(top.Groups(1).Value)
                            result.Rows.RemoveAt(result.Rows.Count - 1)
                        End While
                    End If
                    ReturnDataSet.Tables.Add(result)
                Case Else
                    Throw New FFSystem.FFException("Could not find stored procedure " & StoredProcName & ".")
            End Select
        End Sub
    End Class
End Namespace
