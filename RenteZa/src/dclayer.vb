''' <summary>
''' Holds the list of drawing elements in one layer, together with its name, numeric ID and lock
''' flag. Serialize and Deserialize store the layer as keyed fields in a dcSerializer, with each
''' element kept in a nested serializer tagged by its class name. Deserialize uses that tag to
''' choose which element class to build. Copy, move and GetBounds act on every element in the list.
''' </summary>
Public Class dcLayer

    ''' <summary>
    ''' These reserved IDs are what the IsLayer functions compare against.
    ''' </summary>
    Public Const ID_BACK As Integer = 30
    Public Const ID_LAYERLINEEGUIDA As Integer = 1
    Public Const ID_LAYER0 As Integer = 10
    Public Const ID_LAYERQUOTE As Integer = 20
    Public Const ID_NEWLAYERS As Integer = 100

    Private mElements As New List(Of IdcElement)
    Public Property Locked As Boolean = False
    Public Sub New(name As String, id As Integer)
        Me.Name = name
        mId = id
    End Sub
    ''' <summary>
    ''' Leaves Name as Nothing and the ID as zero; Deserialize keeps those values when the stored
    ''' keys are absent.
    ''' </summary>
    Public Sub New(forser As Boolean)

    End Sub
    Private mId As Integer

    ''' <summary>
    ''' Writes the element count under NN and each element under ELE0, ELE1 and so on, which are the
    ''' keys Deserialize reads back.
    ''' </summary>
    Public Function Serialize(parent As dcSerializer) As dcSerializer
        Dim ser As dcSerializer
        ser = dcSerializer.create(parent)
        ser.write("LCK", Locked)
        ser.write("NN", mElements.Count)
        ser.write("ID", mId)
        ser.write("NAME", Me.Name)
        For i = 0 To mElements.Count - 1
            Dim sere As dcSerializer = mElements(i).Serialize(ser)
            ' The class name is added to the element's own serializer so Deserialize can choose
            ' the constructor.
            sere.write("TY", mElements(i).GetType.Name)
            ser.write("ELE" & i.ToString, sere)
        Next
        Return ser
    End Function

    ''' <summary>
    ''' Each read uses the current value as its default, so missing keys leave the layer unchanged.
    ''' Elements with an unknown type or a failed Deserialize are dropped, and later elements move
    ''' up to fill the gap. The result is True in every case.
    ''' </summary>
    Public Function Deserialize(ser As dcSerializer) As Boolean
        Locked = ser.readBool("LCK", Locked)
        mId = ser.readInt32("ID", mId)
        Me.Name = ser.readString("NAME", Me.Name)
        mElements.Clear()
        ' A missing NN key gives zero, which leaves the layer empty.
        For i = 0 To ser.readInt32("NN", 0) - 1
            Dim sere As dcSerializer = ser.readSer("ELE" & i.ToString)
            If sere IsNot Nothing Then
                Dim type As String = sere.readString("TY", String.Empty).Trim
                Dim e As IdcElement = Nothing
                ' Each case must match the GetType.Name written by Serialize; an element class
                ' with no case here is logged and skipped.
                Select Case type
                    Case GetType(dcAngularDimension).Name
                        e = New dcAngularDimension(Me)
                    Case GetType(dcArc).Name
                        e = New dcArc(Me)
                    Case GetType(dcBlock).Name
                        e = New dcBlock(Me)
                    Case GetType(dcCircle).Name
                        e = New dcCircle(Me)
                    Case GetType(dcFreeDimension).Name
                        e = New dcFreeDimension(Me)
                    Case GetType(dcGuidecircle).Name
                        e = New dcGuidecircle(Me)
                    Case GetType(dcGuideline).Name
                        e = New dcGuideline(Me)
                    Case GetType(dcHorVertDimention).Name
                        e = New dcHorVertDimention(Me)
                    Case GetType(dcLine).Name
                        e = New dcLine(Me)
                    Case GetType(dcLinearDimension).Name
                        e = New dcLinearDimension(Me)
                    Case GetType(dcPoint).Name
                        e = New dcPoint(Me)
                    Case GetType(dcPolyline).Name
                        e = New dcPolyline(Me)
                    Case GetType(dcReferenceDimension).Name
                        e = New dcReferenceDimension(Me)
                    Case GetType(dcImage).Name
                        e = New dcImage(Me)
                    Case GetType(dcNote).Name
                        e = New dcNote(Me)
                    Case Else
                        e = Nothing
                        ser.log(Me.GetType.Name, "Unknown element: " & type)
                End Select
                If e IsNot Nothing AndAlso e.Deserialize(sere) Then
                    mElements.Add(e)
                End If
            Else
                ser.log(Me.GetType.Name, "No serializer for i=" & i)
            End If
        Next
        Return True
    End Function

    Public ReadOnly Property Elements As List(Of IdcElement)
        Get
            Return mElements
        End Get
    End Property


    ''' <summary>
    ''' The copy keeps the same name and ID, and each element is copied with the new layer as its
    ''' owner.
    ''' </summary>
    Public Function Copy(doc As dcDocument) As dcLayer
        Dim l As New dcLayer(Me.Name, mId)
        l.Locked = Me.Locked
        For i = 0 To mElements.Count - 1
            l.Elements.Add(mElements(i).Copy(doc, l))
        Next
        Return l
    End Function

    Public Function move(diff As PointF) As Boolean
        Dim context As MoveContext
        context = New MoveContext
        ' SelType.All moves every element, whether or not it is selected.
        context.moveType = ContainsResult.SelType.All
        For i = 0 To mElements.Count - 1
            mElements(i).Move(context, diff)
        Next
        Return True
    End Function


    Public Sub setNewID(id As Integer)
        mId = id
    End Sub

    ''' <summary>
    ''' Returns the union of all element bounds, or an empty rectangle at the origin when the layer
    ''' has no elements. For example, bounds (0,0,2,2) and (1,-1,3,1) give p1 (0,-1) and p2 (4,2),
    ''' so the result is (0,-1,4,3).
    ''' </summary>
    Public Function GetBounds() As RectangleF
        Dim dret As RectangleF
        dret = New RectangleF
        If mElements.Count > 0 Then
            ' Starting from the first element's corner makes the Min and Max begin from a real
            ' element; the loop then reads element zero again, which changes nothing.
            Dim p1 = mElements(0).GetBounds.Location, p2 As PointF = p1
            For i = 0 To mElements.Count - 1
                Dim b = mElements(i).GetBounds
                p1.X = Math.Min(p1.X, b.Location.X)
                p1.Y = Math.Min(p1.Y, b.Location.Y)
                p2.X = Math.Max(p2.X, b.Location.X + b.Width)
                p2.Y = Math.Max(p2.Y, b.Location.Y + b.Height)
            Next
            dret.Location = p1
            dret.Width = p2.X - p1.X
            dret.Height = p2.Y - p1.Y
        End If
        Return dret
    End Function

    Public Property Name As String


    Public ReadOnly Property ID As Integer
        Get
            Return mId
        End Get
    End Property
    ''' <summary>
    ''' These checks follow the current ID, so setNewID can change which one is true.
    ''' </summary>
    Public Function IsLayerLineeGuida() As Boolean
        Return mId = ID_LAYERLINEEGUIDA
    End Function
    Public Function IsLayer0() As Boolean
        Return mId = ID_LAYER0
    End Function
    Public Function IsLayerQuote() As Boolean
        Return mId = ID_LAYERQUOTE
    End Function
    Public Function IsLayerBack() As Boolean
        Return mId = ID_BACK
    End Function

    ''' <summary>
    ''' Returns Name, so lists that show this layer display its name.
    ''' </summary>
    Public Overrides Function toString() As String
        Return Me.Name
    End Function
End Class
