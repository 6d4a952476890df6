' Runs the module as the station does, on the tests' own data, and reads what reached the printer,
' the log and the messages from the stand-ins' standard output.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public MustInherit Class StationTest
    Implements IDisposable
    Private ReadOnly m_Output As New IO.StringWriter
    Private ReadOnly m_Console As IO.TextWriter = Console.Out

    Protected Sub New()
        DataStore.Load(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(StationTest).Assembly.Location), "TestData.xml"))
        Environment.SetEnvironmentVariable("FLEXFLOW_STATION", Nothing)
        For Each key As String In {"Label", "Label2", "PRINTPANELSERIALNUMBER", "LabelInfor"}
            UtilityMgr.AddCustomData(key, Nothing)
        Next
        Console.SetOut(m_Output)
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Console.SetOut(m_Console)
    End Sub

    Protected ReadOnly Property Output As String
        Get
            Return m_Output.ToString
        End Get
    End Property

    ''' <summary>The lines of the output that start with the word, such as PRINT, LOG or MESSAGE.</summary>
    Protected Function Lines(ByVal word As String) As String()
        Return Array.FindAll(Output.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries), Function(line) line.StartsWith(word & " "))
    End Function

    ''' <summary>The first SERIALNUMBER of each line, joined by spaces.</summary>
    Protected Shared Function SerialNumbers(ByVal found As String()) As String
        Return String.Join(" ", Array.ConvertAll(found, Function(line) Text.RegularExpressions.Regex.Match(line, "SERIALNUMBER=""([^""]+)""").Groups(1).Value))
    End Function

    ''' <summary>Changes one column of the rows of a table whose key column holds the key.</summary>
    Protected Shared Sub SetData(ByVal table As String, ByVal keyColumn As String, ByVal key As String, ByVal column As String, ByVal value As String)
        For Each row As DataRow In DataStore.Data.Tables(table).Select(keyColumn & " = '" & key & "'")
            row(column) = value
        Next
    End Sub

    Protected Shared Sub SetTaskSetting(ByVal task As String, ByVal name As String, ByVal value As String)
        Dim settings As DataTable = DataStore.Data.Tables("TaskSetting")
        Dim found() As DataRow = settings.Select("Task = '" & task & "' AND Name = '" & name & "'")
        If found.Length = 0 Then found = {settings.Rows.Add(task, name)}
        found(0)("Value") = value
    End Sub

    ''' <summary>Runs each label task of the route of the serial's part through a new frmLabel, as
    ''' the station does, with that unit or material unit in context unless told otherwise.</summary>
    Protected Shared Sub RunLabelTasks(ByVal serialNumber As String, Optional ByVal inContext As Boolean = True)
        Dim unit As Unit = UnitMgr.GetUnit(serialNumber, "ANY", "")
        Dim materialUnit As MaterialUnit = MaterialUnitMgr.GetMaterialUnitBySerialNumber(serialNumber)
        Dim route As TaskGroupCollection = If(unit Is Nothing, LabelMgr.GetLabelPrintingTasks(materialUnit), LabelMgr.GetLabelPrintingTasks(unit))
        For Each group As TaskGroup In route
            For Each task As FlexFlow.Task In group.Tasks
                Dim subform As New Label.frmLabel With {.Task = task}
                If inContext Then
                    subform.Unit = unit
                    subform.MaterialUnit = materialUnit
                End If
                subform.ShowSubForm()
            Next
        Next
    End Sub
End Class
