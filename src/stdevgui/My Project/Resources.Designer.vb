Option Strict On
Option Explicit On

' My.Resources of the launcher: the tool images and the logo, from My Project\Resources.resx
' (embedded as "Resources.resources").
Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ap203check_32_8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ap203check_32_8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ap209check_32_8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ap209check_32_8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ap214check_32_8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ap214check_32_8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property apconform_32_8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("apconform_32_8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property drabetro_lg() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("drabetro_lg"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dxfcvt_32_8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("dxfcvt_32_8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property exp2expg_32_8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("exp2expg_32_8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property exp2java_32_8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("exp2java_32_8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property expfront_32_8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("expfront_32_8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property expgdiff_32_8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("expgdiff_32_8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property expgedit_32_8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("expgedit_32_8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property expgupdate_32_8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("expgupdate_32_8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property express2html_32_8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("express2html_32_8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property stepbrws_32_8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("stepbrws_32_8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property stepclean_32_8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("stepclean_32_8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property stview_32_8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("stview_32_8"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module

End Namespace
