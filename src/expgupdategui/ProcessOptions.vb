' Holds the settings for a two-step run and builds the argument string for each step.
' LayoutCommandLine picks a new temporary .exg path, stores it in TempFileName and passes it with
' the input files. MigrateCommandLine then passes input_expg and that same temporary path, so
' LayoutCommandLine must run first. Input paths are cleaned through UserSettings.CleanPath, and
' the setters raise PropertyChanged for data binding. Only do_verbose is kept in the registry, and
' SaveUserSettings writes it only after Changed has been called.
Imports System.ComponentModel

Public Class ProcessOptions : Implements INotifyPropertyChanged
    Public Event PropertyChanged(ByVal data As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) _
    Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Public layoutexecname As String = "express2expg"
    Public migrateexecname As String = "expgfront"

    ''' <summary>
    ''' Empty until LayoutCommandLine runs. Each call to it replaces the value with a new file name
    ''' that MigrateCommandLine then reads.
    ''' </summary>
    Public TempFileName As String

    ''' <summary>
    ''' Dirty flag that gates SaveUserSettings. Only Changed sets it; LoadDefaults, LoadUserSettings
    ''' and SaveUserSettings clear it.
    ''' </summary>
    Private _changed As Boolean

    Private _infn As String
    ''' <summary>
    ''' Cleaned input paths in order. Blank entries are never added, so Count = 0 means there is no
    ''' input.
    ''' </summary>
    Private inlst As New List(Of String)

    Public do_verbose As Boolean

    ''' <summary>
    ''' Callers must call this after editing do_verbose, otherwise SaveUserSettings returns without
    ''' writing.
    ''' </summary>
    Public Sub Changed()
        _changed = True
    End Sub

    Public Property input_expg() As String
        Get
            Return _infn
        End Get
        Set(ByVal value As String)
            ' CleanPath strips invalid path characters and trims the value, and it turns Nothing
            ' into an empty string.
            _infn = UserSettings.CleanPath(value)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("input_expg"))
        End Set
    End Property

    Public Function IsEmptyInputExpg() As Boolean
        Return String.IsNullOrEmpty(_infn)
    End Function

    Public Property input_exp() As String
        Get
            If inlst.Count = 0 Then
                Return String.Empty
            End If
            If inlst.Count = 1 Then
                Return inlst(0)
            End If

            ' Several inputs are quoted one by one, e.g. a.exp and b c.exp become "a.exp" "b
            ' c.exp", so the setter can split them back.
            Return """" & String.Join("""" & " " & """", inlst.ToArray) & """"
        End Get
        Set(ByVal value As String)
            inlst.Clear()
            If Not String.IsNullOrEmpty(value) Then
                ' Splitting on double quotes reverses the getter: "a" "b" gives a, a single space
                ' and b, and the space-only piece is skipped. An unquoted value that contains
                ' spaces stays one path.
                For Each fn As String In value.Split(New Char() {""""c}, StringSplitOptions.RemoveEmptyEntries)
                    If String.IsNullOrEmpty(fn.Trim) Then Continue For

                    inlst.Add(UserSettings.CleanPath(fn))
                Next fn
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("input_exp"))
        End Set
    End Property

    Public Sub SetMultiInputExp(ByVal value() As String)
        inlst.Clear()
        For Each fn As String In value
            If String.IsNullOrEmpty(fn.Trim) Then Continue For

            inlst.Add(UserSettings.CleanPath(fn))
        Next fn
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("input_exp"))
    End Sub

    ''' <summary>
    ''' Returns the live list, so a caller's edits change the inputs without raising
    ''' PropertyChanged.
    ''' </summary>
    Public Function GetMultiInputExp() As List(Of String)
        Return inlst
    End Function

    Public Function IsEmptyInputExp() As Boolean
        Return inlst.Count = 0
    End Function

    ''' <summary>
    ''' Directory of the first non-empty input, or Nothing when there are no inputs.
    ''' </summary>
    Public Function GetWorkingDirFromInputFile() As String
        For Each infn As String In inlst
            If String.IsNullOrEmpty(infn) Then Continue For
            Return System.IO.Path.GetDirectoryName(infn)
        Next
        Return Nothing
    End Function

    Public Sub New()
        Me.LoadDefaults()
    End Sub

    Public Sub LoadDefaults()
        input_expg = String.Empty
        input_exp = String.Empty
        do_verbose = False
        ' Setting the defaults is not a user edit, so the flag is cleared after the setters run.
        _changed = False
    End Sub

    Public Sub LoadUserSettings()
        Me.LoadDefaults()
        ' The current value, False, is the fallback when the registry has no stored value.
        do_verbose = expgupdategui.UserSettings.QueryBoolean("Options", "Verbose", do_verbose)
        _changed = False
    End Sub

    Public Sub SaveUserSettings()
        If Not _changed Then Return

        expgupdategui.UserSettings.SaveBoolean("Options", "Verbose", do_verbose)
        _changed = False
    End Sub

    Public Overrides Function ToString() As String
        Dim retval As New List(Of String)
        retval.Add("Update EXPRESS-G diagram")
        Return String.Join(", ", retval.ToArray)
    End Function

    Public Function LayoutCommandLine() As String
        Dim retval As New List(Of String)
        ' A new GUID on every call keeps concurrent or repeated runs from sharing a file.
        Me.TempFileName = System.IO.Path.Combine(System.IO.Path.GetTempPath, "tempexpg" & System.Guid.NewGuid.ToString & ".exg")

        If System.IO.File.Exists(Me.TempFileName) Then System.IO.File.Delete(Me.TempFileName)

        If Me.do_verbose Then
            retval.Add("-verbose")
        End If

        ' symbols to output
        retval.Add("-f " & UserSettings.QuotePath(Me.TempFileName))

        ' add the input file/s
        Dim inworkingdir As String = Me.GetWorkingDirFromInputFile
        ' Inputs under the first input's directory are made relative to it. For example, with
        ' C:\s\a.exp first, C:\s\sub\b.exp becomes sub\b.exp, and other inputs stay absolute.
        For Each infn As String In inlst
            If String.IsNullOrEmpty(infn) Then Continue For
            If Not String.IsNullOrEmpty(infn) Then
                ' Adding the separator before matching stops a sibling folder from matching: C:\s
                ' does not match C:\s2\x.exp.
                If infn.StartsWith(inworkingdir.TrimEnd(System.IO.Path.DirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then
                    infn = infn.Remove(0, inworkingdir.Length)
                    infn = infn.TrimStart(System.IO.Path.DirectorySeparatorChar, System.IO.Path.AltDirectorySeparatorChar)
                End If
            End If
            retval.Add(UserSettings.QuotePath(infn))
        Next

        Return String.Join(" ", retval.ToArray)
    End Function

    Public Function MigrateCommandLine() As String
        Dim retval As New List(Of String)

        retval.Add("-beupdate")

        If Me.do_verbose Then
            retval.Add("-verbose")
        End If

        ' The existing diagram path comes first and the temporary file second. Each is quoted only
        ' if it contains whitespace.
        retval.Add(UserSettings.QuotePath(Me.input_expg))
        retval.Add(UserSettings.QuotePath(Me.TempFileName))

        Return String.Join(" ", retval.ToArray)
    End Function

End Class
