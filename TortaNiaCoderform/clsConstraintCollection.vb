''' <summary>
''' Holds clsConstraint objects in a list. Add appends one, and the default Item property reads or
''' replaces an entry by position, casting it back to clsConstraint.
''' </summary>
Public Class clsConstraintCollection
    Inherits CollectionBase

    Public Sub Add(ByVal objConstraint As clsConstraint)
        Me.List.Add(objConstraint)
    End Sub

    Friend Default Property Item(ByVal intIndex As Integer) As clsConstraint
        Get
            Return DirectCast(Me.List.Item(intIndex), clsConstraint)
        End Get
        Set(ByVal Value As clsConstraint)
            Me.InnerList(intIndex) = Value
        End Set
    End Property

End Class
