Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("RenteZa.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property CutHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CutHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Delete16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Delete16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GCerchio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GCerchio", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GCerchio2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GCerchio2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GLinea() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GLinea", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GLinea2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GLinea2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QtLineare() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QtLineare", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QtLineare2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QtLineare2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QtLineareVerticale2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QtLineareVerticale2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QtRaggio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QtRaggio", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QtRaggio2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QtRaggio2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QtRif() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QtRif", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QtRif2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QtRif2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ZoomHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ZoomHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property adattaSchermo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("adattaSchermo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property adattaSchermo2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("adattaSchermo2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property annulla() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("annulla", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property annulla2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("annulla2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property apri() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("apri", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property apri2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("apri2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cerchio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cerchio", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cerchio2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cerchio2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property elisse() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("elisse", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property elisse2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("elisse2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property entity() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("entity", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property iconNoteSagome() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconNoteSagome", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property iconNoteSagomeLight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconNoteSagomeLight", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lavorazioni() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lavorazioni", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lavorazioni2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lavorazioni2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property noimage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("noimage", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property nuovo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("nuovo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property nuovo2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("nuovo2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property poligono() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("poligono", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property poligono2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("poligono2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property puntorif1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("puntorif1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property puntorif2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("puntorif2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property quotaang() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("quotaang", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property quotaang2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("quotaang2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rettangolo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rettangolo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rettangolo2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rettangolo2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rettsmuss() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rettsmuss", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rettsmuss2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rettsmuss2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ricalcolaBool() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ricalcolaBool", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ricalcolaBool2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ricalcolaBool2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ripristina() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ripristina", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ripristina2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ripristina2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sagoma() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sagoma", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sagoma2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sagoma2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property salva() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("salva", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property salva2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("salva2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property stampa() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stampa", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property stampa2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stampa2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property viste() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("viste", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property viste2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("viste2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoomAll() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoomAll", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoomAll2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoomAll2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoomMeno() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoomMeno", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoomMeno2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoomMeno2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoompiu2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoompiu2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
