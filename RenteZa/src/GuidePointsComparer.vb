''' <summary>
''' Orders points by their squared distance from the constructor's reference point, so a sort with
''' it puts the nearest point first.
''' </summary>
Public Class GuidePointsComparer
    Implements IComparer(Of System.Drawing.PointF)
    Private mRefPoint As PointF
    Sub New(ByVal p As PointF)
        mRefPoint = p
    End Sub
    Public Function Compare(ByVal x As PointF, ByVal y As PointF) As Integer Implements System.Collections.Generic.IComparer(Of PointF).Compare
        ' Squares are compared without a square root, since the root would not change the order.
        Dim dx As Single = Math.Pow(x.X - mRefPoint.X, 2) + Math.Pow(x.Y - mRefPoint.Y, 2)
        Dim dy As Single = Math.Pow(y.X - mRefPoint.X, 2) + Math.Pow(y.Y - mRefPoint.Y, 2)

        Return dx.CompareTo(dy)
    End Function

End Class
