' Stand-in for the outside netDxf library (see README): a point or direction in 3D, and the DXF
' arbitrary-axis conversion from an entity's object coordinates to world coordinates.

Public Structure Vector3
    Public X As Double
    Public Y As Double
    Public Z As Double

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
        Me.X = x
        Me.Y = y
        Me.Z = z
    End Sub

    Friend Shared ReadOnly UnitZ As New Vector3(0, 0, 1)

    Friend Shared Function Cross(ByVal a As Vector3, ByVal b As Vector3) As Vector3
        Return New Vector3(a.Y * b.Z - a.Z * b.Y, a.Z * b.X - a.X * b.Z, a.X * b.Y - a.Y * b.X)
    End Function

    Friend Function Normalized() As Vector3
        Dim l As Double = Math.Sqrt(X * X + Y * Y + Z * Z)
        If l = 0 Then Return UnitZ
        Return New Vector3(X / l, Y / l, Z / l)
    End Function
End Structure

Public Class MathHelper
    Public Enum CoordinateSystem
        World
        [Object]
    End Enum

    ''' <summary>
    ''' Converts points from the object coordinate system of the given normal (extrusion) to world
    ''' coordinates, with the arbitrary axis algorithm of the DXF format; that is the one direction
    ''' RenteZa asks for.
    ''' </summary>
    Public Shared Function Transform(ByVal points As List(Of Vector3), ByVal normal As Vector3, ByVal [from] As CoordinateSystem, ByVal [to] As CoordinateSystem) As List(Of Vector3)
        Dim n As Vector3 = normal.Normalized
        Dim ax As Vector3
        If Math.Abs(n.X) < 1 / 64 AndAlso Math.Abs(n.Y) < 1 / 64 Then
            ax = Vector3.Cross(New Vector3(0, 1, 0), n).Normalized
        Else
            ax = Vector3.Cross(Vector3.UnitZ, n).Normalized
        End If
        Dim ay As Vector3 = Vector3.Cross(n, ax).Normalized
        Dim res As New List(Of Vector3)(points.Count)
        For Each p In points
            res.Add(New Vector3(p.X * ax.X + p.Y * ay.X + p.Z * n.X, p.X * ax.Y + p.Y * ay.Y + p.Z * n.Y, p.X * ax.Z + p.Y * ay.Z + p.Z * n.Z))
        Next
        Return res
    End Function
End Class

Namespace Header
    Public Enum DxfVersion
        AutoCad12
    End Enum
End Namespace

Namespace Tables
    Public Class Layer
        Public Property Name As String

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class
End Namespace

Namespace Blocks
    Public Class Block
        Public Property BasePoint As Vector3
        Public ReadOnly Property Entities As New List(Of Entities.IEntityObject)
    End Class
End Namespace
