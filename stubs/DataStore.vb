' Stand-in for the station's database: one DataSet XML file (one element a row, one attribute a
' column), read on first use from the path that FLEXFLOW_DATA names (else StationData.xml beside
' this assembly) and held in memory.
Namespace FlexFlow
    Public NotInheritable Class DataStore
        Private Shared m_Data As DataSet

        ''' <summary>Replaces the data in memory with the rows of a DataSet XML file.</summary>
        Public Shared Sub Load(ByVal path As String)
            Dim data As New DataSet
            data.ReadXml(path)
            m_Data = data
        End Sub

        Public Shared ReadOnly Property Data As DataSet
            Get
                If m_Data Is Nothing Then
                    Dim path As String = Environment.GetEnvironmentVariable("FLEXFLOW_DATA")
                    If String.IsNullOrEmpty(path) Then path = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(DataStore).Assembly.Location), "StationData.xml")
                    Load(path)
                End If
                Return m_Data
            End Get
        End Property
    End Class

    Friend Module DataAccess
        ''' <summary>The rows of a table whose column holds the value, ignoring case as the database does.</summary>
        Friend Function Rows(ByVal table As String, ByVal column As String, ByVal value As String) As List(Of DataRow)
            Dim result As New List(Of DataRow)
            If DataStore.Data.Tables.Contains(table) Then
                For Each row As DataRow In DataStore.Data.Tables(table).Rows
                    If String.Equals(Field(row, column), value, StringComparison.OrdinalIgnoreCase) Then result.Add(row)
                Next
            End If
            Return result
        End Function

        Friend Function Row(ByVal table As String, ByVal column As String, ByVal value As String) As DataRow
            Dim found As List(Of DataRow) = Rows(table, column, value)
            Return If(found.Count = 0, Nothing, found(0))
        End Function

        ''' <summary>A column's value as text, "" where the row leaves it out.</summary>
        Friend Function Field(ByVal row As DataRow, ByVal column As String) As String
            If Not row.Table.Columns.Contains(column) OrElse IsDBNull(row(column)) Then Return ""
            Return CStr(row(column))
        End Function

        Friend Function DateField(ByVal row As DataRow, ByVal column As String) As Date
            Return If(Field(row, column) = "", Date.MinValue, CDate(Field(row, column)))
        End Function
    End Module
End Namespace
