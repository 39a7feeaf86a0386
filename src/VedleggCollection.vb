''' <summary>
''' A list restricted to Vedlegg on top of CollectionBase. Item casts with DirectCast, so any other
''' object added through the base IList throws on read. Remove and RemoveAt swallow their
''' exceptions, so a bad index is silently ignored, while Insert still throws. Contains and IndexOf
''' compare by reference, since Vedlegg does not override Equals.
''' </summary>
Public Class VedleggCollection
    Inherits CollectionBase

    Default Public Property Item(ByVal index As Integer) As Vedlegg
        Get
            Return DirectCast(Me.List(index), Vedlegg)
        End Get
        Set(ByVal value As Vedlegg)
            Me.List(index) = value
        End Set
    End Property

    Public Sub Remove(ByVal value As Vedlegg)
        Try
            Me.List.Remove(value)
        Catch
        End Try
    End Sub

    Public Sub Add(ByVal _vedlegg As Vedlegg)

        Me.List.Add(_vedlegg)


    End Sub

    Public Function Contains(ByVal value As Vedlegg) As Boolean
        Return Me.List.Contains(value)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As Vedlegg)
        Me.List.Insert(index, value)
    End Sub

    Public Function IndexOf(ByVal value As Vedlegg) As Integer
        Return Me.List.IndexOf(value)
    End Function

    Public Sub RemoveAt(ByVal index As Integer)
        Try
            Me.List.RemoveAt(index)
        Catch
        End Try
    End Sub

End Class
