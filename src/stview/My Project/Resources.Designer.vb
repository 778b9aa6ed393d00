Option Strict On
Option Explicit On

Imports System


Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("stview.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Annotations() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Annotations", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property AnnotationsOff() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AnnotationsOff", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized string similar to DefaultStatus.
        '</summary>
        Friend ReadOnly Property DefaultStatus() As String
            Get
                Return ResourceManager.GetString("DefaultStatus", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property MoveOrbit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MoveOrbit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property MovePan() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MovePan", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized string similar to OptionsLabel.
        '</summary>
        Friend ReadOnly Property OptionsLabel() As String
            Get
                Return ResourceManager.GetString("OptionsLabel", resourceCulture)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property PickBody() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PickBody", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property PickEdge() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PickEdge", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property PickFace() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PickFace", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property Selected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Selected", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property drabetro_lg() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("drabetro_lg", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property stview() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("stview", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property ViewAny() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewAny", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property ViewBack() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewBack", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property ViewBottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewBottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property ViewFront() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewFront", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property ViewIso() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewIso", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property ViewLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewLeft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property ViewPerspective() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewPerspective", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property ViewRight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewRight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property ViewTop() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewTop", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property ZoomAll() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ZoomAll", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property ZoomIn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ZoomIn", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend ReadOnly Property ZoomOut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ZoomOut", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
