''' <summary>
''' A list restricted to Person on top of CollectionBase. Item casts with DirectCast, so any other
''' object stored through the base IList throws InvalidCastException when read. Remove and RemoveAt
''' swallow their exceptions, so a bad index is ignored silently, while Insert and Item still throw.
''' Contains, IndexOf and Remove use Equals, which for Person is reference equality.
''' </summary>
Public Class PersonsCollection
    Inherits CollectionBase

    Default Public Property Item(ByVal index As Integer) As Person
        Get
            Return DirectCast(Me.List(index), Person)
        End Get
        Set(ByVal value As Person)
            Me.List(index) = value
        End Set
    End Property

    Public Sub Remove(ByVal value As Person)
        Try
            Me.List.Remove(value)
        Catch
        End Try
    End Sub

    Public Sub Add(ByVal _person As Person)

        Me.List.Add(_person)


    End Sub

    Public Function Contains(ByVal value As Person) As Boolean
        Return Me.List.Contains(value)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As Person)
        Me.List.Insert(index, value)
    End Sub

    Public Function IndexOf(ByVal value As Person) As Integer
        Return Me.List.IndexOf(value)
    End Function

    Public Sub RemoveAt(ByVal index As Integer)
        Try
            Me.List.RemoveAt(index)
        Catch
        End Try
    End Sub

End Class
