' Stand-in for the business objects of the station's library, each read from its row of the
' data file (see DataStore.vb).
Namespace FlexFlow
    Public Class Status
        Public ReadOnly Property Description As String

        Friend Sub New(ByVal description As String)
            Me.Description = description
        End Sub
    End Class

    Public Class Category
        Public ReadOnly Property ID As Integer

        Friend Sub New(ByVal id As Integer)
            Me.ID = id
        End Sub
    End Class

    Public Class StationType
        Public ReadOnly Property Category As Category

        Friend Sub New(ByVal category As Category)
            Me.Category = category
        End Sub
    End Class

    Public Class Station
        Public ReadOnly Property Description As String
        Public ReadOnly Property StationType As StationType

        Friend Sub New(ByVal row As DataRow)
            Description = Field(row, "Description")
            StationType = New StationType(New Category(CInt(Val(Field(row, "Category")))))
        End Sub
    End Class

    Public Class Label
        Public ReadOnly Property Name As String
        ''' <summary>"1" unit, "2"/"3" package, "8" material unit, "10" production order.</summary>
        Public Property LabelType As String

        Friend Sub New(ByVal row As DataRow)
            Name = Field(row, "Name")
            LabelType = Field(row, "Type")
        End Sub
    End Class

    Public Class ConfigResult
        Public ReadOnly Property Description As String
        Public ReadOnly Property Value As String

        Friend Sub New(ByVal row As DataRow)
            Description = Field(row, "Description")
            Value = Field(row, "Value")
        End Sub
    End Class

    Public Class Detail
        Public ReadOnly Property Key As String
        Public ReadOnly Property Value As String

        Friend Sub New(ByVal row As DataRow)
            Key = Field(row, "Key")
            Value = Field(row, "Value")
        End Sub
    End Class

    Public Class Part
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property PartNumber As String

        Friend Sub New(ByVal row As DataRow)
            ID = CInt(Field(row, "ID"))
            PartNumber = Field(row, "PartNumber")
        End Sub

        Friend Shared Function Find(ByVal id As String) As Part
            Dim found As DataRow = Row("Part", "ID", id)
            Return If(found Is Nothing, Nothing, New Part(found))
        End Function

        Public ReadOnly Property Details As DetailCollection
            Get
                Dim result As New DetailCollection
                For Each detailRow As DataRow In Rows("PartDetail", "Part", CStr(ID))
                    result.Add(New Detail(detailRow))
                Next
                Return result
            End Get
        End Property
    End Class

    Public Class Unit
        Public ReadOnly Property SerialNumber As String
        Public ReadOnly Property PackageSerialNumber As String
        Public ReadOnly Property LastUpdate As Date
        Public ReadOnly Property Part As Part
        Private ReadOnly m_PanelSerialNumber As String

        Friend Sub New(ByVal row As DataRow)
            SerialNumber = Field(row, "SerialNumber")
            PackageSerialNumber = Field(row, "PackageSerialNumber")
            LastUpdate = DateField(row, "LastUpdate")
            Part = Part.Find(Field(row, "Part"))
            m_PanelSerialNumber = Field(row, "PanelSerialNumber")
        End Sub

        ''' <summary>The unit that the panel serial names (a panel may name itself); Nothing when blank.</summary>
        Public ReadOnly Property Panel As Unit
            Get
                If m_PanelSerialNumber = "" Then Return Nothing
                Return UnitMgr.GetUnit(m_PanelSerialNumber, "ANY", "")
            End Get
        End Property

        ''' <summary>The units whose panel serial is this one, itself left out.</summary>
        Public Function GetChildren() As UnitCollection
            Dim result As New UnitCollection
            For Each child As DataRow In Rows("Unit", "PanelSerialNumber", SerialNumber)
                If Not String.Equals(Field(child, "SerialNumber"), SerialNumber, StringComparison.OrdinalIgnoreCase) Then result.Add(New Unit(child))
            Next
            Return result
        End Function
    End Class

    Public Class Package
        Public ReadOnly Property SerialNumber As String
        Public ReadOnly Property ParentSerialNumber As String
        Public ReadOnly Property Stage As Integer
        Public ReadOnly Property Status As Status
        ''' <summary>The part ID, DBNull.Value when blank.</summary>
        Public ReadOnly Property CurrPart As Object
        Public ReadOnly Property LastUpdate As Date

        Friend Sub New(ByVal row As DataRow)
            SerialNumber = Field(row, "SerialNumber")
            Read(row)
        End Sub

        ''' <summary>Reads the package's row again.</summary>
        Public Sub Refresh()
            Read(Row("Package", "SerialNumber", SerialNumber))
        End Sub

        Private Sub Read(ByVal row As DataRow)
            _ParentSerialNumber = Field(row, "ParentSerialNumber")
            _Stage = CInt(Val(Field(row, "Stage")))
            _Status = New Status(Field(row, "Status"))
            _CurrPart = If(Field(row, "Part") = "", DBNull.Value, CObj(CInt(Field(row, "Part"))))
            _LastUpdate = DateField(row, "LastUpdate")
        End Sub

        ''' <summary>How many units (at stage 1) or child packages (above it) the package holds now.</summary>
        Public ReadOnly Property CurrentCount As Integer
            Get
                If Stage = 1 Then Return Rows("Unit", "PackageSerialNumber", SerialNumber).Count
                Return Rows("Package", "ParentSerialNumber", SerialNumber).Count
            End Get
        End Property
    End Class

    Public Class MaterialUnit
        Public ReadOnly Property SerialNumber As String
        Public ReadOnly Property Part As Part

        Friend Sub New(ByVal row As DataRow)
            SerialNumber = Field(row, "SerialNumber")
            Part = Part.Find(Field(row, "Part"))
        End Sub
    End Class

    Public Class ProductionOrder
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property ProductionOrderNumber As String
        Public ReadOnly Property Status As Status

        Friend Sub New(ByVal row As DataRow)
            ID = CInt(Field(row, "ID"))
            ProductionOrderNumber = Field(row, "Number")
            Status = New Status(Field(row, "Status"))
        End Sub
    End Class

    Public Class Employee
        Public ReadOnly Property ID As String

        Friend Sub New(ByVal row As DataRow)
            ID = Field(row, "ID")
        End Sub

        Public Function HasAccess(ByVal appType As String, ByVal section As String, ByVal operation As String) As Boolean
            For Each access As DataRow In Rows("EmployeeAccess", "Employee", ID)
                If Field(access, "AppType") = appType AndAlso Field(access, "Section") = section AndAlso Field(access, "Operation") = operation Then Return True
            Next
            Return False
        End Function
    End Class

    Public Class TaskGroup
        Public ReadOnly Property IsDefaultTaskGroup As Boolean
        ''' <summary>Its tasks in sequence; only those of one basic function where the group was read for it.</summary>
        Public ReadOnly Property Tasks As New TaskCollection

        Friend Sub New(ByVal row As DataRow, Optional ByVal basicFunction As String = "")
            IsDefaultTaskGroup = Field(row, "IsDefault").ToUpper = "TRUE"
            Dim taskRows As List(Of DataRow) = Rows("Task", "TaskGroup", Field(row, "Name"))
            taskRows.Sort(Function(a, b) Val(Field(a, "Sequence")).CompareTo(Val(Field(b, "Sequence"))))
            For Each taskRow As DataRow In taskRows
                If basicFunction = "" OrElse String.Equals(Field(taskRow, "BasicFunction"), basicFunction, StringComparison.OrdinalIgnoreCase) Then Tasks.Add(New Task(taskRow))
            Next
        End Sub
    End Class

    Public Class Task
        Public ReadOnly Property BasicFunction As String
        Private ReadOnly m_Row As DataRow

        Friend Sub New(ByVal row As DataRow)
            m_Row = row
            BasicFunction = Field(row, "BasicFunction")
        End Sub

        ''' <summary>The whole group the task belongs to.</summary>
        Public ReadOnly Property TaskGroup As TaskGroup
            Get
                Return New TaskGroup(Row("TaskGroup", "Name", Field(m_Row, "TaskGroup")))
            End Get
        End Property

        ''' <summary>The setting's value, "" when unset.</summary>
        Public Function GetSetting(ByVal name As String) As String
            For Each setting As DataRow In Rows("TaskSetting", "Task", Field(m_Row, "ID"))
                If String.Equals(Field(setting, "Name"), name, StringComparison.OrdinalIgnoreCase) Then Return Field(setting, "Value")
            Next
            Return ""
        End Function
    End Class
End Namespace
