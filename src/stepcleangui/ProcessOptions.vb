Imports System.ComponentModel
''' <summary>
''' Holds the options for one run of the STEP file cleaner, loads and saves the options of
''' DlgOptions as user settings, and turns them into a summary and the cleaner's argument string.
''' Only input_file raises PropertyChanged.
''' </summary>
Public Class ProcessOptions
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private _changed As Boolean
    ''' <summary>
    ''' Marks the options dirty so SaveUserSettings writes them; the do_* and txt_* fields are
    ''' plain, so whoever sets them calls this (DlgOptions does on OK).
    ''' </summary>
    Public Sub Changed()
        Me._changed = True
    End Sub

    Public execname As String = "stepclean"
    Public execdesc As String = "STEP File Cleaner"

    Private _infn As String
    Public Property input_file As String
        Get
            Return _infn
        End Get
        Set(ByVal value As String)
            ' An empty value is stored as the prompt text, which IsEmptyInputFile counts as no
            ' file. The input file is not saved.
            If String.IsNullOrEmpty(value) Then
                _infn = My.Resources.FilePrompt
            Else
                _infn = value
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("input_file"))
        End Set
    End Property

    Public Function IsEmptyInputFile() As Boolean
        Return String.IsNullOrEmpty(_infn) OrElse _infn = My.Resources.FilePrompt
    End Function

    ''' <summary>
    ''' Nothing when no file has been chosen.
    ''' </summary>
    Public Function GetWorkingDirFromInputFile() As String
        If IsEmptyInputFile() Then Return Nothing
        Return IO.Path.GetDirectoryName(Me.input_file)
    End Function

    ''' <summary>
    ''' Each list holds names separated by spaces, commas or semicolons; a list counts only while
    ''' its do_ flag is set, and an "only" flag only while its list does.
    ''' </summary>
    Public do_merge As Boolean
    Public do_mergeonly As Boolean
    Public txt_merge As String
    Public do_dontmerge As Boolean
    Public do_dontmergeonly As Boolean
    Public txt_dontmerge As String
    Public do_ignore As Boolean
    Public txt_ignore As String
    Public do_root As Boolean
    Public txt_root As String
    Public do_inverse As Boolean
    Public txt_inverse As String

    Public Sub New()
        LoadDefaults()
    End Sub

    Public Sub LoadDefaults()
        Me.input_file = String.Empty
        Me.do_merge = False
        Me.do_mergeonly = False
        Me.txt_merge = String.Empty
        Me.do_dontmerge = False
        Me.do_dontmergeonly = False
        Me.txt_dontmerge = String.Empty
        Me.do_ignore = False
        Me.txt_ignore = String.Empty
        Me.do_root = False
        Me.txt_root = String.Empty
        Me.do_inverse = False
        Me.txt_inverse = String.Empty
        Me._changed = False
    End Sub

    Public Sub LoadUserSettings()
        LoadDefaults()
        Me.do_merge = UserSettings.QueryBoolean("Options", "Merge", Me.do_merge)
        Me.do_mergeonly = UserSettings.QueryBoolean("Options", "Merge Only", Me.do_mergeonly)
        Me.txt_merge = UserSettings.QueryString("Options", "Merge Types", Me.txt_merge)
        Me.do_dontmerge = UserSettings.QueryBoolean("Options", "Do Not Merge", Me.do_dontmerge)
        Me.do_dontmergeonly = UserSettings.QueryBoolean("Options", "Do Not Merge Only", Me.do_dontmergeonly)
        Me.txt_dontmerge = UserSettings.QueryString("Options", "Do Not Merge Types", Me.txt_dontmerge)
        Me.do_ignore = UserSettings.QueryBoolean("Options", "Ignore", Me.do_ignore)
        Me.txt_ignore = UserSettings.QueryString("Options", "Ignore Attributes", Me.txt_ignore)
        Me.do_root = UserSettings.QueryBoolean("Options", "Root", Me.do_root)
        Me.txt_root = UserSettings.QueryString("Options", "Root Types", Me.txt_root)
        Me.do_inverse = UserSettings.QueryBoolean("Options", "Inverse", Me.do_inverse)
        Me.txt_inverse = UserSettings.QueryString("Options", "Inverse Attributes", Me.txt_inverse)
        Me._changed = False
    End Sub

    Public Sub SaveUserSettings()
        ' Nothing is written unless Changed was called since the last load or save.
        If Not Me._changed Then Return

        UserSettings.SaveBoolean("Options", "Merge", Me.do_merge)
        UserSettings.SaveBoolean("Options", "Merge Only", Me.do_mergeonly)
        UserSettings.SaveString("Options", "Merge Types", Me.txt_merge)
        UserSettings.SaveBoolean("Options", "Do Not Merge", Me.do_dontmerge)
        UserSettings.SaveBoolean("Options", "Do Not Merge Only", Me.do_dontmergeonly)
        UserSettings.SaveString("Options", "Do Not Merge Types", Me.txt_dontmerge)
        UserSettings.SaveBoolean("Options", "Ignore", Me.do_ignore)
        UserSettings.SaveString("Options", "Ignore Attributes", Me.txt_ignore)
        UserSettings.SaveBoolean("Options", "Root", Me.do_root)
        UserSettings.SaveString("Options", "Root Types", Me.txt_root)
        UserSettings.SaveBoolean("Options", "Inverse", Me.do_inverse)
        UserSettings.SaveString("Options", "Inverse Attributes", Me.txt_inverse)
        Me._changed = False
    End Sub

    ''' <summary>
    ''' The names of a list, split on spaces, commas and semicolons as DlgOptions tidies them.
    ''' </summary>
    Private Shared Function Names(ByVal list As String) As String()
        Return list.Split({" "c, ","c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Shared Sub AddFlags(ByVal flags As List(Of String), ByVal flag As String, ByVal list As String)
        For Each n As String In Names(list)
            flags.Add(flag & " " & n)
        Next
    End Sub

    ''' <summary>
    ''' Describes the same options in the same order as CommandLine.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim strings As New List(Of String)
        strings.Add("Clean STEP File")

        If Me.do_merge Then
            strings.Add(String.Format("merge {0}{1}", If(Me.do_mergeonly, "only ", ""), String.Join(" ", Names(Me.txt_merge))))
        End If
        If Me.do_dontmerge Then
            strings.Add(String.Format("do not merge {0}{1}", If(Me.do_dontmergeonly, "only ", ""), String.Join(" ", Names(Me.txt_dontmerge))))
        End If
        If Me.do_ignore Then strings.Add("ignore " & String.Join(" ", Names(Me.txt_ignore)))
        If Me.do_root Then strings.Add("root types " & String.Join(" ", Names(Me.txt_root)))
        If Me.do_inverse Then strings.Add("inverse " & String.Join(" ", Names(Me.txt_inverse)))

        Return String.Join(", ", strings.ToArray)
    End Function

    ''' <summary>
    ''' Each enabled option becomes a flag named after it, given once for each name of its list,
    ''' then the quoted input file. For example, merging only "a, b" gives
    ''' "-merge a -merge b -mergeonly" followed by the path.
    ''' </summary>
    Public Function CommandLine() As String
        Dim flags As New List(Of String)

        If Me.do_merge Then
            AddFlags(flags, "-merge", Me.txt_merge)
            If Me.do_mergeonly Then flags.Add("-mergeonly")
        End If
        If Me.do_dontmerge Then
            AddFlags(flags, "-dontmerge", Me.txt_dontmerge)
            If Me.do_dontmergeonly Then flags.Add("-dontmergeonly")
        End If
        If Me.do_ignore Then AddFlags(flags, "-ignore", Me.txt_ignore)
        If Me.do_root Then AddFlags(flags, "-root", Me.txt_root)
        If Me.do_inverse Then AddFlags(flags, "-inverse", Me.txt_inverse)

        flags.Add(UserSettings.QuotePath(Me.input_file))

        Return String.Join(" ", flags.ToArray)
    End Function

End Class
