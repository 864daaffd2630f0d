' Planar geometry helpers on System.Drawing.PointF cover angles, distances, polygon area and
' centroid, point-in-polygon and winding tests, arc sampling and point-list cleanup. Every member
' is Shared and keeps no state between calls except the en-US culture used for number parsing, so
' the methods can be called in any order. Angle results pass through GetAngleFromVector and
' Normalize, which fold a difference of Atan2 values into [0, 2π). GetAngleFrom and isOrario build
' on them. GetCentroidPolygon uses GetPolygonArea as its divisor. Calcola hands text to the native
' dausupport.dll routine and parses the text itself when that call throws.
Imports System.Globalization
Imports System.Runtime.InteropServices

Public Class Geometry
    ''' <summary>
    ''' Single-precision multiples of π (2π, π/4, π/2, π, 3π/2). Normalize returns PI180, PI90 and
    ''' PI270 directly when it snaps an angle to an axis.
    ''' </summary>
    Public Const PI360 As Single = 6.2831855F
    Public Const PI45 As Single = 0.7853982F
    Public Const PI90 As Single = 1.5707964F
    Public Const PI180 As Single = 3.1415927F
    Public Const PI270 As Single = 4.712389F

    ''' <summary>
    ''' Conversion factors: degrees = radians * RAD2DEG, so PI90 * RAD2DEG is about 90.
    ''' </summary>
    Public Const RAD2DEG As Single = 57.29578F
    Public Const DEG2RAD As Single = 0.017453292F

    ''' <summary>
    ''' The text goes to the native side as a by-reference VB string buffer and a Double comes back.
    ''' Only Calcola calls it, and Calcola catches any exception it throws, such as the one raised
    ''' when the DLL cannot be found.
    ''' </summary>
    <DllImport("dausupport.dll", EntryPoint:="drCalcola", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function drCalcola(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef value As String) As Double
    End Function

    ''' <summary>
    ''' Only the Calcola fallback uses this culture, so '.' is the decimal separator there whatever
    ''' the machine locale.
    ''' </summary>
    Private Shared sEnUs As New System.Globalization.CultureInfo("en-Us")

    ''' <summary>
    ''' Measures the segment direction against the positive X axis. The reference (10,0) only fixes
    ''' a direction, because Atan2 ignores length. p1 (0,0) with p2 (0,5) gives π/2, and with p2
    ''' (0,-5) gives 3π/2.
    ''' </summary>
    Public Shared Function GetAngleOfSegment(p1 As PointF, p2 As PointF) As Single
        Dim p As New PointF(10.0F, 0.0F)
        Dim pv As New PointF(p2.X - p1.X, p2.Y - p1.Y)

        Return GetAngleFromVector(p, pv)
    End Function
    ''' <summary>
    ''' Returns the counterclockwise angle (Y up) that turns p1 onto p2. The raw Atan2 difference
    ''' lies in (-2π, 2π), and Normalize folds it into [0, 2π). Example: p1 (1,0) and p2 (0,-1) give
    ''' -π/2, which becomes 3π/2.
    ''' </summary>
    Public Shared Function GetAngleFromVector(p1 As PointF, p2 As PointF) As Single
        Return Normalize(Math.Atan2(p2.Y, p2.X) - Math.Atan2(p1.Y, p1.X))
    End Function
    ''' <summary>
    ''' Steps an index backwards around a ring of count items and wraps once. Index 1, decvalue 3,
    ''' count 5 gives -2, then 3. The result is in range only when decvalue ≤ Index + count.
    ''' </summary>
    Public Shared Function DecIndex(Index As Integer, decvalue As Integer, count As Integer) As Integer
        Dim res As Integer = Index - decvalue

        If res < 0 Then
            res = count + res
        End If
        Return res
    End Function
    ''' <summary>
    ''' Maps any angle into [0, 2π) by rebuilding it from its sine and cosine, rather than by
    ''' repeatedly adding 2π.
    ''' </summary>
    Public Shared Function Normalize(angle As Single) As Single
        ' An angle already in range is returned untouched, so only out-of-range inputs go through
        ' the trig and snapping below.
        If angle >= 0 AndAlso angle < Math.PI * 2.0 Then
            Return angle
        End If

        Dim cosTheta As Single = Math.Cos(angle)
        Dim sinTheta As Single = Math.Sin(angle)
        Dim res As Single
        ' A sine near zero puts the angle on the X axis, and the sign of the cosine picks 0 or π.
        ' Without this snap, Asin could return a tiny negative value and place the result just
        ' below 2π instead of at 0.
        If Math.Abs(sinTheta) <= 0.0000001 Then
            If cosTheta >= 0 Then
                res = 0.0F
                Return res
            End If
            res = PI180
            Return res
        End If

        ' A cosine near zero puts the angle on the Y axis, snapped to π/2 or 3π/2. This threshold
        ' is looser than the sine threshold above.
        If Math.Abs(cosTheta) <= 0.00001 Then
            If sinTheta >= 0 Then
                res = PI90
                Return res
            End If

            res = PI270
            Return res
        End If

        ' Asin only yields values in [-π/2, π/2], so the sign of the cosine is needed to find the
        ' quadrant.
        Dim theta As Single = Math.Asin(sinTheta)

        ' In the right half-plane a negative theta is in quadrant IV and gets 2π added; in the
        ' left half-plane the angle is mirrored as π - theta. Example: -π/4 gives sin -0.707, cos
        ' 0.707 and theta -π/4, so the result is 7π/4.
        If cosTheta >= 0 Then
            If theta < 0.0 Then
                res = Math.PI * 2.0 + theta
            Else
                res = theta
            End If
        Else
            res = Math.PI - theta
        End If

        Return res
    End Function

    ''' <summary>
    ''' Returns True when the points differ by less than toll on X alone or on Y alone, so the other
    ''' coordinate may differ by any amount. Example: (0,0) and (0.05,100) with toll 0.1 give True.
    ''' </summary>
    Public Shared Function CheckPoints(p1 As PointF, p2 As PointF, toll As Single) As Boolean
        If System.Math.Abs(p1.X - p2.X) < toll Then
            Return True
        End If
        If System.Math.Abs(p1.Y - p2.Y) < toll Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Euclidean distance, computed in Double through ^ and narrowed back to Single.
    ''' </summary>
    Public Shared Function GetPointsDistance(p1 As PointF, p2 As PointF) As Single
        Return CSng(Math.Sqrt((p2.X - p1.X) ^ 2.0F + (p2.Y - p1.Y) ^ 2.0F))
    End Function

    ''' <summary>
    ''' Squared distance, which needs no square root. TrimArray compares it against 0.1.
    ''' </summary>
    Public Shared Function GetPointsDistancePow(p1 As PointF, p2 As PointF) As Single
        Return CSng((p2.X - p1.X) ^ 2.0F + (p2.Y - p1.Y) ^ 2.0F)
    End Function

    ''' <summary>
    ''' Uses a default tolerance of 0.0001.
    ''' </summary>
    Public Shared Function PointsAreEqual(p1 As PointF, p2 As PointF) As Single
        Return PointsAreEqual(p1, p2, 0.0001F)
    End Function
    ''' <summary>
    ''' Compares the squared distance with toll squared, which avoids a square root. The Boolean
    ''' passes through CInt, where VB's True becomes -1, so equal points return -1.0 and different
    ''' points return 0.0.
    ''' </summary>
    Public Shared Function PointsAreEqual(p1 As PointF, p2 As PointF, toll As Single) As Single
        Return CSng(CInt((p2.X - p1.X) ^ 2.0F + (p2.Y - p1.Y) ^ 2.0F < toll ^ 2.0F))
    End Function

    ''' <summary>
    ''' p1 and p2 are structures passed ByVal, so shifting them to put c at the origin changes only
    ''' local copies. The result is the counterclockwise angle from c→p1 to c→p2, in [0, 2π).
    ''' </summary>
    Public Shared Function GetAngleFrom(p1 As PointF, p2 As PointF, c As PointF) As Single

        p1.Y = p1.Y - c.Y
        p1.X = p1.X - c.X
        p2.X = p2.X - c.X
        p2.Y = p2.Y - c.Y
        Return GetAngleFromVector(p1, p2)
    End Function
    Public Shared Function GetPointsCenter(p1 As PointF, p2 As PointF) As PointF
        Return New PointF((p1.X + p2.X) / 2.0F, (p1.Y + p2.Y) / 2.0F)
    End Function

    ''' <summary>
    ''' Signed angle at vertex B between BA and BC, in (-π, π], computed as Atan2 of the
    ''' cross-product length over the dot product. A (1,0), B (0,0), C (0,1) give cross 1 and dot 0,
    ''' so π/2; swapping A and C gives -π/2.
    ''' </summary>
    Public Shared Function GetAngle(A As PointF, B As PointF, C As PointF) As Single
        Dim v As Single = DotProduct(A, B, C)

        Return Math.Atan2(CrossProductLength(A, B, C), v)

    End Function

    ' Determine the signed parallelogram area.
    ' Return the cross product = the area of the parallelogram.
    ' The points are A, B, and C with AB and AC forming the parallelogram.
    ' If the area is positive, the points are arranged clockwise.
    ' If the area is negative, the points are arranged counterclockwise.
    Public Shared Function CrossProductLength( _
        ByVal A As PointF, ByVal B As PointF, _
        ByVal C As PointF) As Single
        ' Get the vectors' coordinates.
        Dim BAx As Single = A.X - B.X
        Dim BAy As Single = A.Y - B.Y
        Dim BCx As Single = C.X - B.X
        Dim BCy As Single = C.Y - B.Y

        ' Calculate the Z coordinate of the cross product.
        Return BAx * BCy - BAy * BCx
    End Function

    ''' <summary>
    ''' Dot product of BA and BC, the cosine term that GetAngle pairs with the cross product.
    ''' </summary>
    Private Shared Function DotProduct(ByVal A As PointF, ByVal B As PointF, ByVal C As PointF) As Single
        Dim BAx As Single = A.X - B.X
        Dim BAy As Single = A.Y - B.Y
        Dim BCx As Single = C.X - B.X
        Dim BCy As Single = C.Y - B.Y

        ' Calculate the dot product.
        Return (BAx * BCx + BAy * BCy)

    End Function

    ''' <summary>
    ''' Shoelace area built as a sum of signed trapezoids under each edge; the absolute value makes
    ''' vertex order irrelevant. Fewer than three points give 0, and On Error turns any runtime
    ''' error, such as a Nothing array, into 0. The square (0,0),(2,0),(2,2),(0,2) contributes 0, 0,
    ''' -4 and a closing 0, so the result is 4.
    ''' </summary>
    Public Shared Function GetPolygonArea(points As PointF()) As Double
        Dim area As Double
        On Error GoTo ErrorHandler
        Dim xi As Integer
        Dim n As Integer
        Dim n_minus_1 As Integer
        Dim pt1 As PointF
        Dim pt2 As PointF

        ' Add the contribution of each segment.
        n = points.Length
        If n <= 2 Then Return 0
        ' The loop bound is n - 2 so that points(xi + 1) stays in range. The closing edge is added
        ' after the loop.
        n_minus_1 = n - 2

        For xi = 0 To n_minus_1
            pt1 = points(xi)
            pt2 = points(xi + 1)
            area = area + (pt2.X - pt1.X) * (pt2.Y + pt1.Y) / 2.0F
        Next xi

        ' Add the contribution of the segment from
        ' the last point to the first.
        pt1 = points(0)
        pt2 = points(n - 1)
        area = area + (pt1.X - pt2.X) * (pt1.Y + pt2.Y) / 2.0F

        ' Return the result.
        Return Math.Abs(area)
ErrorHandler:
        Return 0
    End Function

    ''' <summary>
    ''' Computes the area-weighted centroid. One point returns itself, two return their midpoint,
    ''' and an empty array returns the default point (0,0).
    ''' </summary>
    Public Shared Function GetCentroidPolygon(points As PointF()) As PointF
        Dim Cen_X As Double
        Dim Cen_Y As Double
        Dim X_shift As Double
        Dim Y_shift As Double
        Dim cross_term As Double
        Dim i As Long
        Dim num_points As Long
        Dim Area As Double
        Dim centroid As PointF

        ' If there are no points, we return an empty point
        If points.Length <= 0 Then Return Nothing
        num_points = points.Length

        ' The shift is the magnitude of the most negative coordinate, or 0 when none is negative.
        ' It moves every point into the non-negative quadrant before the sums are taken.
        Area = 0
        X_shift = 0
        Y_shift = 0
        For i = 0 To num_points - 1
            If points(i).X < X_shift Then X_shift = points(i).X
            If points(i).Y < Y_shift Then Y_shift = points(i).Y
        Next

        X_shift = Math.Abs(X_shift)
        Y_shift = Math.Abs(Y_shift)

        If num_points > 2 Then
            'Initialize accumulation mgr's at zero
            centroid.X = 0
            centroid.Y = 0
            ' For each edge, accumulates (xi + xi+1)·cross and (yi + yi+1)·cross, with the shift
            ' included. For the square (0,0),(2,0),(2,2),(0,2) the cross terms are 0, 4, 4, 0 and
            ' both sums are 24; with area 4, 24 / 6 / 4 = 1, so the centroid is (1,1).
            For i = 0 To num_points - 2
                ' Calculate area
                cross_term = (X_shift + points(i).X) _
                              * (points(i + 1).Y + Y_shift) - _
                              (points(i + 1).X + X_shift) * _
                              (points(i).Y + Y_shift)

                centroid.X = centroid.X + (points(i).X + points(i + 1).X + X_shift + X_shift) * cross_term
                centroid.Y = centroid.Y + (points(i).Y + points(i + 1).Y + Y_shift + Y_shift) * cross_term
            Next
            ' We assume that point[numPoints] hould be a repitition of point[1]
            ' Complete the area calculations
            ' Than we must add here : point[numPoints].X = point[0].X and 
            ' point[numPoints].Y = point[0].Y
            cross_term = (points(num_points - 1).X + X_shift) * (points(0).Y + Y_shift) - (points(0).X + X_shift) * (points(num_points - 1).Y + Y_shift)
            centroid.X = centroid.X + (points(num_points - 1).X + points(0).X + X_shift + X_shift) * cross_term
            centroid.Y = centroid.Y + (points(num_points - 1).Y + points(0).Y + Y_shift + Y_shift) * cross_term

            ' GetPolygonArea returns an absolute value, so the sums keep the sign set by vertex
            ' order. A zero area leaves the raw sums undivided.
            Area = GetPolygonArea(points)
            If Area <> 0 Then
                centroid.X = centroid.X / 6 / Area
                centroid.Y = centroid.Y / 6 / Area
            End If

            ' If the area is negative, then the points were ordered
            ' clockwise instead of counterclockwise.

            ' Add back the shift values we subtracted from the points
            ' to prevent round-off.

            If centroid.X < 0 Then
                centroid.X = -centroid.X
                centroid.Y = -centroid.Y
            End If
            ' Subtracting the shift undoes the offset that was added to each point during the
            ' sums.
            centroid.X = centroid.X - X_shift
            centroid.Y = centroid.Y - Y_shift
        ElseIf num_points = 2 Then
            centroid.X = (points(0).X + points(1).X) / 2
            centroid.Y = (points(0).Y + points(1).Y) / 2
        ElseIf num_points = 1 Then
            centroid.X = points(0).X
            centroid.Y = points(0).Y
        Else
            Return Nothing
        End If

        Return centroid
    End Function

    ''' <summary>
    ''' Even-odd ray casting. Each edge that straddles p.Y and meets the horizontal line through p
    ''' at an X greater than p.X toggles the result. The result starts as False through the implicit
    ''' function variable, so an empty array returns False.
    ''' </summary>
    Public Shared Function PolygonContainsPoint(ByVal points As PointF(), ByVal p As PointF) As Boolean
        Dim first_i As Integer
        Dim first_point_i As Integer

        ' Get the index of the first vertically aligned point.
        first_point_i = points.Length - 1
        For first_i = 0 To points.Length - 1
            ' The half-open test (lower ≤ p.Y < upper) counts a shared vertex once and skips
            ' horizontal edges. Skipping them also keeps the division below from meeting a zero Y
            ' difference.
            If points(first_i).Y <= p.Y AndAlso _
               p.Y < points(first_point_i).Y OrElse _
               points(first_point_i).Y <= p.Y AndAlso _
               p.Y < points(first_i).Y _
            Then
                ' The points are vertically aligned. Check the angle.
                If p.X < (points(first_point_i).X - _
                    points(first_i).X) * (p.Y - _
                    points(first_i).Y) / (points(first_point_i).Y - _
                    points(first_i).Y) + _
                    points(first_i).X _
                Then

                    ' The angle is correct. This line
                    ' crosses to the left of the point.
                    ' Toggle the result.
                    PolygonContainsPoint = Not PolygonContainsPoint
                End If
            End If
            first_point_i = first_i
        Next first_i
    End Function

    ''' <summary>
    ''' Samples the arc into nseg + 1 points, from StartPoint towards EndAngle. When sensoOrario is
    ''' True the points are stored in reverse order.
    ''' </summary>
    Public Shared Function GetArcPolyline(arc As Arc, sensoOrario As Boolean) As PointF()
        Dim Centro As PointF = arc.Center
        Dim lastP As PointF = arc.StartPoint
        Dim nuovoP As PointF = arc.EndPoint
        Dim sa As Single = arc.StartAngle
        Dim ea As Single
        ' Moving StartAngle back by 2π when it exceeds EndAngle makes the sweep ea - sa positive,
        ' so the arc is always traced with increasing angle.
        If arc.StartAngle > arc.EndAngle Then
            sa = sa - 2 * Math.PI
        End If
        ea = arc.EndAngle
        Dim da As Single
        Dim nseg As Integer = 24

        ' Sweeps over π get extra segments that grow with the radius. Radius 200 gives 24 + CInt(8
        ' + 5) = 37.
        If ea - sa > Math.PI Then
            nseg = CInt(nseg + (8.0F + arc.Radius / 40.0F))
        End If
        da = (ea - sa) / nseg
        Dim pts() As PointF = New PointF(nseg) {}
        ' Each pass stores the previous point and then computes the next one. The first entry is
        ' therefore arc.StartPoint as given, and the last computed point, at EndAngle, is placed
        ' after the loop.
        For part As Integer = 1 To nseg
            nuovoP.X = Centro.X + Math.Cos(sa + da * (part)) * arc.Radius
            nuovoP.Y = Centro.Y + Math.Sin(sa + da * (part)) * arc.Radius

            ' In reverse filling, part 1 goes to index nseg, and after the loop the final point
            ' goes to index 0.
            If sensoOrario Then
                pts(pts.Length - part) = lastP
            Else
                pts(part - 1) = lastP
            End If
            lastP = nuovoP
        Next
        If sensoOrario Then
            pts(0) = nuovoP
        Else

            pts(nseg) = nuovoP
        End If
        Return pts
    End Function


    Public Shared Function DotProduct(p1 As PointF, p2 As PointF) As Single
        Return (p1.X * p2.X + p1.Y * p2.Y)
    End Function

    ''' <summary>
    ''' Returns a unit-length copy. A zero vector comes back unchanged instead of being divided by
    ''' zero.
    ''' </summary>
    Public Shared Function NormalizePointF(p As PointF) As PointF
        Dim lenght As Single = Math.Sqrt(p.X ^ 2.0F + p.Y ^ 2.0F)


        If lenght > 0 Then
            p.X = p.X / lenght
            p.Y = p.Y / lenght
        End If

        Return p
    End Function

    ''' <summary>
    ''' pc lies on the segment when the two partial lengths add up to the whole length; by the
    ''' triangle inequality, any point off the segment makes the sum larger. The tolerance is an
    ''' absolute 0.001.
    ''' </summary>
    Public Shared Function SegmentContains(p1 As PointF, p2 As PointF, pc As PointF) As Boolean
        Dim lenght As Single = Math.Sqrt((p1.X - p2.X) ^ 2.0F + (p1.Y - p2.Y) ^ 2.0F)
        Dim lenght1 As Single = Math.Sqrt((p1.X - pc.X) ^ 2.0F + (p1.Y - pc.Y) ^ 2.0F)
        Dim lenght2 As Single = Math.Sqrt((pc.X - p2.X) ^ 2.0F + (pc.Y - p2.Y) ^ 2.0F)
        Dim dif As Double
        dif = lenght - lenght1 - lenght2

        Return (Math.Abs(dif) < 0.001)
    End Function
    ''' <summary>
    ''' Same test, with a tolerance chosen by the caller.
    ''' </summary>
    Public Shared Function SegmentContains(p1 As PointF, p2 As PointF, pc As PointF, toll As Double) As Boolean
        Dim lenght As Single = Math.Sqrt((p1.X - p2.X) ^ 2.0F + (p1.Y - p2.Y) ^ 2.0F)
        Dim lenght1 As Single = Math.Sqrt((p1.X - pc.X) ^ 2.0F + (p1.Y - pc.Y) ^ 2.0F)
        Dim lenght2 As Single = Math.Sqrt((pc.X - p2.X) ^ 2.0F + (pc.Y - p2.Y) ^ 2.0F)
        Dim dif As Double
        dif = lenght - lenght1 - lenght2

        Return (Math.Abs(dif) < toll)
    End Function

    ''' <summary>
    ''' Bounds the arc using its start point and 24 points sampled up to EndAngle, with the same
    ''' start-angle adjustment as GetArcPolyline. The RectangleF is returned through an untyped
    ''' (Object) result.
    ''' </summary>
    Public Shared Function GetArcoBounds(arc As Arc)
        Dim retbord As PointF = arc.StartPoint
        Dim retbord2 As PointF = arc.StartPoint
        Dim Centro As PointF = arc.Center
        Dim lastP As PointF = arc.StartPoint
        Dim nuovoP As PointF = arc.EndPoint
        Dim sa As Single = arc.StartAngle
        Dim ea As Single
        If arc.StartAngle > arc.EndAngle Then
            sa = sa - 2 * Math.PI
        End If
        ea = arc.EndAngle
        Dim da As Single
        Dim nseg As Integer = 24

        da = (ea - sa) / nseg
        For part As Integer = 1 To nseg
            nuovoP.X = Centro.X + Math.Cos(sa + da * (part)) * arc.Radius
            nuovoP.Y = Centro.Y + Math.Sin(sa + da * (part)) * arc.Radius
            retbord.X = Math.Min(retbord.X, nuovoP.X)
            retbord.Y = Math.Min(retbord.Y, nuovoP.Y)
            retbord2.X = Math.Max(retbord2.X, nuovoP.X)
            retbord2.Y = Math.Max(retbord2.Y, nuovoP.Y)
        Next
        Return New Drawing.RectangleF(retbord.X, retbord.Y, retbord2.X - retbord.X, retbord2.Y - retbord.Y)
    End Function

    ''' <summary>
    ''' Passes the text to the native drCalcola. If that call throws, it shows a message box and
    ''' parses the text as a plain en-US number instead, returning 0 when parsing fails. The Double
    ''' result is narrowed to Single on return.
    ''' </summary>
    Public Shared Function Calcola(str As String) As Single
        Dim ret As Double
        Dim retioSingle As Single
        Try
            ret = drCalcola(str)
        Catch exx As Exception
            MsgBox("Please register dausupport.dll")

            Single.TryParse(str, Globalization.NumberStyles.Any, Geometry.sEnUs, retioSingle)
            Return retioSingle
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Flips Y, then takes the angle at the middle point of each consecutive triple, wrapping at
    ''' the end. It sums these angles and their complements to 2π, and returns True when the angle
    ''' sum is at least the complement sum. Example: (0,0),(1,0),(0,1) give π/4, π/4 and π/2, so π
    ''' against 5π, and the result is False.
    ''' </summary>
    Public Shared Function isOrario(pts As PointF()) As Boolean
        Dim somSens1 As Single = 0.0F
        Dim sommaSens2 As Single = 0.0F
        Dim l As Integer = pts.Length
        For i As Integer = 0 To pts.Length - 1
            Dim p As New PointF(pts(i).X, -pts(i).Y)
            Dim p2 As New PointF(pts((i + 1) Mod l).X, -pts((i + 1) Mod l).Y)
            Dim p3 As New PointF(pts((i + 2) Mod l).X, -pts((i + 2) Mod l).Y)
            Dim angleB As Single = (2.0F * Math.PI + Geometry.GetAngleFrom(p, p3, p2)) Mod (2.0F * Math.PI)

            somSens1 += angleB
            sommaSens2 += (2.0F * Math.PI - angleB)
        Next
        If somSens1 < sommaSens2 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Drops each point whose squared distance to the last kept point is at most 0.1, a distance of
    ''' about 0.316. Comparison starts from the array's last point, so a first point that repeats
    ''' the last one is dropped. Example: (0,0),(5,0),(5,0.2),(0,0) becomes (5,0),(0,0).
    ''' </summary>
    Public Shared Function TrimArray(pts As PointF()) As PointF()
        Dim npts As New List(Of PointF)()
        If pts.Length > 0 Then
            Dim lastpt As PointF = pts(pts.Length - 1)
            For j As Integer = 0 To pts.Length - 1
                If GetPointsDistancePow(lastpt, pts(j)) > 0.1 Then
                    npts.Add(pts(j))
                    lastpt = pts(j)
                End If
            Next
        End If

        Return npts.ToArray()
    End Function
End Class
