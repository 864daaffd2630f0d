' Places a raster image on the drawing as a four-point element. Point 0 is the anchor, point 1
' ends the width edge, point 2 ends the height edge, and point 3 is a rotation handle ROT_DIST
' beyond point 1 in the same direction. The angle is read from points 0 and 3, and the scales are
' edge lengths divided by the bitmap's pixel size. The bitmap and its file name are Shared, so
' every instance measures against whichever image was loaded last. open, reinit and setValues
' rebuild points 1–3 from the anchor, and movePoint keeps all four consistent when one is dragged.
Imports System.Drawing.Drawing2D

Public Class dcImage
  Implements IdcElement
  ''' <summary>
  ''' Indexes are 0 anchor, 1 width end, 2 height end and 3 rotation handle; Deserialize accepts
  ''' only exactly four.
  ''' </summary>
  Private mPoint() As dcPointF = New dcPointF(3) {}
  Private mLayer As dcLayer
  Public Const FILTER As String = "All|*.tif;*.png;*.jpg;*.bmp;*.emf|tif|*.tif|png|*.png|jpg|*.jpg|bmp|*.bmp|emf|*.emf"
  ''' <summary>
  ''' Shared by every instance: loading an image for one element disposes and replaces the bitmap
  ''' that all others draw and scale against.
  ''' </summary>
  Private Shared sBitmap As Bitmap
  Private Shared sFilename As String = System.String.Empty
  Protected Shared sEnUs As New System.Globalization.CultureInfo("en-Us")

  ''' <summary>
  ''' Width edge length over bitmap width in pixels; for example, a 200-unit edge on a
  ''' 400-pixel-wide bitmap gives 0.5. Without a bitmap it reports 1.
  ''' </summary>
  Public ReadOnly Property scalax() As Single
    Get
      If Not sBitmap Is Nothing Then
        Return Geometry.GetPointsDistance(mPoint(0).Point, mPoint(1).Point) / sBitmap.Width
      Else
        Return 1.0
      End If
    End Get
  End Property
  Public ReadOnly Property scalay() As Single
    Get
      If Not sBitmap Is Nothing Then
        Return Geometry.GetPointsDistance(mPoint(0).Point, mPoint(2).Point) / sBitmap.Height
      Else
        Return 1.0
      End If
    End Get
  End Property
  ''' <summary>
  ''' Direction from anchor to rotation handle in radians; every caller multiplies by 180/π before
  ''' handing it to a Matrix.
  ''' </summary>
  Public ReadOnly Property angle() As Single
    Get
      Return Geometry.GetAngleOfSegment(mPoint(0).Point, mPoint(3).Point)
    End Get
  End Property
  Public Property IsAdded() As Boolean = False Implements IdcElement.IsAdded
  Public Property Locked() As Boolean = False Implements IdcElement.Locked
  Public Function isSnapPoint(ByVal index As Integer) As Boolean Implements IdcElement.isSnapPoint
    Return False
  End Function
  ''' <summary>
  ''' Leaves the element unchanged and logs unless exactly four points are stored. Otherwise it
  ''' marks the element added and reloads the shared bitmap from FILE, returning True even when that
  ''' load fails.
  ''' </summary>
  Public Function Deserialize(ByVal ser As dcSerializer) As Boolean Implements IdcElement.Deserialize
    Dim lpts() As dcPointF = ser.readPoints("PTS")
    If lpts Is Nothing OrElse lpts.Length <> 4 Then
      ser.log(Me.GetType.Name, "PTS<>4")
      Return False
    End If
    mPoint = lpts
    IsAdded = True
    Locked = ser.readBool("LCK", Locked)
    loadBitmap(ser.readString("FILE", String.Empty))
    Return True
  End Function

  Public Function Serialize(ByVal parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
    Dim res As dcSerializer = dcSerializer.create(parent)
    res.write("PTS", mPoint)
    res.write("LCK", Locked)
    ' The path is relative to the current directory, and loadBitmap opens it relative to whatever
    ' the current directory is at load time.
    res.write("FILE", GeometryApi.getRelativePath(sFilename, CurDir()))
    Return res
  End Function

  ''' <summary>
  ''' Replaces the shared bitmap. An empty or Nothing name leaves no bitmap and returns True. A file
  ''' that opens but cannot be decoded leaves no bitmap and returns False. A failure outside the
  ''' inner block, such as the file not opening, installs a 1000×1000 white placeholder with a red
  ''' diagonal, a red border and the file name, and returns False.
  ''' </summary>
  Private Shared Function loadBitmap(ByVal filename As String) As Boolean
    Try
      sFilename = filename
      If sBitmap IsNot Nothing Then sBitmap.Dispose()
      If sFilename Is Nothing Then sFilename = String.Empty
      sBitmap = Nothing
      If sFilename.Length > 0 Then
        Dim bs As New System.IO.BufferedStream(New System.IO.FileStream(filename, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read))
        Try
          ' Copying into a new Bitmap keeps the pixels once the decoded Image and the stream are
          ' closed, since a GDI+ image read from a stream needs that stream to stay open.
          Using img As System.Drawing.Image = System.Drawing.Image.FromStream(bs)
            sBitmap = New Bitmap(img)
          End Using
        Catch ex As Exception
          sBitmap = Nothing
          Return False
        Finally
          bs.Close()
        End Try
      End If
      Return True
    Catch ex As Exception
      sBitmap = New Bitmap(1000, 1000)
      Using g As Graphics = Graphics.FromImage(sBitmap)
        g.Clear(Color.White)
        g.DrawLine(Pens.Red, 0, 0, 1000, 1000)
        g.DrawRectangle(Pens.Red, 0, 0, 999, 999)
        Dim f As New System.Drawing.Font("Arial", 10.0F)
        g.DrawString(filename, f, Brushes.Black, 2.0F, 2.0F)
        f.Dispose()
      End Using
      Return False
    End Try
  End Function

  Private Const ROT_DIST As Single = 36.0F
  ''' <summary>
  ''' Only the anchor is set here. open then derives scale from the current edges, falling back to 1
  ''' when they have no length, so a fresh element takes the bitmap's pixel size.
  ''' </summary>
  Public Sub New(ByVal p1 As PointF, ByVal imgfilename As String, ByVal lay As dcLayer)
    mLayer = lay
    mPoint(0).Point = p1
    open(imgfilename)
  End Sub

  Public Function SetLayer(ByVal lay As dcLayer) As Boolean Implements IdcElement.SetLayer
    mLayer = lay
    Return True
  End Function

  Public Function SnapPointOnMove(ByVal chk As CheckContext, ByVal p As System.Drawing.PointF) As Boolean Implements IdcElement.SnapPointOnMove
    Return True
  End Function

  Public ReadOnly Property PointType(ByVal index As Integer) As PointTypes Implements IdcElement.PointType
    Get
      Return mPoint(index).PointType
    End Get
  End Property

  Public Function GetPointNear(ByVal p As PointF) As PointF Implements IdcElement.GetPointNear
    Return p
  End Function

  ''' <summary>
  ''' Reflects every point across the line p1–p2. It takes pext where that line crosses the X-axis
  ''' line, or else the Y-axis line, and shifts so pext is the origin. It then turns the mirror line
  ''' onto the X axis, negates Y, turns back and shifts back.
  ''' </summary>
  Public Function Mirror(ByVal p1 As PointF, ByVal p2 As PointF) As Boolean Implements IdcElement.Mirror
    Dim pint As PointF
    Dim ln1 As New Line(p1, p2)
    Dim lnX As New Line(0.0, 0.0, 100.0, 0.0)
    Dim lnY As New Line(0.0, 0.0, 0.0, 100.0)
    Dim pext As New PointF
    If ln1.Intersect(lnX, pint) Then
      pext.X = pint.X
    ElseIf ln1.Intersect(lnY, pint) Then
      pext.Y = pint.Y
    End If
    ' A nearly parallel crossing lands far away; a coordinate above 1e8 is reset to 0, which is
    ' also where an unset pext coordinate already sits.
    If pext.X > 100000000 Then pext.X = 0.0
    If pext.Y > 100000000 Then pext.Y = 0.0
    Dim rot As New Matrix
    Dim ang As Single = Geometry.GetAngleOfSegment(p1, p2)
    ' Matrix rotations take degrees. rot turns the mirror line onto the X axis and revrot undoes
    ' it.
    rot.Rotate(-ang / Math.PI * 180.0)
    Dim revrot As New Matrix
    revrot.Rotate(+ang / Math.PI * 180.0)
    Dim p As PointF
    Dim lstp(0) As PointF
    Dim lstd(mPoint.Length - 1) As dcPointF
    For i As Integer = 0 To mPoint.Length - 1
      p = mPoint(i).Point
      p.X -= pext.X
      p.Y -= pext.Y
      lstp(0) = p
      rot.TransformPoints(lstp)
      lstp(0).Y = -lstp(0).Y
      revrot.TransformPoints(lstp)
      p = lstp(0)
      p.X += pext.X
      p.Y += pext.Y
      mPoint(i).Point = p
      ' Stored in the same order, so each mirrored point keeps its role.
      lstd(i) = mPoint(i)
    Next
    rot.Dispose()
    revrot.Dispose()
    mPoint = lstd
    Return True
  End Function

  Public Function GetCenter(ByVal index1 As Integer, ByVal index2 As Integer, ByRef hasCenter As Boolean) As PointF Implements IdcElement.GetCenter
    hasCenter = False
    Return mPoint(0).Point
  End Function

  Friend Sub New(ByVal lay As dcLayer)
    mLayer = lay
  End Sub

  ''' <summary>
  ''' Copies flags and all four points into an instance on the given layer. The bitmap needs no copy
  ''' because it is shared.
  ''' </summary>
  Public Function Copy(ByVal doc As dcDocument, ByVal lay As dcLayer) As IdcElement Implements IdcElement.Copy
    Dim l As New dcImage(lay)
    l.Locked = Me.Locked
    l.IsAdded = Me.IsAdded
    l.mPoint(0) = mPoint(0)
    l.mPoint(1) = mPoint(1)
    l.mPoint(2) = mPoint(2)
    l.mPoint(3) = mPoint(3)
    Return l
  End Function

  Public Overrides Function ToString() As String
    Return "Imagine"
  End Function

  ''' <summary>
  ''' Scratch arrays for Matrix.TransformPoints, which works on arrays. Each use overwrites them, so
  ''' they carry nothing between calls.
  ''' </summary>
  Private mTempQ1() As PointF = {New PointF(0, 0)}
  Private mTempQ(3) As PointF
  Private mTempPts(2) As PointF

  ''' <summary>
  ''' Hit-tests in three stages. First it picks the nearest of the four points whose squared
  ''' distance is under PowTollerance. Next it probes a spot right of the anchor. Last it tests the
  ''' image quadrilateral, reporting SelType.All with the squared distance to its centroid.
  ''' </summary>
  Public Function Contains(ByVal p As PointF, ByVal cc As CheckContext) As ContainsResult Implements IdcElement.Contains
    Dim res As New ContainsResult
    res.Index1 = -1 : res.Index2 = -1 : res.Result = False
    Dim lpow As Single
    For i As Integer = 0 To mPoint.Length - 1
      lpow = (p.X - mPoint(i).Point.X) ^ 2 + (p.Y - mPoint(i).Point.Y) ^ 2
      If lpow < cc.PowTollerance Then
        res.Result = True
        If res.Index1 < 0 Then
          res.Index1 = i
          res.Distance = lpow
        Else
          If res.Distance > lpow Then
            res.Distance = lpow
            res.Index1 = i
          End If
        End If
      End If
    Next
    ' The probe sits 10 screen pixels right of the anchor, which is 10/Zoom in drawing units. A
    ' hit records index 0 and its distance but leaves Result False, so the quadrilateral test
    ' still runs.
    If (Not res.Result) AndAlso mPoint.Length > 0 Then
      lpow = (p.X - mPoint(0).Point.X - 10.0F / cc.Zoom) ^ 2 + (p.Y - mPoint(0).Point.Y) ^ 2
      If lpow < cc.PowTollerance Then
        res.Index1 = 0
        res.Distance = lpow
      End If
    End If
    If Not res.Result Then
      Dim pImg As PointF = Me.Point(0)
      Dim width As Single = Geometry.GetPointsDistance(pImg, Me.Point(1))
      Dim height As Single = Geometry.GetPointsDistance(pImg, Me.Point(2))
      mTempQ(0) = pImg
      mTempQ(1) = mPoint(1).Point
      mTempQ(2) = mPoint(0).Point
      Dim rot As New Matrix
      ' The far corner is not stored, so it is rebuilt as anchor plus (width, height) rotated
      ' about the anchor. With anchor (0,0), width 100, height 50 and angle 0, it is (100,50),
      ' giving the polygon order anchor, width end, corner, height end.
      mTempQ1(0).X = mTempQ(0).X + width
      mTempQ1(0).Y = mTempQ(0).Y + height
      rot.RotateAt(Me.angle * CSng(180.0 / Math.PI), pImg)
      rot.TransformPoints(mTempQ1)
      mTempQ(2) = mTempQ1(0)
      rot.Dispose()
      mTempQ(3) = mPoint(2).Point
      If Geometry.PolygonContainsPoint(mTempQ, p) Then
        res.sType = ContainsResult.SelType.All
        res.Distance = Geometry.GetPointsDistancePow(p, Geometry.GetCentroidPolygon(mTempQ))
        res.Result = True
      End If
    End If

    Return res
  End Function

  Public ReadOnly Property Layer() As dcLayer Implements IdcElement.Layer
    Get
      Return mLayer
    End Get
  End Property

  ''' <summary>
  ''' A whole-element move goes through point 0, whose case in movePoint drags the other three by
  ''' the same delta. Otherwise only the one or two indexed points move, and an out-of-range index
  ''' such as -1 is skipped.
  ''' </summary>
  Public Function Move(ByVal mc As MoveContext, ByVal offset As PointF) As Boolean Implements IdcElement.Move
    If mc.isAll Then
      movePoint(0, mc, offset, Me.angle)
    Else
      Dim ang As Single = Me.angle
      movePoint(mc.Index1, mc, offset, ang)
      movePoint(mc.Index2, mc, offset, ang)
    End If
    Return True
  End Function

  ''' <summary>
  ''' Moves one point by the rounded offset, then restores the shape. Dragging 0 translates all four
  ''' points. Dragging 1 or 2 projects the new spot onto the line from the anchor through the old
  ''' spot, so that edge only lengthens or shortens along its direction. Dragging 3 rotates the
  ''' image.
  ''' </summary>
  Private Sub movePoint(ByVal idx As Integer, ByVal mc As MoveContext, ByVal offset As PointF, ByVal angle As Single)
    If idx < 0 OrElse idx >= mPoint.Length Then Return
    Dim pP As PointF = Me.mPoint(idx).Point
    Dim pr As PointF = mc.RoundPoint(Me.mPoint(idx).Point, offset)
    Me.mPoint(idx).Point = pr
    Select Case idx
      Case 0
        Dim dx As Single = pr.X - pP.X
        Dim dy As Single = pr.Y - pP.Y
        mPoint(1).move(dx, dy)
        mPoint(2).move(dx, dy)
        mPoint(3).move(dx, dy)
      Case 1
        Dim pI As PointF = Me.Point(0)
        Dim ln As New Line(mPoint(0).Point, pP)
        mPoint(idx).Point = ln.GetProjection(pr)

        ' Keeps the handle ROT_DIST beyond the new width end. The angle still comes from the old
        ' handle, which lies on the same direction. With anchor (0,0), angle 0 and new width 80,
        ' the handle goes to (116,0).
        Dim width As Single = Geometry.GetPointsDistance(pI, Me.Point(1))
        Dim rot As New Matrix
        mTempQ1(0).X = pI.X + width + ROT_DIST
        mTempQ1(0).Y = pI.Y
        rot.RotateAt(Me.angle * CSng(180.0 / Math.PI), pI)
        rot.TransformPoints(mTempQ1)
        mPoint(3).Point = mTempQ1(0)

        rot.Dispose()

      Case 2
        ' The handle depends only on the width edge, so a height change leaves point 3 alone.
        Dim ln As New Line(mPoint(0).Point, pP)
        mPoint(idx).Point = ln.GetProjection(pr)
      Case 3
        ' Point 3 already holds the dragged position, so Me.angle gives the new direction. Width
        ' and height are measured from the unchanged edges, then points 1, 2 and 3 are rebuilt
        ' about the anchor, which also pulls the handle back to ROT_DIST past the width end. At
        ' 90° with width 100, height 50 and anchor (0,0), this gives (0,100), (-50,0) and (0,136).
        Dim pImg As PointF = Me.Point(0)
        Dim width As Single = Geometry.GetPointsDistance(pImg, Me.Point(1))
        Dim height As Single = Geometry.GetPointsDistance(pImg, Me.Point(2))
        Dim rot As New Matrix
        mTempPts(0).X = pImg.X + width
        mTempPts(1).Y = pImg.Y + height
        mTempPts(0).Y = pImg.Y
        mTempPts(1).X = pImg.X
        mTempPts(2).X = pImg.X + width + ROT_DIST
        mTempPts(2).Y = pImg.Y
        rot.RotateAt(Me.angle * CSng(180.0 / Math.PI), pImg)
        rot.TransformPoints(mTempPts)
        mPoint(1).Point = mTempPts(0)
        mPoint(2).Point = mTempPts(1)
        mPoint(3).Point = mTempPts(2)
        rot.Dispose()
    End Select
  End Sub

  Public ReadOnly Property Point(ByVal index As Integer) As PointF Implements IdcElement.Point
    Get
      Return mPoint(index).Point
    End Get
  End Property

  Public ReadOnly Property PointsCount() As Integer Implements IdcElement.PointsCount
    Get
      Return mPoint.Length
    End Get
  End Property

  ''' <summary>
  ''' Rotates about the anchor.
  ''' </summary>
  Public Function Rotate(ByVal angle As Single) As Boolean
    Return Rotate(mPoint(0).Point, angle)
  End Function

  ''' <summary>
  ''' Adds angle to the current rotation and rebuilds points 1–3 from the anchor using the given
  ''' absolute scales times the bitmap size. A 400×300 bitmap at scales 0.5 and 2 with total angle 0
  ''' puts them at anchor+(200,0), +(0,600) and +(236,0). A loaded bitmap is required.
  ''' </summary>
  Public Function setValues(ByVal scalax As Single, ByVal scalay As Single, ByVal angle As Single) As Boolean
    Dim ang As Single = Me.angle + angle
    Dim pImg As PointF = Me.mPoint(0).Point

    Dim rot As New Matrix
    rot.Rotate(ang * CSng(180.0 / Math.PI))
    mTempPts(0).X = sBitmap.Width * scalax
    mTempPts(0).Y = 0.0F
    mTempPts(1).X = 0.0F
    mTempPts(1).Y = sBitmap.Height * scalay
    mTempPts(2).X = sBitmap.Width * scalax + ROT_DIST
    mTempPts(2).Y = 0.0F
    rot.TransformPoints(mTempPts)
    rot.Dispose()
    mPoint(1).Point = New PointF(pImg.X + mTempPts(0).X, pImg.Y + mTempPts(0).Y)
    mPoint(2).Point = New PointF(pImg.X + mTempPts(1).X, pImg.Y + mTempPts(1).Y)
    mPoint(3).Point = New PointF(pImg.X + mTempPts(2).X, pImg.Y + mTempPts(2).Y)
    Return True
  End Function

  ''' <summary>
  ''' Rotates all four points about refpoint. The radian angle is converted to degrees for RotateAt.
  ''' </summary>
  Public Function Rotate(ByVal refpoint As PointF, ByVal angle As Single) As Boolean Implements IdcElement.Rotate
    Dim rot As New Matrix
    rot.RotateAt(angle / Math.PI * 180.0, refpoint)
    Dim lst(0) As PointF
    For j As Integer = 0 To mPoint.Length - 1
      lst(0) = mPoint(j).Point
      rot.TransformPoints(lst)
      mPoint(j).Point = lst(0)
    Next
    rot.Dispose()
    Return True
  End Function

  ''' <summary>
  ''' Turns an absolute target for one point into an offset from its current position and reuses
  ''' movePoint, so the same shape rules apply. A negative index returns False.
  ''' </summary>
  Public Function SetPoint(ByVal mc As SetPointContext, ByVal p As PointF) As Boolean Implements IdcElement.SetPoint
    Dim lp As PointF = mc.RoundPoint(p)
    If mc.Index >= 0 AndAlso mc.Index <= mPoint.Length Then
      Dim pP As PointF = Me.mPoint(mc.Index).Point
      Dim lOffs As New PointF(lp.X - pP.X, lp.Y - pP.Y)
      movePoint(mc.Index, New MoveContext(0, MoveContext.RaccordTypes.none), lOffs, Me.angle)
      Return True
    End If
    Return False
  End Function

  Public Property Hilight() As SelectionContext Implements IdcElement.Hilight
    Get
      Return mHilight
    End Get
    Set(ByVal value As SelectionContext)
      mHilight = value
    End Set
  End Property
  Private mHilight As SelectionContext
  Public Property Selected() As SelectionContext Implements IdcElement.Selected
    Get
      Return mSelected
    End Get
    Set(ByVal value As SelectionContext)
      mSelected = value
    End Set
  End Property
  Private mSelected As SelectionContext
  Public ReadOnly Property image() As System.Drawing.Image
    Get
      Return sBitmap
    End Get
  End Property

  ''' <summary>
  ''' Resets the element to the bitmap's pixel size with no rotation, keeping the anchor, and does
  ''' nothing without a bitmap. A 640×480 bitmap puts points 1, 2 and 3 at anchor+(640,0), +(0,480)
  ''' and +(676,0).
  ''' </summary>
  Public Sub reinit()
    Dim angle As Single = 0
    Dim scalax As Single = 1
    Dim scaley As Single = 1
    Dim pImg As PointF = Me.Point(0)
    If sBitmap Is Nothing Then Return
    mPoint(0).Point = pImg
    Dim rot As New Matrix
    rot.Rotate(angle * CSng(180.0 / Math.PI))
    mTempPts(0).X = sBitmap.Width * scalax
    mTempPts(0).Y = 0.0F
    mTempPts(1).X = 0.0F
    mTempPts(1).Y = sBitmap.Height * scaley
    mTempPts(2).X = sBitmap.Width * scalax + ROT_DIST
    mTempPts(2).Y = 0.0F
    rot.TransformPoints(mTempPts)
    rot.Dispose()
    mPoint(1).Point = New PointF(pImg.X + mTempPts(0).X, pImg.Y + mTempPts(0).Y)
    mPoint(2).Point = New PointF(pImg.X + mTempPts(1).X, pImg.Y + mTempPts(1).Y)
    mPoint(3).Point = New PointF(pImg.X + mTempPts(2).X, pImg.Y + mTempPts(2).Y)
  End Sub

  ''' <summary>
  ''' Reads angle and scales before loading, because loading replaces the shared bitmap the scales
  ''' are measured against. The new image is then laid out with the old rotation and scale, and
  ''' scales at or below 0.0001 fall back to 1. On failure the points stay as they were and False is
  ''' returned, while the shared bitmap may now be the placeholder or Nothing.
  ''' </summary>
  Public Function open(ByVal file As String) As Boolean
    Dim angle As Single = Me.angle
    Dim scalax As Single = Me.scalax
    Dim scaley As Single = Me.scalay
    If scalax <= 0.0001 Then scalax = 1.0
    If scaley <= 0.0001 Then scaley = 1.0
    Dim pImg As PointF = Me.Point(0)
    If loadBitmap(file) AndAlso sBitmap IsNot Nothing Then
      mPoint(0).Point = pImg
      Dim rot As New Matrix
      rot.Rotate(angle * CSng(180.0 / Math.PI))
      mTempPts(0).X = sBitmap.Width * scalax
      mTempPts(0).Y = 0.0F
      mTempPts(1).X = 0.0F
      mTempPts(1).Y = sBitmap.Height * scaley
      mTempPts(2).X = sBitmap.Width * scalax + ROT_DIST
      mTempPts(2).Y = 0.0F
      rot.TransformPoints(mTempPts)
      rot.Dispose()
      mPoint(1).Point = New PointF(pImg.X + mTempPts(0).X, pImg.Y + mTempPts(0).Y)
      mPoint(2).Point = New PointF(pImg.X + mTempPts(1).X, pImg.Y + mTempPts(1).Y)
      mPoint(3).Point = New PointF(pImg.X + mTempPts(2).X, pImg.Y + mTempPts(2).Y)
      Return True
    End If
    Return False
  End Function

  ''' <summary>
  ''' Color and label are kept per point, addressed by the same index as Point.
  ''' </summary>
  Public Property BrColor(ByVal index As Integer) As System.Drawing.Color Implements IdcElement.BrColor
    Get
      Return mPoint(index).BrColor
    End Get
    Set(ByVal value As System.Drawing.Color)
      mPoint(index).BrColor = value
    End Set
  End Property

  Public Property BrColorLabel(ByVal index As Integer) As String Implements IdcElement.BrColorLabel
    Get
      Return mPoint(index).BrColorLabel
    End Get
    Set(ByVal value As String)
      mPoint(index).BrColorLabel = value
    End Set
  End Property

  ''' <summary>
  ''' An axis-aligned box over all four points, so it also covers the rotation handle outside the
  ''' image.
  ''' </summary>
  Public Function GetBounds() As System.Drawing.RectangleF Implements IdcElement.GetBounds
    Dim rMin As System.Drawing.PointF = mPoint(0).Point
    Dim rMax As System.Drawing.PointF = mPoint(0).Point
    For i As Integer = 1 To mPoint.Length - 1
      Dim p As System.Drawing.PointF = mPoint(i).Point
      rMin.X = Math.Min(p.X, rMin.X)
      rMax.X = Math.Max(p.X, rMax.X)
      rMin.Y = Math.Min(p.Y, rMin.Y)
      rMax.Y = Math.Max(p.Y, rMax.Y)
    Next
    Return New System.Drawing.RectangleF(rMin.X, rMin.Y, rMax.X - rMin.X, rMax.Y - rMin.Y)
  End Function

End Class
