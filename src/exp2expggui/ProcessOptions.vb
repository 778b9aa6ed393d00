' Holds the settings for one run of the EXPRESS-G layout tool and turns them into that tool's
' command line. Input paths live in a list, and the input_file property shows and parses that list
' as one quoted string, raising PropertyChanged so a bound control follows. The other options are
' plain fields. LoadDefaults, LoadUserSettings and SaveUserSettings move them to and from
' UserSettings under the "Options" section, and the _changed flag lets SaveUserSettings skip
' writing when nothing was marked changed. ToString and CommandLine read the same fields to give a
' readable summary and the argument string, with the inputs last.
Imports System.ComponentModel

Public Class ProcessOptions
    Implements INotifyPropertyChanged

    Public execname As String = "express2expg"
    Public execdesc As String = "EXPRESS-G Layout"

    Public Event PropertyChanged As PropertyChangedEventHandler _
        Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Set only by Changed and by the output_file setter. Edits to the public fields go unnoticed
    ''' unless the caller also calls Changed, and otherwise SaveUserSettings writes nothing.
    ''' </summary>
    Private _changed As Boolean
    Sub Changed()
        _changed = True
    End Sub
    Private _infn As String
    ''' <summary>
    ''' Holds each cleaned input path in order; the first non-empty entry decides the working
    ''' directory and the default output name.
    ''' </summary>
    Private inlst As New List(Of String)
    ''' <summary>
    ''' Zero files gives the prompt text, one gives the bare path, and more give each path quoted
    ''' and joined by spaces, so a.exp and b c.exp become "a.exp" "b c.exp".
    ''' </summary>
    Property input_file() As String
        Get
            If inlst.Count = 0 Then
                Return My.Resources.FilePrompt
            ElseIf inlst.Count = 1 Then
                Return inlst.Item(0)
            Else
                Return """" + String.Join(""" """, inlst.ToArray) + """"
            End If
        End Get
        Set(ByVal value As String)
            inlst.Clear()
            ' An empty value leaves no files and, like any other value, tells the bound box.
            If String.IsNullOrEmpty(value) Then value = String.Empty
            ' Splitting only on quotes keeps an unquoted path with spaces whole. The quoted form
            ' from the getter splits into a.exp, a lone space and b c.exp, and the space piece is
            ' skipped below.
            Dim vals = value.Split(New Char() {""""c}, StringSplitOptions.RemoveEmptyEntries)
            For Each val In vals
                If String.IsNullOrEmpty(val.Trim) Then Continue For
                inlst.Add(UserSettings.CleanPath(val))
            Next
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("input_file"))
        End Set
    End Property
    ''' <summary>
    ''' Takes paths that are already separate, with the same blank-skipping and cleaning as the
    ''' input_file setter, and raises the same notification.
    ''' </summary>
    Sub SetMultiInputFile(o As String())
        inlst.Clear()
        For Each val In o
            If String.IsNullOrEmpty(val.Trim) Then Continue For
            inlst.Add(UserSettings.CleanPath(val))
        Next
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("input_file"))
    End Sub
    Function GetMultiInputFiles() As List(Of String)
        ' Returns the list itself, so a caller that edits it changes the inputs without raising
        ' PropertyChanged.
        Return inlst
    End Function
    Function IsEmptyInputFile() As Boolean
        Return inlst.Count = 0
    End Function

    Private _wsfile As String
    Property workingset_file() As String
        Get
            Return _wsfile
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                _wsfile = String.Empty
            Else
                _wsfile = UserSettings.CleanPath(value)
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("workingset_file"))
        End Set
    End Property
    Private _outfile As String
    ''' <summary> may be unqualified in which case base on input_file</summary>
    Property output_file() As String
        Get
            Return _outfile
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                _outfile = String.Empty
            Else
                _outfile = UserSettings.CleanPath(value)
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("output_file"))
            ' Of the properties, only output_file marks the options as changed.
            Changed()
        End Set
    End Property

    ''' <summary> attempt to determine target file based on input and output filenames </summary>
    ''' <remarks> really only useful when output_file isn't specified </remarks>
    Public Function GetStartupEXPGFile() As String
        ' Three cases apply. An empty output uses the first input with an .exg extension, a rooted
        ' output is used as it is, and a bare name goes into the first input's folder. For
        ' example, with input C:\s\m.exp, output out.exg gives C:\s\out.exg and no output gives
        ' C:\s\m.exg.
        Dim lout = Me.output_file()
        If String.IsNullOrEmpty(lout) Then
            Return IO.Path.ChangeExtension(Me.GetMultiInputFiles.Item(0), "exg")
        End If
        If IO.Path.IsPathRooted(lout) Then
            'fully qualified, use as-is
            Return lout
        End If
        Return IO.Path.Combine(Me.GetWorkingDirFromInputFile(), Me.output_file)
    End Function

    ''' <summary> determine preferred working dir from the first input file </summary>
    Public Function GetWorkingDirFromInputFile() As String
        'clumsy way to get the first input file in the group of possible files
        For Each s In inlst
            ' Blank entries are passed over so the first real path wins; with no real path the
            ' function returns Nothing.
            If String.IsNullOrEmpty(s) Then Continue For
            Return IO.Path.GetDirectoryName(s)
        Next
        Return Nothing
    End Function

    ' ========== Misc. options
    Enum LineBreakEnum As Integer
        ''' <summary>
        ''' The members keep their values 0, 1 and 2, which SaveDword stores and LoadUserSettings
        ''' reads back, so reordering them would change the meaning of saved settings.
        ''' </summary>
        Normal
        FarBreak
        NoBreak
    End Enum
    Public do_break As LineBreakEnum

    ' ========== Numeric value options
    Public refstart As Integer
    ' ========== Boolean value options
    Public do_cuttopage As Boolean
    Public do_fulltree As Boolean
    Public do_direct As Boolean
    Public do_diagonals As Boolean
    Public do_landscape As Boolean
    Public do_verbose As Boolean
    Public do_index As Boolean
    ' ========== Page format options
    Public pg_size As String
    ''' <summary>
    ''' Width and height are used only when pg_size is "Custom". Any other pg_size names the page,
    ''' and "A" is the size that adds no option.
    ''' </summary>
    Public pg_custwid As Double
    Public pg_custht As Double
    Public pg_font As Drawing.Font

    ' ==========================================================================
    Sub New()
        LoadDefaults()
    End Sub
    Public Sub LoadDefaults()
        ' Going through the setters clears the input list and raises PropertyChanged for each path
        ' property, so bound controls show the cleared state.
        input_file = String.Empty
        workingset_file = String.Empty
        output_file = String.Empty

        do_break = LineBreakEnum.Normal
        refstart = 1

        do_cuttopage = True
        do_fulltree = True
        do_direct = False
        do_diagonals = False
        do_landscape = False
        do_verbose = False
        do_index = False

        pg_size = "A"
        pg_custwid = 7.5
        pg_custht = 10.0
        pg_font = Nothing

        ' Reset last because the output_file setter above has just set the flag.
        _changed = False
    End Sub
    ''' <summary>
    ''' Assumes all the values are specified in the registry, 
    ''' if no value or default values are specified in the registry,
    ''' then you may get values of the variables not in the default initialization
    ''' </summary>
    Public Sub LoadUserSettings()
        ' why not just run a static constructor?
        ' problem is I need to e.g. save the options through the Options page, but
        ' the options page's handles are only initialized with respect to time.
        LoadDefaults()
        ' Each query passes the current default as its fallback, so a missing value keeps what
        ' LoadDefaults set.
        do_break = UserSettings.QueryDword("Options", "Break Lines", do_break)
        ' A stored number outside the enum, such as 7, falls back to Normal.
        If Not [Enum].IsDefined(GetType(LineBreakEnum), do_break) Then
            do_break = ProcessOptions.LineBreakEnum.Normal
        End If
        refstart = UserSettings.QueryDword("Options", "Reference Start", refstart)
        do_cuttopage = UserSettings.QueryBoolean("Options", "Cut To Page", do_cuttopage)
        do_fulltree = UserSettings.QueryBoolean("Options", "Full Tree", do_fulltree)
        do_direct = UserSettings.QueryBoolean("Options", "Direct", do_direct)
        do_diagonals = UserSettings.QueryBoolean("Options", "Diagonal", do_diagonals)
        do_landscape = UserSettings.QueryBoolean("Options", "Landscape", do_landscape)
        do_verbose = UserSettings.QueryBoolean("Options", "Verbose", do_verbose)
        do_index = UserSettings.QueryBoolean("Options", "Index", do_index)
        pg_size = UserSettings.QueryString("Options", "Page Size", pg_size)
        ' Width and height are stored as text; text that does not parse leaves the default 7.5 or
        ' 10.0 in place.
        Dim strv = UserSettings.QueryString("Options", "Custom Width", CStr(pg_custwid))
        Dim numv As Double
        If Double.TryParse(strv, numv) Then pg_custwid = numv
        strv = UserSettings.QueryString("Options", "Custom Height", CStr(pg_custht))
        If Double.TryParse(strv, numv) Then pg_custht = numv
        strv = UserSettings.QueryString("Options", "Font", String.Empty)
        If Not String.IsNullOrEmpty(strv) Then
            ' from http://www.codeproject.com/KB/cpp/Serializable_fonts.aspx
            Try
                Dim lFontConverter As System.ComponentModel.TypeConverter = ComponentModel.TypeDescriptor.GetConverter(GetType(Font))
                ' The string is the invariant-culture form written by SaveUserSettings. Any
                ' failure to convert leaves no font rather than stopping the load.
                pg_font = DirectCast(lFontConverter.ConvertFromInvariantString(strv), Font)
            Catch ex As Exception
                pg_font = Nothing
            End Try
        End If

        ' Loading is not a change, so a save right after it writes nothing.
        _changed = False
    End Sub
    Public Sub SaveUserSettings()
        If Not _changed Then Return
        UserSettings.SaveDword("Options", "Break Lines", do_break)
        UserSettings.SaveDword("Options", "Reference Start", refstart)
        UserSettings.SaveBoolean("Options", "Cut To Page", do_cuttopage)
        UserSettings.SaveBoolean("Options", "Full Tree", do_fulltree)
        UserSettings.SaveBoolean("Options", "Direct", do_direct)
        UserSettings.SaveBoolean("Options", "Diagonal", do_diagonals)
        UserSettings.SaveBoolean("Options", "Landscape", do_landscape)
        UserSettings.SaveBoolean("Options", "Verbose", do_verbose)
        UserSettings.SaveBoolean("Options", "Index", do_index)
        UserSettings.SaveString("Options", "Page Size", pg_size)
        ' Custom width and height are written only for the "Custom" size, so with another size the
        ' stored dimensions from an earlier custom page stay as they were.
        If pg_size = "Custom" Then
            UserSettings.SaveString("Options", "Custom Width", CStr(pg_custwid))
            UserSettings.SaveString("Options", "Custom Height", CStr(pg_custht))
        End If
        If pg_font IsNot Nothing Then
            Dim strv As String
            Dim lFontConverter As System.ComponentModel.TypeConverter = ComponentModel.TypeDescriptor.GetConverter(GetType(Font))
            strv = lFontConverter.ConvertToInvariantString(pg_font)
            UserSettings.SaveString("Options", "Font", strv)
        Else
            ' An empty string is what LoadUserSettings treats as no font.
            UserSettings.SaveString("Options", "Font", String.Empty)
        End If

        _changed = False
    End Sub
    ''' <summary> Return Human-Readable description of options </summary>
    Overrides Function ToString() As String
        Dim ostr As New List(Of String)
        ostr.Add("Generate EXPRESS-G diagram")
        ' A default option is left out of the summary: Normal break, refstart 1 and page size "A"
        ' add nothing. For example, FarBreak with refstart 3 and the other defaults gives
        ' "Generate EXPRESS-G diagram, break far lines, begin references at 3, align to page,
        ' preserve full trees".
        Select Case do_break
            Case LineBreakEnum.FarBreak : ostr.Add("break far lines")
            Case LineBreakEnum.NoBreak : ostr.Add("never break lines")
        End Select
        If refstart <> 1 Then ostr.Add(String.Format("begin references at {0}", refstart))
        If do_cuttopage Then ostr.Add("align to page")
        If do_fulltree Then ostr.Add("preserve full trees")
        If do_direct Then ostr.Add("use direct inter-schema links")
        If do_diagonals Then ostr.Add("allow diagonal lines")
        If pg_size = "Custom" Then
            ostr.Add(String.Format("{0}x{1} custom page", pg_custwid, pg_custht))
        ElseIf pg_size <> "A" Then
            ostr.Add(String.Format("{0} page size", pg_size))
        End If
        If do_landscape Then ostr.Add("landscape orientation")
        If pg_font IsNot Nothing Then ostr.Add(String.Format("{0}, {1}pt font", pg_font.Name, pg_font.SizeInPoints))
        If do_verbose Then ostr.Add("verbose output")
        If do_index Then ostr.Add("generate page index")
        If Not String.IsNullOrEmpty(workingset_file) _
            Then ostr.Add(String.Format("use workingset file ""{0}""", workingset_file))
        Return String.Join(", ", ostr.ToArray())
    End Function
    Function CommandLine() As String
        Dim cmdopt As New List(Of String)

        ' The options follow the same conditions as ToString, so the summary and the arguments
        ' name the same choices; the input files come last.
        Select Case do_break
            Case LineBreakEnum.FarBreak : cmdopt.Add("-farbreak")
            Case LineBreakEnum.NoBreak : cmdopt.Add("-nobreak")
        End Select
        If refstart <> 1 Then cmdopt.Add(String.Format("-ref {0}", refstart))
        If do_cuttopage Then cmdopt.Add("-cuttopage")
        If do_fulltree Then cmdopt.Add("-fulltree")
        If do_direct Then cmdopt.Add("-direct")
        If do_diagonals Then cmdopt.Add("-diagonals")
        If do_landscape Then cmdopt.Add("-landscape")
        If pg_size = "Custom" Then
            ' Numbers are written with a decimal point whatever the user's culture.
            cmdopt.Add(String.Format(Globalization.CultureInfo.InvariantCulture, "-pagewidth {0}", pg_custwid))
            cmdopt.Add(String.Format(Globalization.CultureInfo.InvariantCulture, "-pageheight {0}", pg_custht))
        ElseIf pg_size <> "A" Then
            cmdopt.Add(String.Format("-pagesize {0}", pg_size))
        End If
        If pg_font IsNot Nothing Then
            Dim f = pg_font
            Dim style, unstyle As String
            style = String.Empty
            ' Each style field becomes a single space when empty, so no bar-separated field is
            ' ever blank. For example, a 10pt bold Arial font gives -fontname "|Arial|10|Bold|
            ' |0|0" -fontsize 10.
            If f.Bold Then style += "Bold"
            If f.Italic Then style += "Italic"
            If String.IsNullOrEmpty(style) Then style = " "
            unstyle = String.Empty
            If f.Underline Then unstyle += "Underline"
            If f.Strikeout Then unstyle += "Strike"
            If String.IsNullOrEmpty(unstyle) Then unstyle = " "

            cmdopt.Add(String.Format(Globalization.CultureInfo.InvariantCulture, "-fontname ""|{0}|{1}|{2}|{3}|0|0""", _
                                     f.Name, f.SizeInPoints, style, unstyle))
            cmdopt.Add(String.Format(Globalization.CultureInfo.InvariantCulture, "-fontsize {0}", f.SizeInPoints))
        End If
        If do_verbose Then cmdopt.Add("-v")
        If do_index Then cmdopt.Add("-index")
        If Not String.IsNullOrEmpty(workingset_file) Then
            cmdopt.Add("-workingset " + UserSettings.QuotePath(workingset_file))
        End If
        If Not String.IsNullOrEmpty(output_file) Then
            ' ensure output file uses .exg extension
            If Not IO.Path.GetExtension(output_file).Equals(".exg", StringComparison.OrdinalIgnoreCase) Then
                ' Assigning through the property raises PropertyChanged and marks the options
                ' changed, so building the command line can rewrite the stored output name;
                ' out.txt becomes out.exg.
                output_file = IO.Path.ChangeExtension(output_file, "exg")
            End If
            cmdopt.Add("-f " + UserSettings.QuotePath(output_file))
        End If

        ' Inputs under the first input's folder are passed relative to it, so they match the
        ' working directory the process is started in.
        Dim sdir = Me.GetWorkingDirFromInputFile()
        For Each infn In inlst
            If String.IsNullOrEmpty(infn) Then Continue For
            ' Trimming and then appending one separator lets C:\s match C:\s\sub\a.exp, which
            ' gives sub\a.exp, but not C:\s2\a.exp, which stays absolute.
            If Not String.IsNullOrEmpty(infn) AndAlso _
                infn.StartsWith(sdir.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then
                ' Removing sdir.Length characters and trimming separators also copes with a folder
                ' such as C:\ that already ends in a separator.
                infn = infn.Remove(0, sdir.Length).TrimStart( _
                 IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar)
            End If
            cmdopt.Add(UserSettings.QuotePath(infn))
        Next

        Return String.Join(" ", cmdopt.ToArray())
    End Function
End Class
