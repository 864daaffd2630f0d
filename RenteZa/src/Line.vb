' Models a 2D straight line as the coefficients of a·x + b·y + c = 0 and gives intersection,
' projection, parallel and perpendicular construction, distance, slope and angle on it. Two-point
' construction (New or FromPointF) fills the coefficients, and most builders route back through
' it. CreaParalleleDistanti and CreaParallelaDistante chain GetProjection, Angle and
' CreaParallela. GetY, GetX, m and Angle treat near-zero a or b as horizontal or vertical lines.
Option Strict On
Option Explicit On

Imports System.Drawing.Drawing2D

<System.Serializable()>
Public Structure Line
    ''' <summary>
    ''' The coefficients are not normalised: from points (x1,y1),(x2,y2) they are the raw
    ''' differences. Their scale depends on point spacing, which GetDistance cancels by dividing by
    ''' √(a²+b²).
    ''' </summary>
    Public a, b, c As Single

    Public Function Intersect(ByVal l As Line, ByRef p As System.Drawing.PointF) As Boolean
        ' Cramer's rule on both equations; a near-zero determinant means parallel or coincident
        ' lines and returns False with p untouched.
        Dim denom As Single = Me.a * l.b - b * l.a
        If Math.Abs(denom) < 0.0001 Then Return False
        p.X = -(Me.c * l.b - b * l.c) / denom
        p.Y = -(Me.a * l.c - Me.c * l.a) / denom
        p = RoundPoint(p)
        Return (True)
    End Function


    ''' <summary>
    ''' Rounds each coordinate to thousandths, e.g. 2.34567 → 2345.67 → 2346 → 2.346.
    ''' </summary>
    Private Function RoundPoint(p As System.Drawing.PointF) As System.Drawing.PointF
        'arrotondo alla terza cifra decimale per svicolare gli errori finali di valutazione
        p.X = CLng(Math.Round(p.X * 1000)) / 1000.0F
        p.Y = CLng(Math.Round(p.Y * 1000)) / 1000.0F
        Return p
    End Function


    ''' <summary>
    ''' Keeps the slope −a/b and solves the intercept through p, then rebuilds from points (0,q) and
    ''' (10,10m+q). For y=2x (a=−2,b=1) and p=(1,5): q=3, points (0,3),(10,23).
    ''' </summary>
    Public Function CreaParallela(p As System.Drawing.PointF) As Line
        Dim x, y As Single
        x = p.X
        y = p.Y

        ' b = 0 is a vertical line, whose slope is undefined, so the parallel is the vertical x =
        ' p.X.
        If b = 0 Then
            CreaParallela = New Line(x, 0, x, 10)
            Return CreaParallela
        End If
        Dim mAB As Single = -a / b
        Dim qABRI As Single = -(mAB * x) + y
        CreaParallela = New Line(0, qABRI, 10, CSng(10.0 * mAB + qABRI))
        Return CreaParallela
    End Function

    ''' <summary>
    ''' Same computation as CreaParallela but overwrites this instance. Because Line is a structure,
    ''' calling it on a copy leaves the original unchanged. It always returns True.
    ''' </summary>
    Public Function SpostaParallelamente(p As System.Drawing.PointF) As Boolean
        Dim x, y As Single
        x = p.X
        y = p.Y

        If b = 0 Then
            Me.FromPointF(x, 0, x, 10)
        Else

            Dim mAB As Single = -a / b
            Dim qABRI As Single = -(mAB * x) + y
            Me.FromPointF(0, qABRI, 10, CSng(10.0 * mAB + qABRI))

        End If
        Return True
    End Function

    ''' <summary>
    ''' The normal (b, −a) is perpendicular to (a, b). c is chosen so that b·p.X − a·p.Y + c = 0,
    ''' putting p on the new line.
    ''' </summary>
    Public Function SpostaPerpendicolare(p As System.Drawing.PointF) As Boolean
        Dim A1 As Single = b
        Dim B1 As Single = a
        a = A1
        b = -B1
        c = -A1 * p.X + B1 * p.Y
        Return True
    End Function

    ''' <summary>
    ''' Intersects the line with its perpendicular through p. Here denom equals −(a²+b²), so it is
    ''' zero only when a and b are both zero.
    ''' </summary>
    Public Function GetProjection(ByVal p As System.Drawing.PointF) As System.Drawing.PointF
        Dim ip As New System.Drawing.PointF
        Dim inters As Boolean = False

        Dim A1 As Single = b
        Dim B1 As Single = -a
        Dim C1 As Single = -b * p.X + a * p.Y

        Dim denom As Single = Me.a * B1 - b * A1
        If denom <> 0 Then
            ip.X = -(Me.c * B1 - b * C1) / denom
            ip.Y = -(Me.a * C1 - Me.c * A1) / denom
            inters = True
        End If

        If Not inters Then

            ' With a and b both zero this branch runs, and GetX returns its default p.X, so p
            ' itself comes back. Unlike Intersect, no rounding is applied.
            If Math.Abs(b) < 0.0000001 Then
                'Horizontale
                ip.Y = p.Y
                ip.X = GetX(p.Y, p.X)
            Else
                'Il punto proiettato deve essere sulla retta
                ip.X = p.X
                ip.Y = GetY(p.X, p.Y)

            End If

        End If

        Return ip

    End Function

    ''' <summary>
    ''' Restituisce l'ordinata sulla retta corrispondente alla ascissa passata
    ''' </summary>
    ''' <param name="x">ascissa</param>
    ''' <param name="defy">Valore da restituire nel caso la retta sia orizzontale</param>
    Public Function GetY(ByVal x As Single, Optional ByVal defy As Single = 0) As Single

        ' A near-zero b means the line is x = −c/a, where y is not determined by x, so defy is
        ' returned.
        If Math.Abs(b) < 0.0000001 Then Return defy

        Return (a * x + c) / (-b)

    End Function


    Public Function GetX(ByVal y As Single, Optional ByVal defx As Single = 0) As Single

        ' A near-zero a means the line is y = −c/b, where x is not determined by y, so defx is
        ' returned.
        If Math.Abs(a) < 0.0000001 Then Return defx

        Return (-b * y - c) / a

    End Function


    Public Function CreaParalleleDistanti(ByVal dist As Single, ByVal puntorif As System.Drawing.PointF) As Line()
        Dim Arnew(1) As Line

        Dim ang As Single = Angle
        'Proietto sulla retta originale il punto passato come riferimento
        puntorif = Me.GetProjection(puntorif)

        ' Angle + 3π/2 is the direction normal to the line. For a horizontal line (Angle 0) it
        ' points along −y, so with dist 2 and projection (5,0) the points are about (5,−2) and
        ' (5,2).
        ang = ang + CSng((Math.PI / 2) * 3)
        Dim pto As New System.Drawing.PointF()
        pto.X = CSng(puntorif.X + (dist * Math.Cos(ang)))
        pto.Y = CSng(puntorif.Y + (dist * Math.Sin(ang)))
        Arnew(0) = Me.CreaParallela(pto)

        pto.X = CSng(puntorif.X - (dist * Math.Cos(ang)))
        pto.Y = CSng(puntorif.Y - (dist * Math.Sin(ang)))
        Arnew(1) = Me.CreaParallela(pto)

        Return Arnew
    End Function

    ''' <summary>
    ''' Restituisce la retta parallela passante a distanza si dist e perpendicolare alla retta originale
    ''' </summary>
    Public Function CreaParallelaDistante(ByVal dist As Single, ByVal puntor As System.Drawing.PointF, ByVal piuVicinoAPuntor As Boolean) As Line
        Dim Arnew(1) As Line

        Dim ang As Single = Angle
        Dim puntorif As System.Drawing.PointF = Me.GetProjection(puntor)
        ang = ang + CSng((Math.PI / 2) * 3)
        Dim pto As New System.Drawing.PointF()
        pto.X = CSng(puntorif.X + (dist * Math.Cos(ang)))
        pto.Y = CSng(puntorif.Y + (dist * Math.Sin(ang)))
        Arnew(0) = Me.CreaParallela(pto)

        pto.X = CSng(puntorif.X - (dist * Math.Cos(ang)))
        pto.Y = CSng(puntorif.Y - (dist * Math.Sin(ang)))
        Arnew(1) = Me.CreaParallela(pto)
        ' Ties, e.g. when puntor lies on the original line, pick Arnew(0) for the nearer choice
        ' and Arnew(1) for the farther one.
        If piuVicinoAPuntor Then
            If Arnew(0).GetDistance(puntor) <= Arnew(1).GetDistance(puntor) Then
                CreaParallelaDistante = Arnew(0)
            Else
                CreaParallelaDistante = Arnew(1)
            End If
        Else
            If Arnew(0).GetDistance(puntor) > Arnew(1).GetDistance(puntor) Then
                CreaParallelaDistante = Arnew(0)
            Else
                CreaParallelaDistante = Arnew(1)
            End If
        End If
    End Function

    ''' <summary>
    ''' Distanza minima di un punto dalla Retta
    ''' </summary>
    Public Function GetDistance(ByVal p As System.Drawing.PointF) As Single
        If a = 0 And b = 0 Then
            GetDistance = 0
        Else
            ' For y=2x (a=−2,b=1,c=0) and (1,5): |−2+5|/√5 ≈ 1.342.
            GetDistance = CSng(Math.Abs(a * p.X + b * p.Y + c) / Math.Sqrt(Math.Pow(a, 2) + Math.Pow(b, 2)))
        End If
        Return GetDistance
    End Function

    Public Sub New(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        a = -(y2 - y1)
        b = x2 - x1
        c = CSng(-1.0 * y1 * x2 + x1 * y2)
    End Sub

    Public Sub FromPointF(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        a = -(y2 - y1)
        b = x2 - x1
        c = CSng(-1.0 * y1 * x2 + x1 * y2)

    End Sub

    Public Sub FromPointF(ByVal p1 As System.Drawing.PointF, ByVal p2 As System.Drawing.PointF)
        Me.FromPointF(p1.X, p1.Y, p2.X, p2.Y)
    End Sub

    Public Sub New(ByVal p1 As System.Drawing.PointF, ByVal p2 As System.Drawing.PointF)
        Me.New(p1.X, p1.Y, p2.X, p2.Y)
    End Sub

    Public Sub New(ByVal p As System.Drawing.PointF, ByVal angle As Single)
        ' The second point lies 100 units from p in direction angle, in radians.
        Me.New(p.X, p.Y, CSng(p.X + 100 * Math.Cos(angle)), CSng(p.Y + 100 * Math.Sin(angle)))
    End Sub

    Public ReadOnly Property q() As Single
        Get
            ' With b = 0, Single division gives an infinity or NaN instead of throwing.
            Return -c / b
        End Get
    End Property

    Public ReadOnly Property m() As Single
        Get
            ' The sign of the infinity follows −a/b as b approaches +0. NaN marks the empty line
            ' a=b=0.
            If b = 0 Then
                If a > 0 Then
                    Return Single.NegativeInfinity
                ElseIf a = 0 Then
                    Return Single.NaN
                Else
                    Return Single.PositiveInfinity
                End If
            Else
                Return -a / b
            End If

        End Get
    End Property

    ''' <summary>
    ''' Uses tan θ = (m1−m2)/(1+m1·m2) and shifts negative results by π into [0, π). With m1=1, m2=0
    ''' it gives π/4; with m1=0, m2=1 it gives 3π/4. The local a hides the field a. Two vertical
    ''' lines give 0.
    ''' </summary>
    Public Function AngleFrom(ByVal ln As Line) As Single
        Dim m1 As Single = Me.m
        Dim m2 As Single = ln.m
        Dim a As Single = 0
        If Single.IsInfinity(m1) OrElse Single.IsNaN(m1) Then
            If Not (Single.IsInfinity(m2)) AndAlso Not (Single.IsNaN(m2)) Then
                a = CSng(Math.PI / 2 - ln.Angle)
            End If
        ElseIf Single.IsInfinity(m2) OrElse Single.IsNaN(m2) Then
            a = CSng(Me.Angle - Math.PI / 2)
        Else
            If Math.Abs(m1 - m2) < 0.00001 Then
                a = 0
            ElseIf Math.Abs(m1 * m2 + 1) < 0.0000001 Then
                a = CSng(Math.PI / 2)
            Else
                a = CSng(Math.Atan((m1 - m2) / (1.0 + m1 * m2)))
            End If
        End If
        If a < 0 Then a = CSng(Math.PI + a)

        Return a
    End Function

    ''' <summary>
    ''' Angolo della retta in radianti compreso tra Pigreco e 0
    ''' </summary>
    Public ReadOnly Property Angle() As Single
        Get
            If Math.Abs(b) < 0.000001 Then
                Return CSng(Math.PI / 2)
            ElseIf Math.Abs(a) < 0.000001 Then
                Return 0
            Else
                ' atan of the slope lies in (−π/2, π/2). Anything at or beyond π after Normalize
                ' is reduced by π, so direction and opposite direction give the same angle.
                Dim rnow As Single = Geometry.Normalize(CSng(Math.Atan(-a / b)))
                If rnow >= Math.PI Then
                    Return CSng(rnow - Math.PI)
                Else
                    Return rnow
                End If
            End If
        End Get
    End Property



End Structure
