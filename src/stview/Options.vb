' Keeps the input file path and a picked value, with a dirty flag that Changed sets and the load
' and save methods clear.
Option Strict On
Option Explicit On

Imports System.IO
Public Class Options

    Private _changed As Boolean
    Public input_file As String
    Public last_picked As Long

    Public Sub New()
        Me.LoadDefaults()
    End Sub

    Public Sub LoadDefaults()
        input_file = String.Empty
        last_picked = 0
        _changed = False
    End Sub

    Public Sub LoadUserSettings()
        LoadDefaults()
        _changed = False
    End Sub

    ''' <summary>
    ''' Returns early when nothing was marked changed. Otherwise it clears the flag, so repeated
    ''' calls do nothing until Changed is called again.
    ''' </summary>
    Public Sub SaveUserSettings()
        If Not _changed Then
            Exit Sub
        End If
        _changed = False
    End Sub

    Public Sub Changed()
        _changed = True
    End Sub

    Public Function IsEmptyInputFile() As Boolean
        Return String.IsNullOrEmpty(Me.input_file)
    End Function

    ''' <summary>
    ''' Returns Nothing for a null or empty path. For example, C:\data\a.txt gives C:\data.
    ''' </summary>
    Public Function GetWorkingDirFromInputFile() As String
        If Not Me.IsEmptyInputFile Then
            Return Path.GetDirectoryName(input_file)
        End If
        Return Nothing
    End Function

End Class
