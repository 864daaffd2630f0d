''' <summary>
''' Sorts polylines with IsForo False before True, then by descending area, then by descending point
''' count, giving 0 on full ties.
''' </summary>
Public Class dcBoolComparer
  Implements IComparer(Of dcPolyline)

  Public Function Compare(ByVal x As dcPolyline, ByVal y As dcPolyline) As Integer Implements System.Collections.Generic.IComparer(Of dcPolyline).Compare
    Dim v As Integer = x.IsForo.CompareTo(y.IsForo)
    If v = 0 Then
      v = -x.getArea.CompareTo(y.getArea)
      If v = 0 Then v = -x.PointsCount.CompareTo(y.PointsCount)
    End If
    Return v
  End Function
End Class
