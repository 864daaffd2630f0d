' An arc drawing element defined by three points that implements the document's element interface:
' hit testing, moving, setting single points, rotating, mirroring, serializing and per-point
' colours. The three points live in mPoint, and every operation reads or rewrites them in place.
' The centre and bounds are not stored; they are rebuilt each time from an Arc made of the three
' points. Contains reports the index of the nearest point, or -1 with SelType.All for the centre.
' Move and SetPoint act on the indices passed in their contexts and ignore any outside 0–2.
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.Text

Public Class dcArc
    Implements IdcElement

    ''' <summary>
    ''' The three points that define the arc; each entry carries its coordinates plus PointType,
    ''' BrColor and BrColorLabel. Several methods build an Arc from indices 0, 1 and 2, so exactly
    ''' three entries are needed, which Deserialize enforces.
    ''' </summary>
    Private mPoint(2) As dcPointF
    Private mLayer As dcLayer
    ''' <summary>
    ''' Both constructors leave this False, Deserialize sets it True, and Copy carries it over.
    ''' </summary>
    Private _IsAdded As Boolean
    Private _Locked As Boolean


    Public Property IsAdded() As Boolean Implements IdcElement.IsAdded
        Get
            Return _IsAdded
        End Get
        Set(ByVal value As Boolean)
            _IsAdded = value
        End Set
    End Property

    Public Property Locked() As Boolean Implements IdcElement.Locked
        Get
            Return _Locked
        End Get
        Set(ByVal value As Boolean)
            _Locked = value
        End Set
    End Property

    Private mHilight As SelectionContext


    Private mSelected As SelectionContext

    ''' <summary>
    ''' Every index reports as a snap point, because the index is never looked at.
    ''' </summary>
    Public Function isSnapPoint(ByVal index As Integer) As Boolean Implements IdcElement.isSnapPoint
        Return True
    End Function

    ''' <summary>
    ''' A fixed en-US culture, so coordinates are written with a dot as decimal separator whatever
    ''' the machine's culture.
    ''' </summary>
    Private Shared sEnUs As New CultureInfo("en-Us")

    ''' <summary>
    ''' Writes "A20" followed by the six coordinates in the order x0,y0,x1,y1,x2,y2, joined by sep
    ''' with no trailing separator. For example, sep "," and format "0.00" with points
    ''' (1,2),(3,4),(5,6) give "A20,1.00,2.00,3.00,4.00,5.00,6.00".
    ''' </summary>
    Public Function SerializeToString(ByVal sep As String, ByVal format As String) As String
        Dim mrv As New StringBuilder

        mrv.Append("A20")
        mrv.Append(sep)

        mrv.Append(Point(0).X.ToString(format, sEnUs))
        mrv.Append(sep)
        mrv.Append(Point(0).Y.ToString(format, sEnUs))
        mrv.Append(sep)

        mrv.Append(Point(1).X.ToString(format, sEnUs))
        mrv.Append(sep)
        mrv.Append(Point(1).Y.ToString(format, sEnUs))
        mrv.Append(sep)

        mrv.Append(Point(2).X.ToString(format, sEnUs))
        mrv.Append(sep)
        mrv.Append(Point(2).Y.ToString(format, sEnUs))

        Return mrv.ToString
    End Function

    ''' <summary>
    ''' Reads the keys written by Serialize. A missing PTS or a count other than three is logged and
    ''' returns False before any field changes, so the element keeps its previous points.
    ''' </summary>
    Public Function Deserialize(ByVal ser As dcSerializer) As Boolean Implements IdcElement.Deserialize
        Dim pts() As dcPointF = ser.readPoints("PTS")
        If pts Is Nothing OrElse pts.Length <> 3 Then
            ser.log(Me.GetType.Name, "PTS<>3")
            Return False
        End If
        mPoint = pts
        Me.IsAdded = True
        Me.Locked = ser.readBool("LCK", Me.Locked)
        Return True
    End Function

    Public Function Serialize(ByVal parent As dcSerializer) As dcSerializer Implements IdcElement.Serialize
        ' Creates a child serializer under parent and writes the PTS and LCK keys that Deserialize
        ' reads back. IsAdded is not written because Deserialize always sets it to True.
        Dim ser As dcSerializer = dcSerializer.create(parent)
        ser.write("PTS", mPoint)
        ser.write("LCK", Me.Locked)
        Return ser
    End Function

    Public Function SetLayer(ByVal lay As dcLayer) As Boolean Implements IdcElement.SetLayer
        mLayer = lay
        Return True
    End Function
    Public Sub New(ByVal p1 As PointF, ByVal p2 As PointF, ByVal p3 As PointF, ByVal lay As dcLayer)
        Me.IsAdded = False
        Me.Locked = False
        Me.mLayer = lay
        Me.mPoint(0).Point = p1
        Me.mPoint(1).Point = p2
        Me.mPoint(2).Point = p3
    End Sub

    ''' <summary>
    ''' Returns the stored point closest to p by squared distance; d = -1 marks that nothing has
    ''' been measured yet. On ties the earlier index wins, since only a strictly smaller distance
    ''' replaces the current one.
    ''' </summary>
    Public Function GetPointNear(ByVal p As PointF) As PointF Implements IdcElement.GetPointNear
        Dim d As Single = -1
        Dim dNew As Single
        Dim prv As PointF = p
        For i As Integer = 0 To mPoint.Length - 1
            dNew = Geometry.GetPointsDistancePow(Me.mPoint(i).Point, p)
            If d < 0 OrElse d > dNew Then
                d = dNew
                prv = Me.mPoint(i).Point
            End If
        Next
        Return prv
    End Function


    ''' <summary>
    ''' Accepts every position as it is, with no snapping and no change to the points.
    ''' </summary>
    Public Function SnapPointOnMove(ByVal chk As CheckContext, ByVal p As PointF) As Boolean Implements IdcElement.SnapPointOnMove
        Return True
    End Function

    Public ReadOnly Property PointType(ByVal index As Integer) As PointTypes Implements IdcElement.PointType
        Get
            Return mPoint(index).PointType
        End Get
    End Property

    ''' <summary>
    ''' Reflects the points across the line through p1 and p2: shift a point of the axis to the
    ''' origin, rotate the axis onto the x-axis, negate Y, rotate back and shift back. For example,
    ''' with axis y = 5, ang 0 and pNearAsse (0,5), the point (3,8) becomes (3,3), then (3,-3), then
    ''' (3,2).
    ''' </summary>
    Public Function Mirror(ByVal p1 As PointF, ByVal p2 As PointF) As Boolean Implements IdcElement.Mirror
        Dim v As PointF
        Dim ln As New Line(p1, p2)

        '####################################################################
        '### Determina il punto in cui l'asse di simmetria interseca l'asse
        '### delle ordinate o quello delle ascisse. La funzione 
        '### e' utilizzata per stabilire i parametri di traslazione della
        '### trasformazione e per determinare gli assi di simmentria a
        '### cui va associato il risultato della mirror.
        '####################################################################

        Dim pAssi As PointF
        Dim pNearAsse As New PointF()

        ' The shift point is where the axis crosses the x-axis, kept as (x,0), or failing that the
        ' y-axis, kept as (0,y). If neither intersection succeeds, pNearAsse stays at (0,0).
        If ln.Intersect(New Line(0, 0, 100, 0), pAssi) Then
            'calcola l'intersezione con l'asse delle ascisse (0,y)=0
            pNearAsse.X = pAssi.X

        ElseIf ln.Intersect(New Line(0, 0, 0, 100), pAssi) Then
            'calcola l'intersezione con l'asse delle ascisse (x,0)=0
            pNearAsse.Y = pAssi.Y

        End If
        '====================================================================
        '=== Non potendo calcolare l'intersezione con retta considerata
        '=== verticale 1.7014118E+38 E 1.7014118E+38 infinito lo
        '=== sostituisco con il valore 0. In questo modo nell'ambito
        '=== della funzione di trasformazione non si verificano errori
        '=== di OverFlow.
        '====================================================================
        If pNearAsse.X > 100000000 Then pNearAsse.X = 0
        If pNearAsse.Y > 100000000 Then pNearAsse.Y = 0

        'Crea le matrici di rotazione che allineano l'asse di simmetria
        'all'asse delle ascisse e lo riportano nella posizione originale.
        Dim m As New Drawing2D.Matrix()

        'Calculate angle asse di simmentria del segmento
        Dim ang As Single = Geometry.GetAngleOfSegment(p1, p2)
        ' GetAngleOfSegment's angle is converted from radians to degrees because Matrix.Rotate
        ' takes degrees; m1 applies the opposite angle to undo m.
        m.Rotate(-ang / Math.PI * 180)
        Dim m1 As New Drawing2D.Matrix
        m1.Rotate(ang / Math.PI * 180)
        '============================================================

        Dim pipc(0) As PointF
        ' The mirrored points go into mP in reverse order, so indices 0 and 2 swap while 1 stays
        ' in the middle. A reflection flips the arc's turning direction, and reversing the order
        ' keeps start, middle and end describing the reflected arc.
        Dim mP(mPoint.Length - 1) As dcPointF

        For i As Integer = 0 To mPoint.Length - 1
            'calcola indici
            v = mPoint(i).Point

            '×××××××× ADATTA IL PUNTO AL SISTEMA CENTRALE ×××××××××
            v.X -= pNearAsse.X
            v.Y -= pNearAsse.Y
            '---------------------------------------------------------------
            pipc(0) = v
            ' TransformPoints works on arrays, hence the one-element pipc buffer reused for every
            ' point.
            m.TransformPoints(pipc)
            '--- effettutua il mirroring 
            pipc(0).Y = -(pipc(0).Y)
            '--- si riporta al sistema originale
            m1.TransformPoints(pipc)
            v = pipc(0)

            '×××××××× RIPORTA IL PUNTO AL SISTEMA ORIGINALE ×××××××××
            v.X += pNearAsse.X
            v.Y += pNearAsse.Y

            mPoint(i).Point = v
            mP(mPoint.Length - 1 - i) = mPoint(i)
        Next
        ' The matrices wrap GDI+ resources, so both are disposed once the loop is done.
        m.Dispose()
        m1.Dispose()
        mPoint = mP
        Return True
    End Function

    ''' <summary>
    ''' The indices are ignored: the result is always the centre of the arc through the three
    ''' points, and hasCenter is always True.
    ''' </summary>
    Public Function GetCenter(ByVal index1 As Integer, ByVal index2 As Integer, ByRef hasCenter As Boolean) As System.Drawing.PointF Implements IdcElement.GetCenter
        Dim arc As New Arc(mPoint(0).Point, mPoint(1).Point, mPoint(2).Point)
        hasCenter = True
        Return arc.Center
    End Function

    ''' <summary>
    ''' Leaves mPoint at its default values; Copy uses it and then assigns each point.
    ''' </summary>
    Friend Sub New(ByVal lay As dcLayer)
        Me.IsAdded = False
        Me.Locked = False
        Me.mLayer = lay
    End Sub

    Public Function Copy(ByVal doc As dcDocument, ByVal lay As dcLayer) As IdcElement Implements IdcElement.Copy
        ' doc is not used; the new arc gets lay, and then each of the three entries, Locked and
        ' IsAdded are assigned one by one.
        Dim copyArc As New dcArc(lay)
        For i As Integer = 0 To mPoint.Length - 1
            copyArc.mPoint(i) = mPoint(i)
        Next
        copyArc.Locked = Me.Locked
        copyArc.IsAdded = Me.IsAdded
        Return copyArc
    End Function

    Public Overrides Function ToString() As String
        Return "Arco"
    End Function

    ''' <summary>
    ''' Hit test on the three points and the centre using squared distances, so no square root is
    ''' taken. cc.PowTollerance is (16/zoom)^2; for example, zoom 2 gives 64, so p must lie within 8
    ''' units. The closest of the four candidates wins.
    ''' </summary>
    Public Function Contains(ByVal p As PointF, ByVal cc As CheckContext) As ContainsResult Implements IdcElement.Contains
        Contains = New ContainsResult
        Contains.Index1 = -1
        Contains.Index2 = -1

        Contains.Result = False

        Dim d As Single

        'analizza se confina con i punti
        For i As Integer = 0 To Me.mPoint.Length - 1
            d = (p.X - mPoint(i).Point.X) ^ 2 + (p.Y - mPoint(i).Point.Y) ^ 2
            If d < cc.PowTollerance Then
                'il punto contenuto
                Contains.Result = True
                If Contains.Index1 < 0 Then
                    Contains.Index1 = i
                    Contains.Distance = d
                ElseIf Contains.Distance > d Then
                    'l'indice è proximm della precedente
                    Contains.Distance = d
                    Contains.Index1 = i
                End If
            End If
        Next

        'analizza il centro dell'arco
        Dim arc As New Arc(mPoint(0).Point, mPoint(1).Point, mPoint(2).Point)
        ' A centre hit that is the first hit, or closer than the best endpoint, sets Index1 to -1
        ' and SelType.All, selecting the whole arc rather than one point. A closer endpoint found
        ' earlier keeps its index.
        d = (p.X - arc.Center.X) ^ 2 + (p.Y - arc.Center.Y) ^ 2
        If d < cc.PowTollerance Then
            Contains.Result = True
            If Contains.Index1 < 0 Then
                Contains.Index1 = -1
                Contains.sType = ContainsResult.SelType.All
                Contains.Distance = d
            ElseIf Contains.Distance > d Then
                'l'indice è proximm della precedente
                Contains.Distance = d
                Contains.Index1 = -1
                Contains.sType = ContainsResult.SelType.All
            End If
        End If

    End Function

    Public ReadOnly Property Layer() As dcLayer Implements IdcElement.Layer
        Get
            Return Me.mLayer
        End Get
    End Property

    ''' <summary>
    ''' With isAll, all three points are shifted through mc.RoundPoint. Otherwise only Index1 and
    ''' Index2 inside 0–2 move, so the -1 from a centre hit moves nothing on that path. The method
    ''' always returns True.
    ''' </summary>
    Public Function Move(ByVal mc As MoveContext, ByVal offset As System.Drawing.PointF) As Boolean Implements IdcElement.Move
        With mc
            If mc.isAll Then
                'Se la selezione li coinvolge tutti sposta tutto
                For i As Integer = 0 To mPoint.Length - 1
                    mPoint(i).Point = .RoundPoint(mPoint(i).Point, offset)
                Next
            Else
                'Sposta i punti coinvolti
                If .Index1 >= 0 AndAlso .Index1 < mPoint.Length Then
                    mPoint(.Index1).Point = .RoundPoint(mPoint(.Index1).Point, offset)
                End If

                If .Index2 >= 0 AndAlso .Index2 < mPoint.Length Then
                    mPoint(.Index2).Point = .RoundPoint(mPoint(.Index2).Point, offset)
                End If
            End If
        End With
        Return True
    End Function

    Public ReadOnly Property Point(ByVal index As Integer) As System.Drawing.PointF Implements IdcElement.Point
        Get
            Return mPoint(index).Point
        End Get
    End Property

    Public ReadOnly Property PointsCount() As Integer Implements IdcElement.PointsCount
        Get
            Return Me.mPoint.Length
        End Get
    End Property

    Public Function Rotate(ByVal refpoint As System.Drawing.PointF, ByVal angle As Single) As Boolean Implements IdcElement.Rotate
        '### Crea una matrice di rotazione per ruotare le coordinate dell'arc.
        Dim m As New Drawing2D.Matrix()
        ' angle is in radians and is converted to degrees for RotateAt, which turns each point
        ' about refpoint.
        m.RotateAt(angle / Math.PI * 180, refpoint)

        'Applica la matrice di rotazione ad ogni punto dell'arco.
        Dim temp(0) As PointF
        For i As Integer = 0 To mPoint.Length - 1
            temp(0) = Me.mPoint(i).Point
            m.TransformPoints(temp)
            Me.mPoint(i).Point = temp(0)
        Next
        m.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Replaces one point with mc.RoundPoint(p). An index outside 0–2 changes nothing and returns
    ''' False.
    ''' </summary>
    Public Function SetPoint(ByVal mc As SetPointContext, ByVal p As System.Drawing.PointF) As Boolean Implements IdcElement.SetPoint
        If mc.Index >= 0 AndAlso mc.Index < mPoint.Length Then
            Me.mPoint(mc.Index).Point = mc.RoundPoint(p)
            Return True
        Else
            Return False
        End If
    End Function

    Public Property Hilight() As SelectionContext Implements IdcElement.Hilight
        Get
            Return Me.mHilight
        End Get
        Set(ByVal value As SelectionContext)
            Me.mHilight = value
        End Set
    End Property


    Public Property Selected() As SelectionContext Implements IdcElement.Selected
        Get
            Return mSelected
        End Get
        Set(ByVal value As SelectionContext)
            mSelected = value
        End Set
    End Property


    ''' <summary>
    ''' Colours are per point; index is not range-checked here, in BrColorLabel or in PointType, so
    ''' a value outside 0–2 raises IndexOutOfRangeException.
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
            Me.mPoint(index).BrColorLabel = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilt from an Arc on each call, so the bounds always follow the current points.
    ''' </summary>
    Public Function GetBounds() As RectangleF Implements IdcElement.GetBounds
        Dim arc As New Arc(mPoint(0).Point, mPoint(1).Point, mPoint(2).Point)
        Return arc.Bounds
    End Function
End Class
