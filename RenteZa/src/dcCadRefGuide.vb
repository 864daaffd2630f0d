''' <summary>
''' Collects reference points and, for a probe point, finds the nearest one on each side along each
''' axis, within a distance band. Callers add points, call Analyze with the probe and a
''' CheckContext, then read the results per direction. Results are read through HasDistance, the
''' default Distance property, GetDistPoint or GetDistPoint2. Results sit in four slots indexed by
''' Directions and build up across Analyze calls until Reset clears the points and flags.
''' </summary>
Public Class dcCadRefGuide
    Private mPoints As New List(Of PointF)
    ''' <summary>
    ''' These values double as the indexes 0 to 3 into the three per-direction arrays below.
    ''' </summary>
    Public Enum Directions As Integer
        Up = 0 : Down = 1 : Left = 2 : Right = 3
    End Enum
    Private _HasPointX As Boolean = False
    Private _HasPointY As Boolean = False
    Public Property HasPointX() As Boolean
        Get
            Return _HasPointX
        End Get
        Set(ByVal value As Boolean)
            _HasPointX = value
        End Set
    End Property
    Public Property HasPointY() As Boolean
        Get
            Return _HasPointY
        End Get
        Set(ByVal value As Boolean)
            _HasPointY = value
        End Set
    End Property
    Private _Point As PointF
    Private _PointX As PointF
    Private _PointY As PointF
    Public Property Point() As PointF
        Get
            Return _Point
        End Get
        Set(ByVal value As PointF)
            _Point = value
        End Set
    End Property
    Public Property PointX() As PointF
        Get
            Return _PointX
        End Get
        Set(ByVal value As PointF)
            _PointX = value
        End Set
    End Property
    Public Property PointY() As PointF
        Get
            Return _PointY
        End Get
        Set(ByVal value As PointF)
            _PointY = value
        End Set
    End Property


    Public Sub add(ByVal p As PointF)
        mPoints.Add(p)
    End Sub
    ''' <summary>
    ''' These are parallel arrays indexed by Directions. They hold the winning reference point, its
    ''' signed offset from the probe, and whether the slot has been filled since the last Reset.
    ''' </summary>
    Private mPointdDistance(0 To 3) As PointF
    Private mDistance(0 To 3) As Single
    Private mHasDistance(0 To 3) As Boolean
    ''' <summary>
    ''' Each axis is tested on its own. An offset counts only if its square lies strictly between
    ''' PowRefDistance / 10 and PowRefDistance. With PowRefDistance 100, the offset size must be
    ''' above about 3.16 and below 10, and a zero offset never counts. Offsets are signed, pref
    ''' minus p.
    ''' </summary>
    Public Function CheckDistance(ByVal p As PointF, ByVal pref As PointF, ByVal chk As CheckContext) As Boolean
        Dim curD As Single = (pref.X - p.X), curDY As Single = (pref.Y - p.Y)
        If (curD ^ 2 < chk.PowRefDistance) AndAlso curD ^ 2 > chk.PowRefDistance / 10 Then
            ' A positive X offset fills Right and keeps the smallest positive value. A negative
            ' one fills Left and keeps the value closest to zero, so -4 replaces -7.
            If curD > 0 Then
                If Not mHasDistance(Directions.Right) Then
                    mDistance(Directions.Right) = curD
                    mHasDistance(Directions.Right) = True
                    mPointdDistance(Directions.Right) = pref
                ElseIf mDistance(Directions.Right) > curD Then
                    mDistance(Directions.Right) = curD
                    mPointdDistance(Directions.Right) = pref
                End If
            Else
                If Not mHasDistance(Directions.Left) Then
                    mDistance(Directions.Left) = curD
                    mHasDistance(Directions.Left) = True
                    mPointdDistance(Directions.Left) = pref
                ElseIf mDistance(Directions.Left) < curD Then
                    mDistance(Directions.Left) = curD
                    mPointdDistance(Directions.Left) = pref
                End If
            End If
        End If
        ' The same rule applies on Y: a positive offset goes to Up and a negative one to Down. The
        ' other axis is not checked here, so one reference point can fill both an X slot and a Y
        ' slot.
        If (curDY ^ 2 < chk.PowRefDistance) AndAlso curDY ^ 2 > chk.PowRefDistance / 10 Then
            If curDY > 0 Then
                If Not mHasDistance(Directions.Up) Then
                    mDistance(Directions.Up) = curDY
                    mHasDistance(Directions.Up) = True
                    mPointdDistance(Directions.Up) = pref
                ElseIf mDistance(Directions.Up) > curDY Then
                    mDistance(Directions.Up) = curDY
                    mPointdDistance(Directions.Up) = pref
                End If
            Else
                If Not mHasDistance(Directions.Down) Then
                    mDistance(Directions.Down) = curDY
                    mHasDistance(Directions.Down) = True
                    mPointdDistance(Directions.Down) = pref
                ElseIf mDistance(Directions.Down) < curDY Then
                    mDistance(Directions.Down) = curDY
                    mPointdDistance(Directions.Down) = pref
                End If
            End If
        End If
        ' The result is True whether or not any slot changed.
        Return True
    End Function

    Public Function GetDistPoint2(ByVal dr As Directions) As PointF
        Return mPointdDistance(dr)
    End Function

    ''' <summary>
    ''' Adds the stored signed offset to p along the direction's axis and keeps p's other
    ''' coordinate. For Right, with probe X 10 and offset 5, this gives X 15, which is the winning
    ''' point's X. No HasDistance check is made.
    ''' </summary>
    Public Function GetDistPoint(ByVal p As PointF, ByVal dr As Directions) As PointF
        Select Case dr
            Case Directions.Down, Directions.Up
                Return New PointF(p.X, p.Y + mDistance(dr))
            Case Else
                Return New PointF(p.X + mDistance(dr), p.Y)
        End Select
    End Function

    Public Function HasDistance(ByVal dr As Directions) As Boolean
        Return mHasDistance(dr)
    End Function

    Default Public Property Distance(ByVal dr As Directions) As Single
        Get
            Return mDistance(dr)
        End Get
        Set(ByVal Value As Single)
            mDistance(dr) = Value
        End Set
    End Property

    ''' <summary>
    ''' Earlier results are not cleared here, so each slot keeps the closest offset seen over all
    ''' Analyze calls since the last Reset.
    ''' </summary>
    Public Sub Analyze(ByVal p As PointF, ByVal chk As CheckContext)
        Me.Point = p
        For i As Integer = 0 To mPoints.Count - 1
            CheckDistance(p, mPoints(i), chk)
        Next
    End Sub

    ''' <summary>
    ''' Only the points and flags are cleared. The distance and point arrays keep their old values,
    ''' so HasDistance is what tells an empty slot apart.
    ''' </summary>
    Public Sub Reset()
        mPoints.Clear()
        For I As Integer = 0 To mHasDistance.Length - 1
            mHasDistance(I) = False
        Next
        HasPointX = False
        HasPointY = False
    End Sub
End Class
