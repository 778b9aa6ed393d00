' Holds the options for one run of the external EXPRESS-to-HTML converter and turns them into a
' command line and a readable summary. Input paths live in a private list; the input_file property
' packs them into one quoted string for a bound text box and splits such text back, raising
' PropertyChanged so bindings refresh. A private changed flag decides whether SaveUserSettings
' writes anything through UserSettings. LoadUserSettings resets to defaults before reading, so any
' stored value only overrides a default.
Imports System.ComponentModel
Imports System.IO

Public Class ProcessOptions
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public execname As String = "express2html"
    Public execdesc As String = "EXPRESS/HTML Converter"
    ''' <summary>
    ''' Fallback outputs used by the output_dir getter: a directory when frames are on, a single
    ''' file otherwise.
    ''' </summary>
    Private Const dflt_outdir As String = "express_html"
    Private Const dflt_outfile As String = "express.html"
    ''' <summary>
    ''' Set by Changed and by the output_dir setter, not by assigning the public option fields, so
    ''' code that edits those fields must call Changed or SaveUserSettings skips the write.
    ''' </summary>
    Private _changed As Boolean

    ' What kind of comment output are we creating
    Enum CommentEnum
        ''' <summary>
        ''' Stored in user settings as a number, so members keep their order (IsBefore 0, IsAfter 1,
        ''' IsWithin 2); LoadUserSettings rejects any other stored number.
        ''' </summary>
        IsBefore
        IsAfter
        IsWithin
    End Enum

    ' All of the options that are selected
    Private inlst As New List(Of String)
    Private _title As String
    Private _outdir As String
    Public do_frame As Boolean
    Public do_shortnames As Boolean
    Public do_hide_empty As Boolean
    Public do_no_boilerplate As Boolean
    Public do_no_javascript As Boolean
    Public maxsubtypes As Integer
    Public comment_location As CommentEnum
    Public do_exitlink As Boolean
    Public txt_exiturl As String
    Public txt_exittxt As String

    ' Mark the options as changed
    Public Sub Changed()
        _changed = True
    End Sub

    ' Input file and how we manage it.
    Public Property input_file() As String
        Get
            If inlst.Count = 0 Then
                Return My.Resources.FilePrompt
            ElseIf inlst.Count = 1 Then
                Return inlst(0)
            End If

            ' Several files come back each quoted and joined by a space, e.g. a.exp and b.exp give
            ' "a.exp" "b.exp", the same form the setter splits apart.
            Return """" & String.Join("""" & " """, inlst.ToArray) & """"
        End Get
        Set(ByVal value As String)
            ' Null or empty clears the list and, like any other value, tells the bound box.
            inlst.Clear()

            ' Break apart into array with " as delimiter
            If String.IsNullOrEmpty(value) Then value = String.Empty
            ' Only quotes split, so an unquoted path with spaces stays whole; RemoveEmptyEntries
            ' drops the nothing between adjacent quotes, and the next line drops the lone space
            ' between "a.exp" and "b.exp".
            For Each f In value.Split(New Char() {""""c}, StringSplitOptions.RemoveEmptyEntries)
                If String.IsNullOrEmpty(f.Trim()) Then Continue For
                inlst.Add(UserSettings.CleanPath(f))
            Next

            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("input_file"))
        End Set
    End Property
    ''' <summary>
    ''' Takes already separated paths, so no quote parsing is done; the skip and CleanPath rules
    ''' match the input_file setter.
    ''' </summary>
    Public Sub SetMultiInputFile(ByVal value As String())
        inlst.Clear()
        For Each f In value
            If String.IsNullOrEmpty(f.Trim()) Then Continue For
            inlst.Add(UserSettings.CleanPath(f))
        Next
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("input_file"))
    End Sub
    ''' <summary>
    ''' Returns the list itself, so changes made by the caller change these options.
    ''' </summary>
    Public Function GetMultiInputFiles() As List(Of String)
        Return inlst
    End Function
    Public Function IsEmptyInputFile() As Boolean
        Return (inlst.Count = 0)
    End Function

    ' HTML title
    Public Property html_title() As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            ' Null is stored as empty, so later checks only need IsNullOrEmpty.
            If String.IsNullOrEmpty(value) Then
                _title = String.Empty
            Else
                _title = value
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("html_title"))
        End Set
    End Property

    ' Output directory/file
    Public Property output_dir() As String
        Get
            ' Never returns empty: without an explicit value the default follows do_frame, so
            ' toggling frames changes the default result.
            If Not String.IsNullOrEmpty(_outdir) Then Return _outdir
            If do_frame Then Return dflt_outdir
            Return dflt_outfile
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                _outdir = String.Empty
            Else
                _outdir = UserSettings.CleanPath(value)
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("output_dir"))
            ' The setter always marks the options changed, which is why LoadDefaults clears the
            ' flag after setting output_dir.
            Changed()
        End Set
    End Property
    Public Function IsEmptyOutputDir() As Boolean
        ' Empty or same as default value
        If String.IsNullOrEmpty(output_dir) Then Return True
        ' An explicit value equal to the current default counts as empty, so CommandLine then
        ' omits the -o switch.
        If do_frame And output_dir = dflt_outdir Then Return True
        If Not do_frame And output_dir = dflt_outfile Then Return True
        Return False
    End Function

    ' Directory of the first input file
    Public Function GetWorkingDirFromInputFile() As String
        ' Uses the first non-empty input; returns Nothing when there is none.
        For Each f In inlst
            If String.IsNullOrEmpty(f) Then Continue For
            Return System.IO.Path.GetDirectoryName(f)
        Next

        Return Nothing
    End Function
    ''' <summary>
    ''' Relative outputs are resolved against the first input's directory; e.g. input C:\s\x.exp
    ''' with frames and no explicit output gives express_html, so the result is
    ''' C:\s\express_html\index.html, and without frames C:\s\express.html.
    ''' </summary>
    Public Function GetStartupHTMLFile() As String
        Dim outdir As String = Me.output_dir

        If Me.do_frame Then
            If String.IsNullOrEmpty(outdir) Then
                outdir = Path.Combine(Me.GetWorkingDirFromInputFile(), ProcessOptions.dflt_outdir)
            ElseIf Not Path.IsPathRooted(outdir) Then
                outdir = Path.Combine(Me.GetWorkingDirFromInputFile(), Me.output_dir)
            End If
            Return Path.Combine(outdir, "index.html")
        End If

        If String.IsNullOrEmpty(outdir) Then
            outdir = Path.Combine(Me.GetWorkingDirFromInputFile(), ProcessOptions.dflt_outfile)
        ElseIf Not Path.IsPathRooted(outdir) Then
            outdir = Path.Combine(Me.GetWorkingDirFromInputFile(), Me.output_dir)
        End If
        Return outdir
    End Function

    ' Create setup with default settings, these are the same as 
    ' if an express schema is opened with no options.
    Public Sub New()
        LoadDefaults()
    End Sub

    ' Load the defaults
    Public Sub LoadDefaults()
        ' Going through the properties raises PropertyChanged, so bound controls show the cleared
        ' values.
        input_file = String.Empty
        html_title = String.Empty
        output_dir = String.Empty

        ' Create set of defaults
        do_frame = True
        do_shortnames = True
        do_hide_empty = False
        do_no_boilerplate = False
        do_no_javascript = False
        maxsubtypes = 10
        comment_location = CommentEnum.IsBefore
        do_exitlink = False
        txt_exiturl = String.Empty
        txt_exittxt = String.Empty

        ' Cleared last because the output_dir assignment above sets the flag.
        _changed = False
    End Sub

    ' Load values from the userprofile
    Public Sub LoadUserSettings()
        ' Reset to defaults before loading
        LoadDefaults()

        ' Load in from the user settings
        do_frame = UserSettings.QueryBoolean("Options", "Use Frames", do_frame)
        do_shortnames = UserSettings.QueryBoolean("Options", "Short File Names", do_shortnames)
        do_hide_empty = UserSettings.QueryBoolean("Options", "Hide Empty Sections", do_hide_empty)
        do_no_boilerplate = UserSettings.QueryBoolean("Options", "Supress Boilerplate", do_no_boilerplate)
        do_no_javascript = UserSettings.QueryBoolean("Options", "Supress JavaScript", do_no_javascript)
        maxsubtypes = UserSettings.QueryDword("Options", "Max Subtypes", maxsubtypes)
        ' The stored number is turned into the enum; the check below replaces any number that
        ' names no member with IsBefore.
        comment_location = UserSettings.QueryDword("Options", "Comment Location", comment_location)
        If Not [Enum].IsDefined(GetType(CommentEnum), comment_location) Then
            comment_location = CommentEnum.IsBefore
        End If
        do_exitlink = UserSettings.QueryBoolean("Options", "Exit Link", do_exitlink)
        txt_exiturl = UserSettings.QueryString("Options", "Exit Link URL", txt_exiturl)
        txt_exittxt = UserSettings.QueryString("Options", "Exit Link Text", txt_exittxt)
        _changed = False
    End Sub

    ' Save any options that may have changed to the user's profile
    Public Sub SaveUserSettings()
        ' Returns at once unless Changed or the output_dir setter ran since the last load or save;
        ' output_dir itself is not written.
        If Not _changed Then Return

        ' Save to the user settings
        UserSettings.SaveBoolean("Options", "Use Frames", do_frame)
        UserSettings.SaveBoolean("Options", "Short File Names", do_shortnames)
        UserSettings.SaveBoolean("Options", "Hide Empty Sections", do_hide_empty)
        UserSettings.SaveBoolean("Options", "Supress Boilerplate", do_no_boilerplate)
        UserSettings.SaveBoolean("Options", "Supress JavaScript", do_no_javascript)
        UserSettings.SaveDword("Options", "Max Subtypes", maxsubtypes)
        UserSettings.SaveDword("Options", "Comment Location", comment_location)
        UserSettings.SaveBoolean("Options", "Exit Link", do_exitlink)
        UserSettings.SaveString("Options", "Exit Link URL", txt_exiturl)
        UserSettings.SaveString("Options", "Exit Link Text", txt_exittxt)
        _changed = False
    End Sub

    ' Create combined description of options
    Public Overrides Function ToString() As String
        ' Follows the same conditions as CommandLine, so the summary describes exactly the
        ' switches that will be passed.
        Dim work As New List(Of String)

        work.Add("Generate HTML from EXPRESS")

        ' Combination file/frame info
        If Me.do_frame Then
            work.Add("as frames and one page per definition")
            ' Comment placement is only described in frame mode, as CommandLine only passes a
            ' comment switch there.
            Select Case Me.comment_location
                Case CommentEnum.IsBefore
                    work.Add("comments come before their definition")
                Case CommentEnum.IsAfter
                    work.Add("comments come after their definition")
                Case CommentEnum.IsWithin
                    work.Add("comments are within their definition")
            End Select
        Else
            work.Add("as a single page for the entire schema")
        End If

        If Me.do_shortnames Then work.Add("shorten filenames")
        If Me.do_hide_empty Then work.Add("hide empty sections")
        If Me.do_no_boilerplate Then work.Add("no boilerplate text")
        If Me.do_no_javascript Then work.Add("no javascript")
        ' Ten matches the LoadDefaults value, so only a changed count is mentioned.
        If Me.maxsubtypes <> 10 Then work.Add(String.Format("make subtype list horizontal if it has more than {0} element", Me.maxsubtypes))
        ' An exit link needs both the flag and a URL; link text is only used when the URL is.
        If Me.do_exitlink And Not String.IsNullOrEmpty(txt_exiturl) Then
            work.Add(String.Format("add exit link to ""{0}""", Me.txt_exiturl))
            If Not String.IsNullOrEmpty(txt_exittxt) Then work.Add(String.Format("with link text ""{0}""", Me.txt_exittxt))
        End If
        If Not String.IsNullOrEmpty(Me.html_title) Then
            work.Add(String.Format("with html title ""{0}""", Me.html_title))
        End If

        Return String.Join(", ", work.ToArray)
    End Function

    ' Return the command line for this set of options
    Public Function CommandLine() As String
        ' Switches come first, then -o, then the input files; e.g. frame defaults, title T and
        ' input C:\s\a.exp give -comment-before -truncate -title "T" followed by a.exp in its
        ' QuotePath form.
        Dim work As New List(Of String)

        ' Combination file/frame info
        If Me.do_frame Then
            Select Case Me.comment_location
                Case CommentEnum.IsBefore
                    work.Add("-comment-before")
                Case CommentEnum.IsAfter
                    work.Add("-comment-after")
                Case CommentEnum.IsWithin
                    ' IsWithin is passed as -comment-global.
                    work.Add("-comment-global")
            End Select
        Else
            work.Add("-onefile")
        End If

        If Me.do_shortnames Then work.Add("-truncate")
        If Me.do_hide_empty Then work.Add("-hide")
        If Me.do_no_boilerplate Then work.Add("-terse")
        If Me.do_no_javascript Then work.Add("-nojs")
        ' Ten is treated as the converter's default and left off.
        If Me.maxsubtypes <> 10 Then work.Add(String.Format("-maxsubtypes {0}", Me.maxsubtypes))
        If Me.do_exitlink And Not String.IsNullOrEmpty(txt_exiturl) Then
            work.Add(String.Format("-exit ""{0}""", Me.txt_exiturl))
            If Not String.IsNullOrEmpty(txt_exittxt) Then work.Add(String.Format("-exittext ""{0}""", Me.txt_exittxt))
        End If
        If Not String.IsNullOrEmpty(Me.html_title) Then
            work.Add(String.Format("-title ""{0}""", Me.html_title))
        End If

        ' Add output directory
        If Not IsEmptyOutputDir() Then
            work.Add("-o " & UserSettings.QuotePath(output_dir))
        End If

        ' Express filename
        Dim wkg_dir As String = Me.GetWorkingDirFromInputFile()

        ' Add multiples (quoted due to possible spaces)
        For Each f In inlst
            If String.IsNullOrEmpty(f) Then Continue For

            ' A trailing separator is added to the directory so C:\sx\b.exp is not taken as lying
            ' under C:\s; the test ignores case.
            If Not String.IsNullOrEmpty(f) AndAlso f.StartsWith(wkg_dir.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then
                ' Files under the first input's directory become relative, e.g. C:\s\sub\b.exp
                ' becomes sub\b.exp after the separator is trimmed; a relative path resolves
                ' against the converter's working directory.
                f = f.Remove(0, wkg_dir.Length)
                f = f.TrimStart(New Char() {Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar})
            End If
            work.Add(UserSettings.QuotePath(f))
        Next

        ' Items are joined by single spaces; paths and quoted texts keep their own quoting.
        Return String.Join(" ", work.ToArray)
    End Function
End Class
