''' <summary>
''' Represents either a circular arc or a straight segment: two points build a segment, and three
''' points (start, a point on the way, end) build an arc. The three-point constructor builds a
''' Circle and falls back to the segment form when its radius is out of range. Otherwise it takes
''' the start and end angles around the center, orders them by which way the three points turn, and
''' records that direction in ccw. The end points are then recomputed from center, radius and
''' angles. Bounds come from Geometry.GetArcoBounds, which receives the structure itself, so the
''' circle and angles must be set before that call.
''' </summary>
Public Structure Arc


    Private mCircle As Circle   '' Il cerchio
    Private mStartAngle As Single  '' Angolo iniziale
    Private mEndAngle As Single  '' Angolo finale
    Private mBounds As RectangleF   '' Rettangolo al bound
    Private mIsLine As Boolean
    Private mStartPoint As PointF
    Private mEndPoint As PointF

    ''' <summary>
    ''' Set only by the three-point arc constructor; a segment keeps the default False.
    ''' </summary>
    Public ccw As Boolean

    ''' <summary>
    ''' Keeps the current center and stored angles and rebuilds the circle, bounds and end points. A
    ''' value of zero or less changes nothing and returns False.
    ''' </summary>
    Public Function setRadius(ByVal value As Single) As Boolean
        If value > 0 Then
            ' Me.Center is read from the old circle before it is replaced, so the center carries
            ' over.
            mCircle = New Circle(Me.Center, value)
            mBounds = RenteZa.Geometry.GetArcoBounds(Me)

            Dim punto As New PointF(mCircle.Center.X, mCircle.Center.Y)
            punto.X += Math.Cos(mStartAngle) * Me.Radius
            punto.Y += Math.Sin(mStartAngle) * Me.Radius
            mStartPoint = punto

            punto = New PointF(mCircle.Center.X, mCircle.Center.Y)
            punto.X += Math.Cos(mEndAngle) * Me.Radius
            punto.Y += Math.Sin(mEndAngle) * Me.Radius
            mEndPoint = punto
            Return True
        End If
        Return False
    End Function

    Public ReadOnly Property IsLine() As Boolean
        Get
            Return mIsLine
        End Get
    End Property

    '' Il cerchio
    Public ReadOnly Property Circle() As Circle
        Get
            Return mCircle
        End Get
    End Property

    Public ReadOnly Property StartPoint() As PointF
        Get
            Return mStartPoint
        End Get
    End Property

    Public ReadOnly Property EndPoint() As PointF
        Get
            Return mEndPoint
        End Get
    End Property

    ''' <summary>
    ''' Segmento
    ''' </summary>
    Sub New(ByVal ps As PointF, ByVal pe As PointF)
        Me.mCircle = New Circle
        Me.mStartPoint = ps
        Me.mEndPoint = pe
        ' The reference point 100 units along +X from ps, with ps as the vertex, gives the
        ' segment's direction angle. Start and end angle hold the same value.
        Me.mStartAngle = Geometry.Normalize(RenteZa.Geometry.GetAngle(New PointF(ps.X + 100, ps.Y), ps, pe))
        Me.mEndAngle = Me.mStartAngle
        Me.mIsLine = True
        Dim p0 As New PointF
        Dim p1 As New PointF

        ' The box spans the min and max of both ends, so a horizontal segment gets zero height.
        p0.X = Math.Min(Me.mStartPoint.X, Me.mEndPoint.X)
        p0.Y = Math.Min(Me.mStartPoint.Y, Me.mEndPoint.Y)
        p1.X = Math.Max(Me.mStartPoint.X, Me.mEndPoint.X)
        p1.Y = Math.Max(Me.mStartPoint.Y, Me.mEndPoint.Y)

        Me.mBounds = New RectangleF(p0.X, p0.Y, p1.X - p0.X, p1.Y - p0.Y)
    End Sub

    ''' <summary>
    ''' Arco
    ''' </summary>
    Sub New(ByVal ps As PointF, ByVal pc As PointF, ByVal pe As PointF)
        Me.mCircle = New Circle(ps, pc, pe)

        ' A radius of zero or less, or above 1000000, is treated as a straight segment between ps
        ' and pe.
        If Me.mCircle.Radius <= 0 OrElse Me.mCircle.Radius > 1000000 Then
            '' Segmento
            Me.mStartPoint = ps
            Me.mEndPoint = pe
            Me.mStartAngle = Geometry.Normalize(RenteZa.Geometry.GetAngle(New PointF(ps.X + 100, ps.Y), ps, pe))
            Me.mEndAngle = Me.mStartAngle
            Me.mIsLine = True
            Dim p0 As New PointF
            Dim p1 As New PointF

            p0.X = Math.Min(Me.mStartPoint.X, Me.mEndPoint.X)
            p0.Y = Math.Min(Me.mStartPoint.Y, Me.mEndPoint.Y)
            p1.X = Math.Max(Me.mStartPoint.X, Me.mEndPoint.X)
            p1.Y = Math.Max(Me.mStartPoint.Y, Me.mEndPoint.Y)

            Me.mBounds = New RectangleF(p0.X, p0.Y, p1.X - p0.X, p1.Y - p0.Y)
        Else
            Dim c As PointF = Me.mCircle.Center
            '' Calcola gli angoli
            Dim a1 As Single = Geometry.Normalize(RenteZa.Geometry.GetAngle(New PointF(c.X + 100, c.Y), c, ps))
            Dim a2 As Single = Geometry.Normalize(RenteZa.Geometry.GetAngle(New PointF(c.X + 100, c.Y), c, pe))
            ' This is the z part of the cross product (pc-ps)×(pe-pc). For ps=(0,0), pc=(1,1),
            ' pe=(2,0) it is 1·(-1) - 1·1 = -2, so the angles are swapped and ccw is False.
            Dim vector1 As Single = (pc.X - ps.X) * (pe.Y - pc.Y) - (pc.Y - ps.Y) * (pe.X - pc.X)
            ' When the value is not positive, the arc is stored from pe's angle to ps's angle.
            ' Zero, where the points line up, takes this branch too.
            If vector1 <= 0 Then
                mStartAngle = a2
                mEndAngle = a1
                ccw = False
            Else
                mStartAngle = a1
                mEndAngle = a2
                ccw = True
            End If
            ' The end points are rebuilt from the angles so they lie on the circle. After a swap,
            ' StartPoint is the position of pe.
            Dim punto As New PointF(mCircle.Center.X, mCircle.Center.Y)
            punto.X += Math.Cos(mStartAngle) * Me.Radius
            punto.Y += Math.Sin(mStartAngle) * Me.Radius
            mStartPoint = punto

            punto = New PointF(mCircle.Center.X, mCircle.Center.Y)
            punto.X += Math.Cos(mEndAngle) * Me.Radius
            punto.Y += Math.Sin(mEndAngle) * Me.Radius
            mEndPoint = punto
            Me.mIsLine = False

            ' The angles, circle and end points are already set here, as GetArcoBounds reads this
            ' structure.
            mBounds = RenteZa.Geometry.GetArcoBounds(Me)
        End If
    End Sub

    '' Il rettangolo contenitore
    Public ReadOnly Property Bounds() As RectangleF
        Get
            Return mBounds
        End Get
    End Property

    '' Restituisce il raggio
    Public ReadOnly Property Radius() As Single
        Get
            Return mCircle.Radius
        End Get
    End Property

    '' Restituisce il centro
    Public ReadOnly Property Center() As PointF
        Get
            Return mCircle.Center
        End Get
    End Property

    '' Angolo iniziale e finale
    Public ReadOnly Property StartAngle() As Single
        Get
            Return mStartAngle
        End Get
    End Property
    Public ReadOnly Property EndAngle() As Single
        Get
            Return mEndAngle
        End Get
    End Property

End Structure
