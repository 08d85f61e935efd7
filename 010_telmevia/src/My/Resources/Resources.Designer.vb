Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("telmevia.Resources", GetType(Resources).Assembly)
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
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property button_center1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_center1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property button_center2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_center2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property button_centerhover1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_centerhover1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property button_centerhover2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_centerhover2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property button_centerpressed1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_centerpressed1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property button_centerpressed2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_centerpressed2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property button_left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_left", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property button_lefthover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_lefthover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property button_leftpressed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_leftpressed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property button_right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_right", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property button_righthover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_righthover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property button_rightpressed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("button_rightpressed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property formicon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("formicon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property headgreyhover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("headgreyhover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property headgreynormal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("headgreynormal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property headmetalhover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("headmetalhover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property headmetalnormal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("headmetalnormal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
