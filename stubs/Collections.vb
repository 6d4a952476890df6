' Stand-in for the collections of the station's business-object library: Count, For Each and a
' 1-based default indexer.
Namespace FlexFlow
    Public Class FFCollection(Of T)
        Implements IEnumerable(Of T)
        Private ReadOnly m_Items As New List(Of T)

        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return m_Items(index - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_Items.Count
            End Get
        End Property

        Public Sub Add(ByVal value As T)
            m_Items.Add(value)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return m_Items.GetEnumerator()
        End Function

        Private Function GetObjectEnumerator() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return m_Items.GetEnumerator()
        End Function
    End Class

    Public Class UnitCollection
        Inherits FFCollection(Of Unit)
    End Class

    Public Class PackageCollection
        Inherits FFCollection(Of Package)
    End Class

    Public Class DetailCollection
        Inherits FFCollection(Of Detail)
    End Class

    Public Class ConfigResultCollection
        Inherits FFCollection(Of ConfigResult)
    End Class

    Public Class LabelCollection
        Inherits FFCollection(Of Label)
    End Class

    Public Class TaskGroupCollection
        Inherits FFCollection(Of TaskGroup)
    End Class

    Public Class TaskCollection
        Inherits FFCollection(Of Task)
    End Class
End Namespace
