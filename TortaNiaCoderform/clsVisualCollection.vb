''' <summary>
''' Strongly typed list over CollectionBase that adds and returns items as clsVisual.
''' </summary>
Friend Class clsVisualCollection

  Inherits CollectionBase


  Friend Default ReadOnly Property Item(ByVal vintIndex As Integer) As clsVisual

    Get
      Return DirectCast(InnerList(vintIndex), clsVisual)
    End Get

  End Property

  Friend Sub Add(ByVal vctlVisual As clsVisual)

    Me.List.Add(vctlVisual)
  End Sub


End Class
