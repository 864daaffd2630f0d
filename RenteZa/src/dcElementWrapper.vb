' Exposes a drawing element to a property grid through a wrapper whose TypeConverter builds the
' listed properties. DcElementWrapperConverter.GetProperties inspects the wrapped IdcElement and
' adds at most one type-specific property: IsForo for dcPolyline, Script for dcPoint, or Text for
' dcReferenceDimension. It then adds a coordinate property and an edge-label property for every
' point. Each descriptor keeps its own reference to the element and reads or writes it directly,
' so the component argument the grid passes is never consulted. Coordinates travel as "x;y"
' strings in en-US culture, formatted by the grid step DcCmdEngine.sRoundGrid had when the
' descriptor was created.
Imports System.ComponentModel

''' <summary>
''' This attribute makes the grid ask DcElementWrapperConverter for properties instead of reflecting
''' over the wrapper's own members.
''' </summary>
<TypeConverter(GetType(DcElementWrapper.DcElementWrapperConverter))> _
Public Class DcElementWrapper

    Private mElement As IdcElement

    ''' <summary>
    ''' obj is stored as given; a Nothing element makes GetProperties throw when it reads
    ''' PointsCount.
    ''' </summary>
    Public Sub New(ByVal obj As IdcElement)
        mElement = obj
    End Sub

    Public ReadOnly Property Element() As IdcElement
        Get
            Return mElement
        End Get
    End Property

    ''' <summary>
    ''' Inherits ExpandableObjectConverter so the wrapper expands in the grid; only GetProperties is
    ''' overridden.
    ''' </summary>
    Public Class DcElementWrapperConverter
        Inherits ExpandableObjectConverter
        Public Overrides Function GetProperties(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal value As Object, ByVal attributes() As System.Attribute) As System.ComponentModel.PropertyDescriptorCollection
            Dim PropList As New List(Of PropertyDescriptor)
            ' value must be a DcElementWrapper, otherwise CType throws InvalidCastException.
            Dim Obj As IdcElement = CType(value, DcElementWrapper).Element

            ' The branches are exclusive, so at most one extra property in the "Vari" category is
            ' added, chosen by the first type that matches.
            If (TypeOf Obj Is dcPolyline) Then
                PropList.Add(New DcElementWrapperPropertyIsForoDescriptor(CType(Obj, dcPolyline), "Vari", "Foro"))
            ElseIf (TypeOf Obj Is dcPoint) Then
                PropList.Add(New DcElementWrapperPropertyScriptDescriptor(CType(Obj, dcPoint), "Vari", "Macro"))
            ElseIf (TypeOf Obj Is dcReferenceDimension) Then
                PropList.Add(New DcElementWrapperPropertyTextDescriptor(CType(Obj, dcReferenceDimension), "Vari", "Text"))
            End If
            ' Descriptors are created anew on each call, so the point count and the coordinate
            ' format follow the element and the grid step at that moment.
            For i As Integer = 0 To Obj.PointsCount - 1
                PropList.Add(New DcElementWrapperPropertyPointfDescriptor(Obj, i, "Coordinate", "Punto " + (i + 1).ToString))
                ' Second index of the edge label, wrapping to the first point: with four points, i
                ' = 0 gives 1 Mod 4 + 1 = 2 ("Lato 1 - 2") and i = 3 gives 4 Mod 4 + 1 = 1 ("Lato
                ' 4 - 1").
                Dim i1 As Integer = (i + 1) Mod Obj.PointsCount + 1
                PropList.Add(New DcElementWrapperPropertyLabelDescriptor(Obj, i, "Bordi", "Lato " + (i + 1).ToString + " - " + i1.ToString))

            Next

            ' False leaves the collection modifiable.
            Return New PropertyDescriptorCollection(PropList.ToArray, False)
        End Function
    End Class

    ''' <summary>
    ''' Edits the IsForo flag of a dcPolyline as a Boolean.
    ''' </summary>
    Private Class DcElementWrapperPropertyIsForoDescriptor
        Inherits PropertyDescriptor

        Private Const FORMATSTR As String = "0.#"

        Private mObject As dcPolyline
        Private mCategory As String

        Private Shared sEnUs As New Globalization.CultureInfo("en-Us")

        ''' <summary>
        ''' Empty attribute array for the base constructor; the grid category comes from the
        ''' Category override instead.
        ''' </summary>
        Private Shared ReadOnly nix As Attribute() = New Attribute(-1) {}

        Public Sub New(ByVal Obj As dcPolyline, ByVal Category As String, ByVal name As String)
            ' name becomes the property name shown in the grid.
            MyBase.New(name, nix)
            mObject = Obj
            mCategory = Category
        End Sub

        ''' <summary>
        ''' IsReadOnly is always False, so reset is always offered, and it sets the flag to False.
        ''' </summary>
        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return Not IsReadOnly
        End Function

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                ' Reports DcElementWrapper as the component type, matching the object the grid
                ' shows, though values come from mObject.
                Return GetType(DcElementWrapper)
            End Get
        End Property

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return mObject.IsForo
        End Function

        Public Overrides ReadOnly Property IsReadOnly() As Boolean
            Get

                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property PropertyType() As System.Type
            Get
                Return GetType(Boolean)
            End Get
        End Property

        Public Overrides Sub ResetValue(ByVal component As Object)
            mObject.IsForo = False
        End Sub

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            mObject.IsForo = CBool(value)
        End Sub
        Public Overrides ReadOnly Property Category() As String
            Get
                Return mCategory
            End Get
        End Property
        ''' <summary>
        ''' False tells the grid that no value differs from its default, so none is shown in bold or
        ''' persisted.
        ''' </summary>
        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return False
        End Function
    End Class
    ''' <summary>
    ''' Same pattern as the IsForo descriptor, editing the Text of a dcReferenceDimension; reset
    ''' clears it to an empty string.
    ''' </summary>
    Private Class DcElementWrapperPropertyTextDescriptor
        Inherits PropertyDescriptor


        Private mObject As dcReferenceDimension
        Private mCategory As String


        Private Shared ReadOnly nix As Attribute() = New Attribute(-1) {}

        Public Sub New(ByVal Obj As dcReferenceDimension, ByVal Category As String, ByVal name As String)
            MyBase.New(name, nix)
            mObject = Obj
            mCategory = Category
        End Sub

        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return Not IsReadOnly
        End Function

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                Return GetType(DcElementWrapper)
            End Get
        End Property

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return mObject.Text
        End Function

        Public Overrides ReadOnly Property IsReadOnly() As Boolean
            Get

                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property PropertyType() As System.Type
            Get
                Return GetType(String)
            End Get
        End Property

        Public Overrides Sub ResetValue(ByVal component As Object)
            mObject.Text = ""
        End Sub

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            mObject.Text = CStr(value)
        End Sub
        Public Overrides ReadOnly Property Category() As String
            Get
                Return mCategory
            End Get
        End Property
        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Same pattern again for the Script of a dcPoint; reset clears it to an empty string.
    ''' </summary>
    Private Class DcElementWrapperPropertyScriptDescriptor
        Inherits PropertyDescriptor

        Private Const FORMATSTR As String = "0.#"

        Private mObject As dcPoint
        Private mCategory As String

        Private Shared sEnUs As New Globalization.CultureInfo("en-Us")

        Private Shared ReadOnly nix As Attribute() = New Attribute(-1) {}

        Public Sub New(ByVal Obj As dcPoint, ByVal Category As String, ByVal name As String)
            MyBase.New(name, nix)
            mObject = Obj
            mCategory = Category
        End Sub

        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return Not IsReadOnly
        End Function

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                Return GetType(DcElementWrapper)
            End Get
        End Property

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return mObject.Script
        End Function

        Public Overrides ReadOnly Property IsReadOnly() As Boolean
            Get

                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property PropertyType() As System.Type
            Get
                Return GetType(String)
            End Get
        End Property

        Public Overrides Sub ResetValue(ByVal component As Object)
            mObject.Script = ""
        End Sub

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            mObject.Script = CStr(value)
        End Sub
        Public Overrides ReadOnly Property Category() As String
            Get
                Return mCategory
            End Get
        End Property
        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return False
        End Function
    End Class


    ''' <summary>
    ''' Edits the BrColorLabel of one point, listed under "Bordi" as the edge that starts at that
    ''' point.
    ''' </summary>
    Private Class DcElementWrapperPropertyLabelDescriptor
        Inherits PropertyDescriptor

        Private Const FORMATSTR As String = "0.#"

        Private mObject As IdcElement
        Private mIndex As Integer
        Private mCategory As String

        Private Shared sEnUs As New Globalization.CultureInfo("en-Us")

        Private Shared ReadOnly nix As Attribute() = New Attribute(-1) {}

        Public Sub New(ByVal Obj As IdcElement, ByVal Index As Integer, ByVal Category As String, ByVal name As String)
            MyBase.New(name, nix)
            mObject = Obj
            mCategory = Category
            mIndex = Index
        End Sub
        ''' <summary>
        ''' One shared dcExplorer instance is the editor for every label descriptor, returned
        ''' whatever editorBaseType is requested.
        ''' </summary>
        Private Shared sDcExplorer As New dcExplorer
        Public Overrides Function GetEditor(ByVal editorBaseType As Type) As Object
            Return sDcExplorer
        End Function
        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return Not IsReadOnly
        End Function

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                Return GetType(DcElementWrapper)
            End Get
        End Property

        Public Overrides Function GetValue(ByVal component As Object) As Object
            ' An out-of-range index shows an empty string instead of throwing.
            If (mIndex >= 0) AndAlso (mIndex < mObject.PointsCount) AndAlso (Not mObject Is Nothing) Then
                Return mObject.BrColorLabel(mIndex)
            Else
                Return String.Empty

            End If
        End Function

        Public Overrides ReadOnly Property IsReadOnly() As Boolean
            Get

                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property PropertyType() As System.Type
            Get
                Return GetType(Object)
            End Get
        End Property

        Public Overrides Sub ResetValue(ByVal component As Object)
            ' Reset writes an empty label; an out-of-range index is ignored, as in SetValue.
            If (mIndex >= 0) AndAlso (mIndex < mObject.PointsCount) Then
                mObject.BrColorLabel(mIndex) = String.Empty
            End If
        End Sub

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            If (mIndex >= 0) AndAlso (mIndex < mObject.PointsCount) Then
                mObject.BrColorLabel(mIndex) = CStr(value)

            End If
        End Sub
        Public Overrides ReadOnly Property Category() As String
            Get
                Return mCategory
            End Get
        End Property
        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean

            Return False
        End Function
    End Class

    ''' <summary>
    ''' Edits one point as an "x;y" string and writes changes back through the element's SetPoint.
    ''' </summary>
    Private Class DcElementWrapperPropertyPointfDescriptor
        Inherits PropertyDescriptor

        Private FORMATSTR As String = "0.#"

        Private mObject As IdcElement
        Private mIndex As Integer
        Private mCategory As String

        Private Shared sEnUs As New Globalization.CultureInfo("en-Us")

        Private Shared ReadOnly nix As Attribute() = New Attribute(-1) {}

        Public Sub New(ByVal Obj As IdcElement, ByVal Index As Integer, ByVal Category As String, ByVal name As String)
            MyBase.New(name, nix)
            ' Format follows the grid step: a step of 1 gives whole numbers ("0"), zero or less
            ' allows up to eight decimals, and any other step appends the step's text, with its
            ' '1's removed and its '0's turned into '#', after "0.".
            If (DcCmdEngine.sRoundGrid > 0) Then
                If (DcCmdEngine.sRoundGrid = 1) Then
                    FORMATSTR = "0"
                Else
                    FORMATSTR = "0." + DcCmdEngine.sRoundGrid.ToString.Replace("1", "").Replace("0", "#")

                End If
            Else
                FORMATSTR = "0.########"
            End If
            mObject = Obj
            mCategory = Category
            mIndex = Index
        End Sub

        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return Not IsReadOnly
        End Function

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                Return GetType(DcElementWrapper)
            End Get
        End Property

        Public Overrides Function GetValue(ByVal component As Object) As Object
            If (mIndex >= 0) AndAlso (mIndex < mObject.PointsCount) Then
                ' E.g. point (12.5, 3) with format "0.#" shows "12.5;3"; an out-of-range index
                ' shows zeros in the same format.
                Return mObject.Point(mIndex).X.ToString(FORMATSTR, sEnUs) & ";" & mObject.Point(mIndex).Y.ToString(FORMATSTR, sEnUs)
            Else
                Return 0.0F.ToString(FORMATSTR, sEnUs) & ";" & 0.0F.ToString(FORMATSTR, sEnUs)

            End If
        End Function

        Public Overrides ReadOnly Property IsReadOnly() As Boolean
            Get

                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property PropertyType() As System.Type
            Get
                Return GetType(String)
            End Get
        End Property

        Public Overrides Sub ResetValue(ByVal component As Object)
            If (mIndex >= 0) AndAlso (mIndex < mObject.PointsCount) Then
                ' Reset moves the point to the origin (0,0) through SetPoint.
                mObject.SetPoint(New SetPointContext(mIndex, 0), New PointF)
            End If
        End Sub

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            If (mIndex >= 0) AndAlso (mIndex < mObject.PointsCount) Then
                ' Accepts only text with exactly one ';' whose two parts both parse in en-US
                ' culture, e.g. "12.5;3" becomes (12.5, 3); anything else is dropped silently and
                ' the point stays where it was.
                Dim s As String() = CStr(value).Split(";"c)
                If (s.Length = 2) Then
                    Dim p As PointF
                    If (Single.TryParse(s(0), Globalization.NumberStyles.Any, sEnUs, p.X)) AndAlso _
                        (Single.TryParse(s(1), Globalization.NumberStyles.Any, sEnUs, p.Y)) Then
                        mObject.SetPoint(New SetPointContext(mIndex, 0), p)
                    End If

                End If
            End If
        End Sub
        Public Overrides ReadOnly Property Category() As String
            Get
                Return mCategory
            End Get
        End Property
        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return False
        End Function
    End Class

End Class
