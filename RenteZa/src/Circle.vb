Imports Microsoft.VisualBasic
Imports System.Drawing

''' <summary>
''' Circle held by center and radius; a, b and c describe the same circle as x^2+y^2+ax+by+c=0.
''' </summary>
Public Structure Circle
    Private mCenter As PointF
    Private mRadius As Single
    Private mBounds As RectangleF


    ''' <summary>
    ''' For center (1,2) and radius 3: a = -2, b = -4, c = 1+4-9 = -4.
    ''' </summary>
    Public ReadOnly Property a() As Single
        Get
            Return -2 * mCenter.X
        End Get
    End Property

    Public ReadOnly Property b() As Single
        Get
            Return -2 * mCenter.Y
        End Get
    End Property

    Public ReadOnly Property c() As Single
        Get
            Return mCenter.X ^ 2 + mCenter.Y ^ 2 - mRadius ^ 2
        End Get
    End Property

    ''' <summary>
    ''' Gives the Y values where the vertical line x = value meets the circle, lower one first. For
    ''' the unit circle at the origin and value 0 the result is {-1, 1}.
    ''' </summary>
    Public Function GetY(ByVal value As Single) As Single()
        'Com'è noto per definire la circonferenza devo utilizzare una formualzione senza radici quidni una funzione x^2+y^2+ax+by+c=0
        ' da cui ricavo la funzione rispetto a y y^2+by+(x^2+ax+b)=0 in questo caso determino le due radici
        Dim d As Single
        'utilizzo una formuzla di basso contenuto simbolico come a,b,c,d
        'i valori da utilizzare per semplificare la soluzione
        'd= -(x^2+ax+c)
        'per determinare y.1 e y.2 utilizzare la seguente formula
        'y.1=(-b-sqrt(b^2-4d))/2
        'y.2=(-b+sqrt(b^2-4d))/2
        'affinchè le due radici siano esistenti il valore 
        'sotto radice d(b)=b^2-4d deve essere maggiore di zero
        'e in questo caso y.1<>y.2
        'se d(b) 0 allore le due radici vengono a coincidere
        'y.1=y.2=(-b)/2
        'se d(b)<0 la funzione è senza radici la circonferenza
        'non esiste
        Dim y1, y2 As Single
        d = -(value ^ 2 + a * value + c)
        Dim dz As Single = b ^ 2 + 4 * d
        If dz >= 0 Then
            y1 = (-Math.Sqrt(dz) - b) / 2
            y2 = (Math.Sqrt(dz) - b) / 2
            Return New Single() {RoundResult(y1), RoundResult(y2)}
        ElseIf -dz <= 2 / 10 ^ 4 Then
            'se la differenza non è maggiore di due diezmillesimi il 
            'valore può e deve essere considerato zero, ma per evitare
            'errori di rappresentazione devo utilizzare 0.0002 
            'come valore di differenza ed evito di cercare la radice
            'perchè non la determino in base alla nota funzione
            'in cui pur avendo d(b)<0 ho risultato di radici
            y1 = -b / 2
            y2 = -b / 2
            Return New Single() {RoundResult(y1), RoundResult(y2)}
        Else
            Return New Single(-1) {}
        End If
    End Function

    'La funzione ricerca i punti intermedi tra due punti
    'per comodità ottimizza la funzione invertendo x e y quindi 
    'determinando la y del punto di intersezione
    Public Function GetX(ByVal value As Single) As Single()
        ' Same as GetY with the axes swapped: X values where the horizontal line y = value meets
        ' the circle, lower one first, or an empty array when the discriminant is negative.
        Dim d As Single
        Dim x1, x2 As Single
        'utilizzo una formuzla di basso contenuto simbolico come a,b,c,d
        'i valori da utilizzare per semplificare la soluzione
        'd= -(y^2+by+c)
        'per determinare x.1 e x.2 utilizzare la seguente formula
        'x.1=(-a-sqrt(a^2-4d))/2
        'x.2=(-a+sqrt(a^2-4d))/2
        'affinchè le due radici siano esistenti il valore 
        'sotto radice d(a)=a^2-4d deve essere maggiore disopra
        'd(a)>0 allore le due radici possono esistere 
        'mentre se d(a)<0 allora non esiste come punto utile

        d = -(value ^ 2 + b * value + c)

        Dim dz As Single = a ^ 2 + 4 * d
        If (a ^ 2 + 4 * d) >= 0 Then
            x1 = (-Math.Sqrt(dz) - a) / 2
            x2 = (Math.Sqrt(dz) - a) / 2
            Return New Single() {RoundResult(x1), RoundResult(x2)}
        Else
            Return New Single(-1) {}
        End If
    End Function

    Private Function RoundPoint(ByVal p As PointF) As PointF
        If Not Single.IsInfinity(p.Y) And Not Single.IsNaN(p.Y) Then
            p.Y = CInt(p.Y * 100) / 100
        End If
        If Not Single.IsInfinity(p.X) And Not Single.IsNaN(p.X) Then
            p.X = CInt(p.X * 100) / 100
        End If
        Return p
    End Function

    Private Function RoundResult(ByVal value As Single) As Single
        Return value
    End Function

    ''' <summary>
    ''' Returns False and leaves p1 and p2 untouched when the line misses the circle; on a tangent
    ''' both receive the same point.
    ''' </summary>
    Public Function IntersectWith(ByVal ln As Line, ByRef p1 As PointF, ByRef p2 As PointF) As Boolean
        Return NativeIntersectWith(ln, p1, p2, 0)
    End Function

    Private Function NativeIntersectWith(ByVal ln As Line, ByRef p1 As PointF, ByRef p2 As PointF, ByVal level As Integer) As Boolean
        ' Find the points of intersection.
        Dim cx0 As Single = Me.mCenter.X
        Dim cy0 As Single = Me.mCenter.Y
        Dim radius As Single = Me.mRadius
        Dim rad_squared As Single = radius * radius
        Dim dx0 As Single
        Dim dy0 As Single
        Dim dx1 As Single
        Dim dy1 As Single
        ' Slopes above 1.7014118E+38 are handled like infinite ones, so a near-vertical line is
        ' sampled at Y = 0 and Y = 1000 through GetX instead of at X values.
        If Single.IsInfinity(ln.m) OrElse ln.m > 1.7014118E+38F Then
            ' Two sample points of the line, 1000 apart along the sampling axis, shifted so the
            ' circle center is the origin; the formulas below rely on that.
            dx0 = ln.GetX(0, 0) - cx0
            dy0 = 0 - cy0
            dx1 = ln.GetX(1000, 0) - cx0
            dy1 = 1000 - cy0
        Else
            dx0 = 0 - cx0
            dy0 = ln.GetY(0, 0) - cy0
            dx1 = 1000 - cx0
            dy1 = ln.GetY(1000, 0) - cy0
        End If
        ' Find the distance between the points.
        Dim dx As Single = dx1 - dx0
        Dim dy As Single = dy1 - dy0
        Dim dist_squared As Single = dx * dx + dy * dy
        ' See if there is an intersection.
        If dist_squared < 0.00001 Then
            Return False
        End If
        ' disc_squared is positive when the distance from the center to the line,
        ' |det|/sqrt(dist_squared), is less than the radius; values within 0.00001 of zero count
        ' as a tangent.
        Dim det As Single = dx0 * dy1 - dx1 * dy0
        Dim disc_squared As Single = rad_squared * dist_squared - det * det
        If disc_squared < -0.00001 Then
            ' No intersection.
            Return False
        ElseIf disc_squared > 0.00001 Then
            ' Two intersections.
            Dim signDy As Single
            ' Zero dy counts as positive so that on a horizontal line the two points still differ
            ' in X.
            If dy < 0 Then
                signDy = -1
            Else
                signDy = 1
            End If
            p1.X = (det * dy + signDy * dx * Math.Sqrt(disc_squared)) / dist_squared + cx0
            p1.Y = (-det * dx + Math.Abs(dy) * Math.Sqrt(disc_squared)) / dist_squared + cy0
            p2.X = (det * dy - signDy * dx * Math.Sqrt(disc_squared)) / dist_squared + cx0
            p2.Y = (-det * dx - Math.Abs(dy) * Math.Sqrt(disc_squared)) / dist_squared + cy0
            Return True
        Else
            ' One intersection.
            p1.X = det * dy / dist_squared + cx0
            p1.Y = -det * dx / dist_squared + cy0
            p2.X = p1.X
            p2.Y = p1.Y
            Return True
        End If
    End Function

    'Calcola l'intersezione tra due circonferenze e restituisce i punti
    'l'algoritmo di base è formato dai nodi a,b,c di seguito sono riportate le formulazioni 
    '
    'circonferenza c(m,r)
    '(x-a)^2+(y-b)^2=r^2
    'da cui si deduce la formaula simbolica utile per inserimento su casio con stack
    'x^2+a^2-2ax+y^2+b^2-2by-r^2=0
    'si isolano i valori noti per determinare le costamti di base a,b,c
    'x^2+y^2-2ax-2by+a^2+b^2-r^2
    'quindi si ottiene. Le costanti a,b,c e il centro della circonferenza per la circonferenza C1
    'da cui si determina che
    'a = -2x(x1)
    'b = -2y(y1)
    'c = x1^2+y1^2-r1^2
    'Tenendo presente che la circonferenza è definita da un una funzione f(x,y)
    'si deduce che effettuando la sottrazione tra la circonferenza C1 e C2 si ottiene
    'x1^2+y1^2+a1x+b1y+c1-x2^2-y2^2-a2x-b2y-c2=f(y)-g(y)
    'va notato s esiste un punto comune tra le due circonferenze allora f(y)-g(y)==0
    'quindi semplificando si dovrebbe ottenere
    'x1^2+y1^2+a1x+b1y-x2^2-y2^2=-c1+c2
    'x1^2+y1^2+(a1-a2)x+(b1-b2)y=(c2-c1)
    'ne deriva che per un'incognita il sitema può essere considerato determinanto e quindi risolvibile facilmente
    'Nel caso specifico la soluzione considera y (-b2)
    ' dividento per A il valore y che si ottiene dall'intersezioen deve essere definto x1 e y1 per C1 e x2 e y2 per c2
    ' e quindi
    'x1^2+(y-y1)^2+(a1-a2)x+(b1-b2)y=(c2-c1)/(b1-b2)
    'x1^2+y^2-y1^2-2y1y+(a1-a2)x+y=(c2-c1)/(b1-b2)
    'x1^2-y1^2+(a1-a2)x+(1-b1+b2)y=(c2-c1)/(b1-b2)
    'x1^2-y1^2+((a1-a2-2y1)x)/(1-b1+b2)=(c2-c1-(x1^2-y1^2))/(b1-b2)
    'che risulta equazione canonica di retta a quella conosciuta y=mx+q
    '
    'da cui si assume che
    'm = (a1-a2-2y1)/(1-b1+b2)
    'q = (c2-c1-(x1^2-y1^2))/(b1-b2)
    'semplificando si ottiene per b
    'd
    'b=-(x*m+q)
    Public Function IntersectWith(ByVal c2 As Circle, ByRef p1 As PointF, ByRef p2 As PointF) As Boolean
        ' On success p1 and p2 hold the intersection points, equal when the circles touch.
        ' Concentric circles always give False.
        Dim a1, b1, c1 As Single
        Dim a2, b2, c2i As Single
        a1 = Me.a
        b1 = Me.b
        c1 = Me.c
        a2 = c2.a
        b2 = c2.b
        c2i = c2.c
        ' The closed formula multiplies the root by Sign(a1 - a2), which is zero when both centers
        ' share X and would merge the two points. The circles are then mirrored across y = x,
        ' solved, and the results swapped back.
        If Math.Abs(Me.Center.X - c2.Center.X) < 0.0001 Then
            ' Also rejects concentric circles and centers farther apart vertically than the sum of
            ' the radii.
            If Math.Abs(Me.Center.Y - c2.Center.Y) > 0.0001 AndAlso Math.Abs(Me.Center.Y - c2.Center.Y) <= c2.Radius + Radius Then
                Dim c1t, c2t As Circle
                c1t = New Circle(New PointF(Me.Center.Y, Me.Center.X), Me.Radius)
                c2t = New Circle(New PointF(c2.Center.Y, c2.Center.X), c2.Radius)
                If c1t.IntersectWith(c2t, p1, p2) Then
                    Dim stmp As Single
                    stmp = p1.X
                    p1.X = p1.Y
                    p1.Y = stmp
                    stmp = p2.X
                    p2.X = p2.Y
                    p2.Y = stmp
                    Return True
                End If
            End If
        Else
            Dim mDen As Single
            ' Equals 8 times the squared center distance: centers (0,0) and (3,4) give 2*(36+64) =
            ' 200 = 8*25. It is zero only for concentric circles.
            mDen = 2 * (a1 ^ 2 - 2 * a1 * a2 + b1 ^ 2 - 2 * b1 * b2 + a2 ^ 2 + b2 ^ 2)
            ' The 0.0001 slack keeps externally tangent circles from being rejected by rounding.
            If Geometry.GetPointsDistance(c2.Center, Me.Center) <= (c2.Radius + Radius) + 0.0001 AndAlso Geometry.GetPointsDistance(c2.Center, Me.Center) >= Math.Abs(c2.Radius - Radius) - 0.0001 AndAlso Math.Abs(mDen) > 0.0001 Then
                Dim Valid As Boolean = True
                ' The same radicand appears in all four coordinates; a value below mSqrt's margin
                ' sets Valid to False.
                p1.X = ((b1 - b2) * mSqrt(Valid, (a1 ^ 2) * (b2 ^ 2 - 4 * c2i) + 2 * a1 * a2 * (2 * (c1 + c2i) - (b1 * b2)) + (b1 ^ 2) * (a2 ^ 2 - 4 * c2i) + 4 * b1 * b2 * (c1 + c2i) - 4 * (c1 ^ 2 + c1 * (a2 ^ 2 + b2 ^ 2 - 2 * c2i) + c2i ^ 2)) * Math.Sign(a1 - a2) + a1 * (b1 * b2 - 2 * c1 - b2 ^ 2 + 2 * c2i) - a2 * (b1 ^ 2 - b1 * b2 - 2 * (c1 - c2i))) / mDen
                p1.Y = -(mSqrt(Valid, (a1 ^ 2) * (b2 ^ 2 - 4 * c2i) + 2 * a1 * a2 * (2 * (c1 + c2i) - (b1 * b2)) + (b1 ^ 2) * (a2 ^ 2 - 4 * c2i) + 4 * b1 * b2 * (c1 + c2i) - 4 * (c1 ^ 2 + c1 * (a2 ^ 2 + b2 ^ 2 - 2 * c2i) + c2i ^ 2)) * Math.Abs(a1 - a2) + (a1 ^ 2) * b2 - a1 * a2 * (b1 + b2) + b1 * (2 * c1 + a2 ^ 2 - 2 * c2i) - 2 * b2 * (c1 - c2i)) / mDen

                p2.X = -((b1 - b2) * mSqrt(Valid, (a1 ^ 2) * (b2 ^ 2 - 4 * c2i) + 2 * a1 * a2 * (2 * (c1 + c2i) - (b1 * b2)) + (b1 ^ 2) * (a2 ^ 2 - 4 * c2i) + 4 * b1 * b2 * (c1 + c2i) - 4 * (c1 ^ 2 + c1 * (a2 ^ 2 + b2 ^ 2 - 2 * c2i) + c2i ^ 2)) * Math.Sign(a1 - a2) - a1 * (b1 * b2 - 2 * c1 - b2 ^ 2 + 2 * c2i) + a2 * (b1 ^ 2 - b1 * b2 - 2 * (c1 - c2i))) / mDen
                p2.Y = (mSqrt(Valid, (a1 ^ 2) * (b2 ^ 2 - 4 * c2i) + 2 * a1 * a2 * (2 * (c1 + c2i) - (b1 * b2)) + (b1 ^ 2) * (a2 ^ 2 - 4 * c2i) + 4 * b1 * b2 * (c1 + c2i) - 4 * (c1 ^ 2 + c1 * (a2 ^ 2 + b2 ^ 2 - 2 * c2i) + c2i ^ 2)) * Math.Abs(a1 - a2) - (a1 ^ 2) * b2 + a1 * a2 * (b1 + b2) - b1 * (2 * c1 + a2 ^ 2 - 2 * c2i) + 2 * b2 * (c1 - c2i)) / mDen
                Return Valid
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' The radicand is of fourth degree in the coordinates, so rounding can push it well below zero
    ''' for touching circles. Values above -10000 and up to 0 give a root of 0, making p1 and p2
    ''' coincide; values at or below -10000 clear chkRad.
    ''' </summary>
    Private Shared Function mSqrt(ByRef chkRad As Boolean, ByVal Value As Single) As Single
        If Value <= -10000 Then
            chkRad = False
        ElseIf Value <= 0 Then
            Return 0
        End If
        Return Math.Sqrt(Value)
    End Function

    ''' <summary>
    ''' Bounds is the axis-aligned square enclosing the circle.
    ''' </summary>
    Public Sub New(ByVal c As PointF, ByVal r As Single)
        mCenter = c
        mRadius = r
        mBounds = New RectangleF(c.X - r, c.Y - r, r * 2, r * 2)
    End Sub

    ''' <summary>
    ''' CalcCircle divides by both segment slopes, so the points are tried in each order until one
    ''' gives usable slopes. If none does, Radius is set to -1, Center stays at the origin and
    ''' Bounds stays empty.
    ''' </summary>
    Public Sub New(ByVal pt1 As PointF, ByVal pt2 As PointF, ByVal pt3 As PointF)
        If Not IsPerpendicular(pt1, pt2, pt3) Then
            CalcCircle(pt1, pt2, pt3)
        ElseIf Not IsPerpendicular(pt1, pt3, pt2) Then
            CalcCircle(pt1, pt3, pt2)
        ElseIf Not IsPerpendicular(pt2, pt1, pt3) Then
            CalcCircle(pt2, pt1, pt3)
        ElseIf Not IsPerpendicular(pt2, pt3, pt1) Then
            CalcCircle(pt2, pt3, pt1)
        ElseIf Not IsPerpendicular(pt3, pt2, pt1) Then
            CalcCircle(pt3, pt2, pt1)
        ElseIf Not IsPerpendicular(pt3, pt1, pt2) Then
            CalcCircle(pt3, pt1, pt2)
        Else
            'non esiste circonferenza impossibile passare per 3 punti
            'i punti sono allineati radice negativa
            mRadius = -1
        End If
    End Sub

    ''' <summary>
    ''' The center is where the perpendicular bisectors of pt1-pt2 and pt2-pt3 meet. For (0,0),
    ''' (1,1), (2,0): m12 = 1, m23 = -1, center (1,0), radius 1.
    ''' </summary>
    Private Function CalcCircle(ByVal pt1 As PointF, ByVal pt2 As PointF, ByVal pt3 As PointF) As Single
        Dim dlt12 As Single = pt2.Y - pt1.Y
        Dim dlt12x As Single = pt2.X - pt1.X

        Dim dlt23 As Single = pt3.Y - pt2.Y
        Dim dlt23x As Single = pt3.X - pt2.X

        ' pt1-pt2 vertical and pt2-pt3 horizontal: the right angle at pt2 makes pt1-pt3 a
        ' diameter, so the center is its midpoint. For (0,0), (0,2), (4,2) the center is (2,1) and
        ' the radius sqrt(5).
        If Math.Abs(dlt12x) <= 0.000000001 AndAlso Math.Abs(dlt23) <= 0.000000001 Then
            mCenter.X = 0.5 * (pt2.X + pt3.X)
            mCenter.Y = 0.5 * (pt1.Y + pt2.Y)
            mRadius = Math.Sqrt((mCenter.X - pt1.X) ^ 2 + (mCenter.Y - pt1.Y) ^ 2)
            mBounds = New RectangleF(mCenter.X - mRadius, mCenter.Y - mRadius, mRadius * 2, mRadius * 2)
            Return mRadius
        End If

        Dim m12 As Single = dlt12 / dlt12x
        Dim m23 As Single = dlt23 / dlt23x

        ' Equal slopes mean the points are collinear; the radius is then set to -1 and center and
        ' bounds are left as they were.
        If Math.Abs(m12 - m23) <= 0.000000001 Then
            mRadius = -1
            Return -1    'tutti i punti sono sulla stessa retta
        End If
        mCenter.X = (m12 * m23 * (pt1.Y - pt3.Y) + m23 * (pt1.X + pt2.X) - m12 * (pt2.X + pt3.X)) / (2 * (m23 - m12))
        ' Divides by m12, which IsPerpendicular keeps away from zero.
        mCenter.Y = -1 * (mCenter.X - (pt1.X + pt2.X) / 2) / m12 + (pt1.Y + pt2.Y) / 2
        mRadius = Math.Sqrt((mCenter.X - pt1.X) ^ 2 + (mCenter.Y - pt1.Y) ^ 2)
        mBounds = New RectangleF(mCenter.X - mRadius, mCenter.Y - mRadius, mRadius * 2, mRadius * 2)
        Return mRadius
    End Function

    ''' <summary>
    ''' True when this ordering would hand CalcCircle a zero or infinite slope. The
    ''' vertical-then-horizontal case returns False because CalcCircle handles it before computing
    ''' slopes.
    ''' </summary>
    Private Function IsPerpendicular(ByVal pt1 As PointF, ByVal pt2 As PointF, ByVal pt3 As PointF)
        Dim dlt12 As Single = pt2.Y - pt1.Y
        Dim dlt12x As Single = pt2.X - pt1.X

        Dim dlt23 As Single = pt3.Y - pt2.Y
        Dim dlt23x As Single = pt3.X - pt2.X
        If Math.Abs(dlt12x) <= 0.000000001 AndAlso Math.Abs(dlt23) <= 0.000000001 Then
            Return False
        End If
        If Math.Abs(dlt12) <= 0.0000001 OrElse Math.Abs(dlt23) <= 0.0000001 Then
            Return True
        End If
        If Math.Abs(dlt12x) <= 0.000000001 OrElse Math.Abs(dlt23x) <= 0.000000001 Then
            Return True
        End If
        Return False
    End Function

    Public ReadOnly Property Bounds() As RectangleF
        Get
            Return mBounds
        End Get
    End Property

    Public ReadOnly Property Center() As PointF
        Get
            Return mCenter
        End Get
    End Property

    Public ReadOnly Property Radius() As Single
        Get
            Return mRadius
        End Get
    End Property

End Structure
