Option Strict On
Option Explicit On

' My.Resources of the front ends: each part's My Project\Resources.resx is embedded as
' "Resources.resources" and holds the names its own code reads.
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

        Friend ReadOnly Property FilePrompt() As String
            Get
                Return ResourceManager.GetString("FilePrompt")
            End Get
        End Property

        Friend ReadOnly Property FileStepPrompt() As String
            Get
                Return ResourceManager.GetString("FileStepPrompt")
            End Get
        End Property

        Friend ReadOnly Property FileOtherPrompt() As String
            Get
                Return ResourceManager.GetString("FileOtherPrompt")
            End Get
        End Property

        Friend ReadOnly Property StartLabel() As String
            Get
                Return ResourceManager.GetString("StartLabel")
            End Get
        End Property

        Friend ReadOnly Property StopLabel() As String
            Get
                Return ResourceManager.GetString("StopLabel")
            End Get
        End Property

        Friend ReadOnly Property appicon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("appicon"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module

End Namespace
