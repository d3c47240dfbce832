Option Strict On
Option Explicit On


Namespace IconLibrary
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module IconResources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DSEffectsTool.Resources", GetType(IconResources).Assembly)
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

        Friend Function LoadBitmapOne() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject("BitmapOne", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Function

        Friend Function LoadBitmapTwo() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject("BitmapTwo", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Function

        Friend Function LoadBitmapThree() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject("BitmapThree", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Function

        Friend Function LoadBitmapFour() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject("BitmapFour", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Function

        Friend Function LoadBitmapFive() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject("BitmapFive", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Function

        Friend Function LoadBitmapSix() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject("BitmapSix", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Function

        Friend Function LoadBitmapSeven() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject("BitmapSeven", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Function

        Friend Function LoadBitmapEight() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject("BitmapEight", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Function

        Friend Function LoadBitmapNine() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject("BitmapNine", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Function

        Friend Function LoadBitmapTen() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject("BitmapTen", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Function

    End Module
End Namespace
