Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
Friend Module Resources
    
    Private resourceMan As Global.System.Resources.ResourceManager
    
    Private resourceCulture As Global.System.Globalization.CultureInfo
    
    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("lanradex.Resources", GetType(Resources).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            resourceCulture = value
        End Set
    End Property
    
    Friend ReadOnly Property arrowleftlightgrey() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("arrowleftlightgrey", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property arrowleftlightgreydisabled() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("arrowleftlightgreydisabled", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property arrowleftlightmetal() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("arrowleftlightmetal", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property arrowrightlightgrey() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("arrowrightlightgrey", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property arrowrightlightgreydisabled() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("arrowrightlightgreydisabled", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property arrowrightlightmetal() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("arrowrightlightmetal", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property autofill() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("autofill", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property caption() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("caption", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property globe() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("globe", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property globedisabled() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("globedisabled", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property messagecritical() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("messagecritical", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property messageexclamation() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("messageexclamation", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property messageinformation() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("messageinformation", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property messagequestion() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("messagequestion", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property setupoff() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("setupoff", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property setupon() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("setupon", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property sortasc() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("sortasc", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    Friend ReadOnly Property sortdesc() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("sortdesc", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
End Module
End Namespace
