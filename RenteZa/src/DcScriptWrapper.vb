' Shows a dcScript in a property grid as an expandable object. The converter, attached through the
' TypeConverter attribute, builds one read-only entry for the script's name and one editable
' string entry for each variable the script reports. Both descriptor kinds keep the dcScript they
' were built with and read or write it directly. They ignore the component the grid passes in, so
' the wrapper only has to supply the script once, through its constructor.
Imports System.ComponentModel
Imports System.Globalization
Imports TorvoVex

<TypeConverter(GetType(DcScriptWrapper.DcScriptWrapperConverter))>
Public Class DcScriptWrapper
    ''' <summary>
    ''' The wrapped script, set only by the constructor and handed unchanged to the converter
    ''' through Element.
    ''' </summary>
    Private mElement As dcScript
    Public Sub New(obj As dcScript)
        Me.mElement = obj
    End Sub
    Public ReadOnly Property Element() As dcScript
        Get
            Return mElement
        End Get
    End Property
    Public Class DcScriptWrapperConverter ' la classe che esegue la conversione,
        Inherits ExpandableObjectConverter ' da modificare in caso di riutilizzo
        ''' <summary>
        ''' The cast to DcScriptWrapper makes CType throw for any other object. The attributes
        ''' filter is not applied, so every entry is returned. The name entry comes first under
        ''' "(Script)", then one entry per name from GetVariables, in that order, under "Variabili".
        ''' Each entry shows GetDesc of its variable as the label and keeps the variable name itself
        ''' as the key for reading and writing.
        ''' </summary>
        Public Overrides Function GetProperties(ByVal context As ITypeDescriptorContext, ByVal value As Object, ByVal attributes() As Attribute) As PropertyDescriptorCollection
            Dim props As New List(Of PropertyDescriptor)()
            Dim obj As dcScript = CType(value, DcScriptWrapper).Element
            Dim lst As List(Of String) = obj.GetVariables
            props.Add(New DcScriptWrapperPropertyScriptNameDescriptor(obj, "(Script)"))
            For i = 0 To lst.Count - 1
                props.Add(New DcScriptWrapperPropertyScriptDescriptor(obj, "Variabili", obj.GetDesc(lst(i)), lst(i)))
            Next
            Return New PropertyDescriptorCollection(props.ToArray(), False)
        End Function
    End Class
    Private Class DcScriptWrapperPropertyScriptNameDescriptor ' descrittore unico per tutte le proprieta'
        Inherits PropertyDescriptor ' di tipo string e valore costante

        Private Const FORMATSTR As String = "0.#"
        Private Shared sEnUs As CultureInfo = New CultureInfo("en-Us")
        ''' <summary>
        ''' Empty attribute array handed to the base constructor, so the descriptors carry no
        ''' attributes of their own.
        ''' </summary>
        Private Shared ReadOnly nix As Attribute() = New Attribute(-1) {}
        Private mObject As dcScript
        Private mCategory As String
        Public Sub New(Obj As dcScript, Category As String)
            MyBase.New("Nome", nix)
            Me.mObject = Obj
            Me.mCategory = Category
        End Sub
        ''' <summary>
        ''' IsReadOnly is always True here, so this returns False and no reset is offered for the
        ''' name.
        ''' </summary>
        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return Not IsReadOnly
        End Function
        Public Overrides ReadOnly Property ComponentType() As Type
            Get
                Return GetType(DcElementWrapper)
            End Get
        End Property
        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return Me.mObject.Name
        End Function
        Public Overrides ReadOnly Property IsReadOnly() As Boolean
            Get
                Return True
            End Get
        End Property
        Public Overrides ReadOnly Property PropertyType() As Type
            Get
                Return GetType(String)
            End Get
        End Property
        Public Overrides Sub ResetValue(ByVal component As Object)
            ' nessuna azione
        End Sub
        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            ' nessuna azione
        End Sub
        Public Overrides ReadOnly Property Category() As String
            Get
                Return Me.mCategory
            End Get
        End Property
        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return False
        End Function
    End Class
    Private Class DcScriptWrapperPropertyScriptDescriptor ' descrittore unico per tutte le proprieta'
        Inherits PropertyDescriptor ' di tipo string e valore modificabile
        Private Const FORMATSTR As String = "0.#"
        Private Shared sEnUs As CultureInfo = New CultureInfo("en-Us")
        Private Shared ReadOnly nix As Attribute() = New Attribute(-1) {}
        Private mObject As dcScript
        Private mCategory As String
        Private mName As String

        Public Sub New(Obj As dcScript, Category As String, des As String, name As String)
            ' The description becomes the descriptor's name and label, while mName keeps the
            ' variable name used for GetValue and SetValue on the script.
            MyBase.New(des, nix)
            Me.mObject = Obj
            Me.mCategory = Category
            Me.mName = name
        End Sub
        ''' <summary>
        ''' IsReadOnly is False, so reset is offered and ResetValue puts back the script's default.
        ''' </summary>
        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return Not IsReadOnly
        End Function
        Public Overrides ReadOnly Property ComponentType() As Type
            Get
                Return GetType(DcElementWrapper)
            End Get
        End Property
        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return mObject.GetValue(mName)
        End Function
        Public Overrides ReadOnly Property IsReadOnly() As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overrides ReadOnly Property PropertyType() As Type
            Get
                Return GetType(String)
            End Get
        End Property
        Public Overrides Sub ResetValue(ByVal component As Object)
            ' Writes back what GetDefvalue returns for the same variable, through the same
            ' SetValue path an edit uses.
            Me.mObject.SetValue(mName, mObject.GetDefvalue(mName))
        End Sub
        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            ' The grid hands over an object; CStr turns it into the string the script's SetValue
            ' takes, matching the String that PropertyType declares.
            Me.mObject.SetValue(mName, CStr(value))
        End Sub
        Public Overrides ReadOnly Property Category() As String
            Get
                Return Me.mCategory
            End Get
        End Property
        ''' <summary>
        ''' Returning False reports no value as needing persistence.
        ''' </summary>
        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return False
        End Function
    End Class
End Class
