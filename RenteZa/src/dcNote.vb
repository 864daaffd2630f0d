''' <summary>
''' Represents a note placed on a drawing layer: three points, a title, a text, a border style and
''' an optional picture read from a file. Points 0 and 1 form the base edge and point 2 sets the
''' height and side, and getPoly turns them into the four rectangle corners that Contains and
''' GetPointNear test against. A partial Move rebuilds point 2 from points 0 and 1, while Mirror and
''' Rotate transform all three in place. State round-trips either through dcSerializer keys or
''' through a ten-field separator string, and deserializing reloads the picture through openImage
''' from the stored file name.
''' </summary>
Public Class dcNote
    Implements IdcElement

    Enum BorderTypes
        None
        Solid
        DotDot
        Dash
    End Enum

    Private _IsAdded As Boolean = False
    Public Property IsAdded() As Boolean Implements IdcElement.IsAdded
        Get
            Return _IsAdded
        End Get
        Set(ByVal Value As Boolean)
            _IsAdded = Value
        End Set
    End Property
    Private _Locked As Boolean = False
    Public Property Locked() As Boolean Implements IdcElement.Locked
        Get
            Return _Locked
        End Get
        Set(ByVal Value As Boolean)
            _Locked = Value
        End Set
    End Property

    ''' <summary>
    ''' Three slots: points 0 and 1 are the base edge and point 2 gives the height; Deserialize
    ''' replaces the array only when exactly three points are read, and Mirror only with an array of
    ''' the same length.
    ''' </summary>
    Dim mPoint() As dcPointF = New dcPointF(2) {}
    Dim mLayer As dcLayer
    Private _Text As String = String.Empty
    <System.ComponentModel.Browsable(True)> _
    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value
        End Set
    End Property

    Private _Title As String = String.Empty
    <System.ComponentModel.Browsable(True)> _
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value
        End Set
    End Property

    ''' <summary>
    ''' Path as last passed to openImage, kept even when loading failed, so Serialize and
    ''' SerializeToString still write it.
    ''' </summary>
    Dim mFilename As String = String.Empty
    Private _Image As Bitmap = Nothing
    Public Property Image() As Bitmap
        Get
            Return _Image
        End Get
        Set(ByVal Value As Bitmap)
            _Image = Value
        End Set
    End Property

    Private _Border As BorderTypes = 0
    <System.ComponentModel.Browsable(True)> _
    Public Property Border() As BorderTypes
        Get
            Return _Border
        End Get
        Set(ByVal Value As BorderTypes)
            _Border = Value
        End Set
    End Property


    ''' <summary>
    ''' Every point is offered as a snap point, whatever the index.
    ''' </summary>
    Public Function isSnapPoint(ByVal index As Integer) As Boolean Implements IdcElement.isSnapPoint
        Return True
    End Function

    ''' <summary>
    ''' Points are stored before openImage runs, and its result is ignored, so a bad picture never
    ''' stops construction; image must not be Nothing, since openImage reads its Length first.
    ''' </summary>
    Sub New(ByVal p1 As PointF, ByVal p2 As PointF, ByVal ph As PointF, ByVal image As String, ByVal title As String, ByVal Text As String, ByVal borderType As BorderTypes, ByVal lay As dcLayer)
        MyBase.New()
        mLayer = lay
        mPoint(0).Point = p1
        mPoint(1).Point = p2
        mPoint(2).Point = ph
        openImage(image)
        Me.Title = title
        Me.Border = borderType
        Me.Text = Text
    End Sub

    ''' <summary>
    ''' Returns True when the name is empty or the picture decodes; an undecodable file leaves Image
    ''' as Nothing and a file that cannot be opened gets a drawn placeholder, both returning False.
    ''' </summary>
    Public Function openImage(ByVal filename As String) As Boolean
        If filename.Length = 0 Then
            mFilename = String.Empty
            Try
                ' Errors from Dispose are swallowed so that clearing the picture still returns
                ' True.
                If Image IsNot Nothing Then Image.Dispose()
            Catch ex As Exception
            End Try
            Image = Nothing
            Return True
        End If
        Try
            ' The name is stored before any attempt to open, so it survives a failed load.
            mFilename = filename
            'Apro nel modo veloce non lock del file
            Dim lettura As System.IO.BufferedStream
            ' The previous picture is disposed before the new file is opened; if opening then
            ' throws, the Catch below assigns the placeholder.
            If Image IsNot Nothing Then Image.Dispose()
            lettura = New System.IO.BufferedStream(New System.IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read))
            Try
                'Solo dopo posso caricare l'immagine
                Try
                    ' Copied, so the picture no longer needs the stream closed below.
                    Using img As System.Drawing.Image = System.Drawing.Bitmap.FromStream(lettura)
                        Image = New Bitmap(img)
                    End Using
                Catch ex As Exception
                    Image = Nothing
                    ' A Return inside the Try still runs the Finally, so the stream is closed on a
                    ' decode failure too.
                    Return False
                End Try
            Finally
                lettura.Close()
            End Try
            Return True
        Catch ex As Exception
            ' Reached when opening the file throws: a 1000 by 1000 white bitmap with a red
            ' diagonal and frame, and the file name written in the top-left corner, is shown
            ' instead of the picture.
            Image = New Bitmap(1000, 1000)
            Using g As Graphics = Graphics.FromImage(Image)
                g.Clear(Color.White)
                g.DrawLine(Pens.Red, 0, 0, 1000, 1000)
                g.DrawRectangle(Pens.Red, 0, 0, 999, 999)
                Dim fnt As New Font("Arial", 10.0!)
                g.DrawString(filename, fnt, Brushes.Black, 2, 2)
                fnt.Dispose()
            End Using
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Rejects the record unless PTS holds exactly three points, logging under the class name;
    ''' every other read gets the note's current value as its default argument, and the picture is
    ''' reopened from IMG.
    ''' </summary>
    Public Function Deserialize(ByVal ser As dcSerializer) As Boolean Implements IdcElement.Deserialize
        Dim nm() As dcPointF = ser.readPoints("PTS")
        If nm Is Nothing OrElse nm.Length <> 3 Then
            ser.log(Me.GetType().Name, "PTS<>3")
            Return False
        End If
        mPoint = nm
        ' IsAdded is set True for every note that passes the point check.
        IsAdded = True
        Locked = ser.readBool("LCK", Locked)
        Text = ser.readString("TXT", Text)
        Title = ser.readString("TIT", Title)
        openImage(ser.readString("IMG", mFilename))
        ' BRD is read as an integer and cast back to BorderTypes; CType does not check the range,
        ' so an unknown number is kept as is.
        Border = CType(ser.readInt32("BRD", Border), BorderTypes)
        Return True
    End Function

    ''' <summary>
    ''' Writes one child serializer with the same keys Deserialize reads; IMG goes through
    ''' GeometryApi.getRelativePath with CurDir() as base, and FileStream resolves a relative path
    ''' against that same current directory when it is reopened.
    ''' </summary>
    Public Function Serialize(ByVal parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
        Dim ser As dcSerializer = dcSerializer.create(parent)
        ser.write("PTS", mPoint)
        ser.write("LCK", Locked)
        ser.write("TXT", Text)
        ser.write("TIT", Title)
        ser.write("IMG", GeometryApi.getRelativePath(mFilename, CurDir()))
        ser.write("BRD", CType(Border, Integer))
        Return ser
    End Function

    ''' <summary>
    ''' Produces ten fields: x and y of each of the three points with two decimals in en-US, then
    ''' file name, title, text and border number, each followed by sep except the last. Separator
    ''' characters are stripped from the strings so the count stays ten; with sep ";" points (1,2),
    ''' (3,4), (5,6), no picture, title T, text N and a Solid border give
    ''' 1.00;2.00;3.00;4.00;5.00;6.00;;T;N;1.
    ''' </summary>
    Public Function SerializeToString(ByVal sep As String) As String
        Dim p As PointF
        Dim sb As New System.Text.StringBuilder
        For i As Integer = 0 To mPoint.Length() - 1
            p = mPoint(i).Point
            sb.Append(p.X.ToString("0.00", sEnUs))
            sb.Append(sep)
            sb.Append(p.Y.ToString("0.00", sEnUs))
            sb.Append(sep)
        Next
        sb.Append(mFilename.Replace(sep, ""))
        sb.Append(sep)
        sb.Append(Title.Replace(sep, ""))
        sb.Append(sep)
        sb.Append(Text.Replace(sep, ""))
        sb.Append(sep)
        sb.Append(CType(Border, Integer))
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Reads the layout written by SerializeToString and returns Nothing when fewer than ten fields
    ''' appear; extra fields are ignored, and a number that fails to parse stays 0, since TryParse
    ''' sets its result to 0 on failure.
    ''' </summary>
    Public Shared Function DeserializeFromString(ByVal lay As dcLayer, ByVal str As String, ByVal sep As String) As dcNote
        Dim se() As String = str.Split(sep)
        If se.Length() >= 10 Then
            Dim p1 As PointF = New PointF()
            Dim p2 As PointF = New PointF()
            Dim ph As PointF = New PointF()
            Single.TryParse(se(0), System.Globalization.NumberStyles.Any, sEnUs, p1.X)
            Single.TryParse(se(1), System.Globalization.NumberStyles.Any, sEnUs, p1.Y)
            Single.TryParse(se(2), System.Globalization.NumberStyles.Any, sEnUs, p2.X)
            Single.TryParse(se(3), System.Globalization.NumberStyles.Any, sEnUs, p2.Y)
            Single.TryParse(se(4), System.Globalization.NumberStyles.Any, sEnUs, ph.X)
            Single.TryParse(se(5), System.Globalization.NumberStyles.Any, sEnUs, ph.Y)
            Dim borderType As Integer
            Integer.TryParse(se(9), borderType)
            ' Field 6 goes straight to the constructor, so the picture is loaded here and an
            ' unopenable file yields the placeholder.
            Return New dcNote(p1, p2, ph, se(6), se(7), se(8), borderType, lay)
        End If
        Return Nothing
    End Function

    Public Function SnapPointOnMove(ByVal chk As CheckContext, ByVal p As PointF) As Boolean Implements IdcElement.SnapPointOnMove
        Return True
    End Function

    Public Function SetLayer(ByVal lay As dcLayer) As Boolean Implements IdcElement.SetLayer
        mLayer = lay
        Return True
    End Function


    ''' <summary>
    ''' Searches the four getPoly corners, not the stored points, and returns the one with the
    ''' smallest GetPointsDistancePow to p; dis &lt; 0 lets the first corner seed the search, and
    ''' ties keep the earlier corner.
    ''' </summary>
    Function GetPointNear(ByVal p As System.Drawing.PointF) As System.Drawing.PointF Implements IdcElement.GetPointNear
        Dim dis As Single = -1
        Dim nd As Single
        Dim ret As PointF = p
        For Each pt As PointF In getPoly()
            nd = Geometry.GetPointsDistancePow(pt, p)
            If dis < 0 OrElse dis > nd Then
                dis = nd
                ret = pt
            End If
        Next
        Return ret
    End Function


    ''' <summary>
    ''' Mirror dell'oggetto attorno ad un asse parallelo agli assi X o Y
    ''' </summary>
    ''' <param name="p1"></param>
    ''' <param name="p2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Mirror(ByVal p1 As System.Drawing.PointF, ByVal p2 As System.Drawing.PointF) As Boolean Implements IdcElement.Mirror
        ' Reflects the note across the line through p1 and p2: each point is shifted by a pivot
        ' taken from where that line meets a reference axis, rotated by minus the segment angle,
        ' flipped in Y, rotated back and shifted again.
        Dim pi As PointF
        Dim line As New Line(p1, p2)
        Dim lineX As New Line(0, 0, 100, 0)
        Dim lineY As New Line(0, 0, 0, 100)
        Dim centro As PointF
        ' A crossing with the horizontal reference sets only the pivot's X, leaving Y at 0;
        ' otherwise a crossing with the vertical reference sets only Y, and with neither the pivot
        ' stays at the origin.
        If line.Intersect(lineX, pi) Then
            centro.X = pi.X
        ElseIf line.Intersect(lineY, pi) Then
            centro.Y = pi.Y
        End If
        If centro.X > 100000000 Then centro.X = 0
        If centro.Y > 100000000 Then centro.Y = 0
        Dim m1 As New Drawing2D.Matrix()
        Dim rad As Single = Geometry.GetAngleOfSegment(p1, p2)
        ' Matrix.Rotate takes degrees, so the radian angle is converted; m1 and m2 turn by minus
        ' and plus the segment angle, so the Y flip between them mirrors across the line's
        ' direction.
        m1.Rotate(-rad / Math.PI * 180)

        Dim m2 As New Drawing2D.Matrix()
        m2.Rotate(rad / Math.PI * 180)

        Dim p(0) As PointF
        Dim p1a(mPoint.Length() - 1) As dcPointF
        For i As Integer = 0 To mPoint.Length() - 1
            pi = mPoint(i).Point
            pi.X -= centro.X
            pi.Y -= centro.Y
            p(0) = pi
            m1.TransformPoints(p)   'trovo il nuovo punto trasformato
            ' For a horizontal line through y = 5, which meets only the vertical reference at
            ' (0,5), and a segment angle of 0, point (3,8) becomes (3,3), then (3,-3), and ends at
            ' (3,2).
            p(0).Y = -p(0).Y
            m2.TransformPoints(p)
            pi = p(0)
            pi.X += centro.X
            pi.Y += centro.Y
            mPoint(i).Point = pi
            ' The point order is kept, so each mirrored point keeps its role.
            p1a(i) = mPoint(i)
        Next
        m1.Dispose()
        m2.Dispose()
        mPoint = p1a
        Return True
    End Function

    ''' <summary>
    ''' Never reports a center: hasCenter is False and point 0 is returned whatever the indexes.
    ''' </summary>
    Function GetCenter(ByVal index1 As Integer, ByVal index2 As Integer, ByRef hasCenter As Boolean) As System.Drawing.PointF Implements IdcElement.GetCenter
        hasCenter = False
        Return mPoint(0).Point
    End Function

    ''' <summary>
    ''' Leaves the three points at their default values and loads no picture; Copy fills every field
    ''' afterwards.
    ''' </summary>
    Friend Sub New(ByVal lay As dcLayer)
        MyBase.New()
        mLayer = lay
    End Sub
    ''' <summary>
    ''' Values are copied field by field into a note on the given layer, and mFilename is copied
    ''' without reopening the file.
    ''' </summary>
    Public Function Copy(ByVal doc As dcDocument, ByVal lay As dcLayer) As IdcElement Implements IdcElement.Copy
        Dim o As New dcNote(lay)
        o.Text = Text
        For i As Integer = 0 To mPoint.Length() - 1
            o.mPoint(i) = mPoint(i)
        Next
        o.Title = Title
        o.Border = Border
        o.mFilename = mFilename
        ' The copy gets its own picture, as openImage disposes the one it replaces.
        If Image IsNot Nothing Then o.Image = New Bitmap(Image)
        o.Locked = Locked
        o.IsAdded = IsAdded
        Return o
    End Function

    Public Overrides Function ToString() As String
        Return "Nota"
    End Function

    ''' <summary>
    ''' A click within 1.1 times cc.PowTollerance of a stored point, measured as a squared distance,
    ''' picks the closest such point as Index1; the body rectangle from getPoly is tested only if no
    ''' point is that near.
    ''' </summary>
    Public Function Contains(ByVal p As System.Drawing.PointF, ByVal cc As CheckContext) As ContainsResult Implements IdcElement.Contains
        Dim ret As ContainsResult
        ret.Index1 = -1
        ret.Index2 = -1
        ret.Result = False
        Dim d As Single
        For i As Integer = 0 To mPoint.Length - 1
            d = (p.X - mPoint(i).Point.X) ^ 2 + (p.Y - mPoint(i).Point.Y) ^ 2
            If d < cc.PowTollerance * 1.1 Then
                ret.Result = True
                If ret.Index1 < 0 Then
                    ret.Index1 = i : ret.Distance = d
                ElseIf ret.Distance > d Then
                    ret.Distance = d : ret.Index1 = i
                End If
            End If
        Next
        If Not ret.Result Then
            Dim po() As PointF = getPoly()
            If Geometry.PolygonContainsPoint(po, p) Then
                Dim dis As Single = Geometry.GetPointsDistancePow(p, Geometry.GetCentroidPolygon(po))
                ret.sType = ContainsResult.SelType.All
                ret.Index1 = -1
                ret.Index2 = -1
                ' A body hit selects the whole note with no point index and reports the centroid
                ' distance doubled then squared: a GetPointsDistancePow of 3 gives (3*2)^2 = 36.
                ret.Distance = (dis * 2.0!) ^ 2.0!
                ret.Result = True
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Builds the rectangle in a local frame with point 0 at the origin and the base along X:
    ''' corners (0,0), (L,0), (L,h), (0,h), where L is the length of 0–1 and h the distance of point
    ''' 2 from that line, signed by the cross product so the rectangle lies on point 2's side. It is
    ''' then rotated by the segment angle, since -(2π - angle) equals it modulo 360 degrees, and
    ''' translated to point 0; with point 0 at (10,10), L = 30, angle 0 and h = 20 the corners are
    ''' (10,10), (40,10), (40,30), (10,30).
    ''' </summary>
    Public Function getPoly() As System.Drawing.PointF()
        Dim p1(3) As PointF
        Dim line As New Line(mPoint(0).Point, mPoint(1).Point)
        p1(1).X = Geometry.GetPointsDistance(mPoint(0).Point, mPoint(1).Point)
        p1(2).X = p1(1).X
        If Geometry.CrossProductLength(mPoint(0).Point, mPoint(1).Point, mPoint(2).Point) < 0 Then
            p1(2).Y = line.GetDistance(mPoint(2).Point)
            p1(3).Y = p1(2).Y
        Else
            p1(2).Y = -line.GetDistance(mPoint(2).Point)
            p1(3).Y = p1(2).Y
        End If
        Dim m1 As New Drawing2D.Matrix()
        m1.Translate(mPoint(0).Point.X, mPoint(0).Point.Y)
        Dim radianti As Single = Geometry.GetAngleOfSegment(mPoint(0).Point, mPoint(1).Point)
        m1.RotateAt(-(2.0! * Math.PI - radianti) / Math.PI * 180, New PointF())
        m1.TransformPoints(p1)
        m1.Dispose()
        Return p1
    End Function

    Public ReadOnly Property Layer() As dcLayer Implements IdcElement.Layer
        Get
            Return mLayer
        End Get
    End Property

    ''' <summary>
    ''' Index1 of 0, or a whole-selection move, shifts all three points by the offset, with mc.Round
    ''' cleared first when point 0 is grabbed.
    ''' </summary>
    Public Function Move(ByVal mc As MoveContext, ByVal offset As System.Drawing.PointF) As Boolean Implements IdcElement.Move

        If mc.isAll OrElse mc.Index1 = 0 Then 'nelle note index 0 sposta tutta la nota
            If mc.Index1 = 0 Then
                mc.Round = 0
            End If
            For i As Integer = 0 To mPoint.Length() - 1
                mPoint(i).Point = mc.RoundPoint(mPoint(i).Point, offset)
            Next
        Else
            'muovi solo determinati punti con le Q
            'attenzione che il punto 2 (0 based) è dipendente dal punto 0 e 1
            'con le Q non va preso in considerazione
            If mc.Index1 >= 0 AndAlso mc.Index1 < mPoint.Length() Then
                mPoint(mc.Index1).Point = mc.RoundPoint(mPoint(mc.Index1).Point, offset)
            End If
            If mc.Index2 >= 0 AndAlso mc.Index2 < mPoint.Length() Then
                mPoint(mc.Index2).Point = mc.RoundPoint(mPoint(mc.Index2).Point, offset)
            End If
            '---------------------------------------------------------------------------
            'Calcolo se il punto 2 e' sotto o sopra rispetto alla linea che unisci 0-1
            '---------------------------------------------------------------------------
            Dim p1(0) As PointF
            ' Point 2 is rebuilt at its current distance from the moved base, on the perpendicular
            ' through point 0 and on the same side, in the same local frame as getPoly, so the
            ' note stays rectangular after point 0 or 1 moves.
            Dim line As New Line(mPoint(0).Point, mPoint(1).Point)
            If Geometry.CrossProductLength(mPoint(0).Point, mPoint(1).Point, mPoint(2).Point) < 0 Then
                p1(0).Y = line.GetDistance(mPoint(2).Point)
            Else
                p1(0).Y = -line.GetDistance(mPoint(2).Point)
            End If

            'ruoto il punto 2 rispetto alla linea che unisce 0 e 1
            Dim m1 As New Drawing2D.Matrix()
            m1.Translate(mPoint(0).Point.X, mPoint(0).Point.Y)
            Dim radianti As Single = Geometry.GetAngleOfSegment(mPoint(0).Point, mPoint(1).Point)
            m1.RotateAt(-(2.0! * Math.PI - radianti) / Math.PI * 180, New PointF())
            m1.TransformPoints(p1)
            m1.Dispose()
            mPoint(2).Point = p1(0)
        End If
        Return True
    End Function

    Public ReadOnly Property Point(ByVal index As Integer) As System.Drawing.PointF Implements IdcElement.Point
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
    ''' angle is in radians and is converted to degrees for RotateAt; all three points turn about
    ''' refpoint, so the shape is kept.
    ''' </summary>
    Public Function Rotate(ByVal refpoint As System.Drawing.PointF, ByVal angle As Single) As Boolean Implements IdcElement.Rotate
        Dim m1 As New Drawing2D.Matrix()
        m1.RotateAt(angle / Math.PI * 180, refpoint)
        Dim p1(0) As PointF
        For i As Integer = 0 To mPoint.Length() - 1
            p1(0) = mPoint(i).Point
            m1.TransformPoints(p1)   'trovo il nuovo punto trasformato
            mPoint(i).Point = p1(0)
        Next
        m1.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' A non-negative index places that single point at the rounded position and returns True. A
    ''' negative index moves the note to p, keeping base length d1 and height d2 but laying point 1
    ''' along +X and point 2 along +Y from point 0, and returns False: with d1 = 10, d2 = 4 and p =
    ''' (2,3) the points become (2,3), (12,3), (2,7).
    ''' </summary>
    Public Function SetPoint(ByVal mc As SetPointContext, ByVal p As System.Drawing.PointF) As Boolean Implements IdcElement.SetPoint
        If mc.Index >= 0 AndAlso mc.Index <= mPoint.Length() Then
            mPoint(mc.Index).Point = mc.RoundPoint(p)
            Return True
        Else
            Dim d1 As Single = Geometry.GetPointsDistance(mPoint(0).Point, mPoint(1).Point)
            Dim line As New Line(mPoint(0).Point, mPoint(1).Point)
            Dim d2 As Single = line.GetDistance(mPoint(2).Point)
            mPoint(0).Point = mc.RoundPoint(p)
            mPoint(1).Point = mPoint(0).Point
            mPoint(2).Point = mPoint(0).Point
            mPoint(1).Point.X += d1
            mPoint(2).Point.Y += d2
            Return False
        End If
    End Function

    Private mHilight As SelectionContext
    Public Property Hilight() As SelectionContext Implements IdcElement.Hilight
        Get
            Return mHilight
        End Get
        Set(ByVal Value As SelectionContext)
            mHilight = Value
        End Set
    End Property
    Private mSelected As SelectionContext
    Public Property Selected() As SelectionContext Implements IdcElement.Selected
        Get
            Return mSelected
        End Get
        Set(ByVal Value As SelectionContext)
            mSelected = Value
        End Set
    End Property

    ''' <summary>
    ''' Colors are held per point in the dcPointF entry, so index must lie between 0 and 2.
    ''' </summary>
    Public Property BrColor(ByVal index As Integer) As System.Drawing.Color Implements IdcElement.BrColor
        Get
            Return mPoint(index).BrColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mPoint(index).BrColor = Value
        End Set
    End Property

    Public Property BrColorLabel(ByVal index As Integer) As String Implements IdcElement.BrColorLabel
        Get
            Return mPoint(index).BrColorLabel
        End Get
        Set(ByVal Value As String)
            mPoint(index).BrColorLabel = Value
        End Set
    End Property

    ''' <summary>
    ''' Fixed en-US culture so coordinates are written and read with '.' as the decimal separator
    ''' whatever the user's locale; shared by SerializeToString and DeserializeFromString.
    ''' </summary>
    Private Shared sEnUs As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("en-Us")

    ''' <summary>
    ''' Box spanning the three stored points, not the getPoly corners; the Length check returns an
    ''' empty rectangle at the origin for an array with no points.
    ''' </summary>
    Public Function GetBounds() As System.Drawing.RectangleF Implements IdcElement.GetBounds
        Dim ret As New System.Drawing.RectangleF()
        If mPoint.Length > 0 Then
            Dim p1 As Drawing.PointF, p2 As Drawing.PointF
            p1.X = mPoint(0).Point.X
            p1.Y = mPoint(0).Point.Y
            p2.X = mPoint(0).Point.X
            p2.Y = mPoint(0).Point.Y
            For i As Integer = 1 To mPoint.Length - 1
                p1.X = Math.Min(mPoint(i).Point.X, p1.X)
                p1.Y = Math.Min(mPoint(i).Point.Y, p1.Y)
                p2.X = Math.Max(mPoint(i).Point.X, p2.X)
                p2.Y = Math.Max(mPoint(i).Point.Y, p2.Y)
            Next
            ret.Location = p1
            ret.Width = p2.X - p1.X
            ret.Height = p2.Y - p1.Y
        End If
        Return ret
    End Function
    Public ReadOnly Property PointType(ByVal index As Integer) As PointTypes Implements IdcElement.PointType
        Get
            Return mPoint(index).PointType
        End Get
    End Property

End Class
