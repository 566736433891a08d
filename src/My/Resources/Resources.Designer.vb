Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LoggingTool.Resources", GetType(Resources).Assembly)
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
        
        '''<summary>
        '''  A localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1_scroll_to_end() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("1_scroll_to_end", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  A localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _2_next_page() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("2_next_page", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  A localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _3_next() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("3_next", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  A localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _4_previous() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("4_previous", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  A localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _5_previous_page() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("5_previous_page", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  A localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _6_scroll_to_start() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("6_scroll_to_start", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  A localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property config_camera() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("config_camera", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  A localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property editor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("editor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  A localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property garbage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("garbage", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  A localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Image1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Image1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  A localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property main() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("main", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  A localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property play_movie() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("play_movie", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  A localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property rec_movie() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rec_movie", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  A localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property save_picture() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("save_picture", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  A localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property selector() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("selector", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
