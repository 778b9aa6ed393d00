' Holds the settings for one run of the EXPRESS compiler front end and turns them into two
' strings: a comma-separated summary (ToString) and the argument line for the executable
' (CommandLine). LoadDefaults assigns every option, LoadUserSettings reads the persisted ones
' through UserSettings on top of those defaults, and SaveUserSettings writes them back only after
' Changed() has set the dirty flag. The input file list, workingset file and working directory are
' not persisted; they are cleaned through UserSettings.CleanPath and announced through
' PropertyChanged so bound controls refresh. CommandLine makes input paths relative to the working
' directory when they lie beneath it.
Imports System.ComponentModel

Public Class ProcessOptions
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Declaration order fixes the numbers stored as DWORDs, Level0 = 0 up to Level3xx = 5, so
    ''' reordering members changes the meaning of saved settings; Level3xx is the default and adds
    ''' no -level argument.
    ''' </summary>
    Public Enum CheckEnum
        Level0
        Level1
        Level2
        Level3
        Level3x
        Level3xx
    End Enum

    ''' <summary>
    ''' Always is the default and emits nothing; Local maps to -nopath and Never to -noload in
    ''' CommandLine.
    ''' </summary>
    Public Enum LoadEnum
        Always
        Local
        Never
    End Enum

    ''' <summary>
    ''' ErrorsOnly maps to -nostrict and Pedantic to -verystrict; ErrorsAndWarn is the default and
    ''' emits no argument.
    ''' </summary>
    Public Enum ReportEnum
        ErrorsOnly
        ErrorsAndWarn
        Pedantic
    End Enum

    ''' <summary>
    ''' LocalCheck is the default and emits nothing; GlobalCheck and NoCheck become -attcheck global
    ''' and -attcheck none, and only when gen_cxx is set.
    ''' </summary>
    Public Enum AttCheckEnum
        LocalCheck
        GlobalCheck
        NoCheck
    End Enum

    ''' <summary>
    ''' ROSE is the default and has no Case in ToString or CommandLine, so it emits nothing; SDAI
    ''' and SDAIFull give -namestyle sdai and -namestyle fullsdai, only with gen_cxx set.
    ''' </summary>
    Public Enum NameStyleEnum
        ROSE
        SDAI
        SDAIFull
    End Enum


    ''' <summary>
    ''' Raised by the input_file, workingset_file and working_dir setters and by SetMultiInputFile,
    ''' naming the property so a bound control reloads it; the public option fields raise nothing.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public execname As String = "expfront"
    Public execdesc As String = "EXPRESS Compiler"

    ' flag showing that Changed() method has been called
    ' when true, user wants to save these changes
    Private _changed As Boolean

    Private _infn As String

    ''' <summary>
    ''' Backing list for input_file; holds cleaned, non-blank paths in the order given, and
    ''' CommandLine appends them last in that order.
    ''' </summary>
    Private inlst As New List(Of String)
    Private _wsfile As String
    Private _workdir As String

    ''' <summary>
    ''' These options are plain public fields, so writing them raises no PropertyChanged and does
    ''' not set _changed; callers call Changed() themselves when a save is wanted.
    ''' </summary>
    Public gen_cxx As Boolean
    Public do_rose_with_cxx As Boolean
    Public do_rose_with_dict As Boolean
    Public do_rose_force As Boolean
    Public do_aggfiles As Boolean
    Public do_derived As Boolean
    Public do_inverse As Boolean
    Public do_novirtual As Boolean
    Public do_attcheck As AttCheckEnum
    Public do_namestyle As NameStyleEnum
    ''' <summary>
    ''' Compared with the defaults "h", "cxx" and "classes" in ToString and CommandLine; only a
    ''' different value produces -hext, -cext or -o.
    ''' </summary>
    Public ext_hfile As String
    Public ext_cfile As String
    Public class_dir As String
    Public do_prefix As Boolean
    Public txt_prefix As String
    Public do_onlyschemas As Boolean
    ''' <summary>
    ''' txt_onlyschemas, txt_onlyents, txt_expx_supress and txt_expx_force may hold several names
    ''' separated by spaces, commas or semicolons; CommandLine splits them and emits one argument
    ''' per name.
    ''' </summary>
    Public txt_onlyschemas As String
    Public do_onlyents As Boolean
    Public txt_onlyents As String
    Public gen_dict As Boolean
    Public do_expx_writeall As Boolean
    Public do_expx_supress As Boolean
    Public txt_expx_supress As String
    Public do_expx_force As Boolean
    Public txt_expx_force As String
    Public gen_shtolo As Boolean
    Public do_shtolo_main As Boolean
    Public txt_shtolo_main As String
    Public do_shtolo_file As Boolean
    Public txt_shtolo_file As String
    Public load_schemas As LoadEnum
    Public report_level As ReportEnum
    Public check_level As CheckEnum
    Public do_force As Boolean
    Public do_ignore_precomp As Boolean
    Public do_ignore_missing As Boolean
    Public do_ignore_file As Boolean
    Public txt_ignore_file As String

    ''' <summary>
    ''' Marks the options dirty so the next SaveUserSettings writes them; LoadDefaults,
    ''' LoadUserSettings and a completed save clear the flag again.
    ''' </summary>
    Public Sub Changed()
        _changed = True
    End Sub

    ''' <summary>
    ''' Presents the input list as one string: the resource prompt when empty, the bare path for one
    ''' file, and for several each path wrapped in double quotes and joined by spaces, e.g. C:\a.exp
    ''' and C:\b.exp give "C:\a.exp" "C:\b.exp".
    ''' </summary>
    Public Property input_file() As String
        Get
            If inlst.Count = 0 Then
                Return My.Resources.FilePrompt
            ElseIf inlst.Count = 1 Then
                Return inlst(0)
            Else
                Return """" + String.Join(""" """, inlst.ToArray()) + """"
            End If
        End Get
        Set(ByVal value As String)
            inlst.Clear()
            ' Replacing Nothing with an empty string keeps the Split below from being called on a
            ' null reference.
            If String.IsNullOrEmpty(value) Then
                ' An empty value clears the list and, like any other value, tells the bound box.
                value = String.Empty
            End If
            ' Splitting on the quote character undoes the getter's format: "C:\a.exp" "C:\b.exp"
            ' yields C:\a.exp, a single space and C:\b.exp, and the blank middle piece is skipped,
            ' leaving two entries. An unquoted string stays whole, spaces included, as one path.
            For Each sfn In value.Split({""""c}, StringSplitOptions.RemoveEmptyEntries)
                If String.IsNullOrEmpty(sfn.Trim()) Then
                    Continue For
                End If
                inlst.Add(UserSettings.CleanPath(sfn))
            Next
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("input_file"))
        End Set
    End Property

    ''' <summary>
    ''' Replaces the input list from an array with no quote splitting; blank elements are dropped,
    ''' the rest pass through CleanPath, and bound controls are then told that input_file changed.
    ''' </summary>
    Public Sub SetMultiInputFile(ByVal value() As String)
        inlst.Clear()
        For Each sfn In value
            If String.IsNullOrEmpty(sfn.Trim()) Then
                Continue For
            End If
            inlst.Add(UserSettings.CleanPath(sfn))
        Next
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("input_file"))
    End Sub

    ''' <summary>
    ''' Returns the live backing list, not a copy, so edits by the caller change the inputs
    ''' CommandLine uses without raising PropertyChanged.
    ''' </summary>
    Public Function GetMultiInputFiles() As List(Of String)
        Return inlst
    End Function

    Public Function IsEmptyInputFile() As Boolean
        Return inlst.Count = 0
    End Function

    ''' <summary>
    ''' Null or empty is stored as String.Empty so ToString and CommandLine can test it with
    ''' IsNullOrEmpty; other values are cleaned. Unlike working_dir, this setter does not call
    ''' Changed().
    ''' </summary>
    Public Property workingset_file() As String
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

    ''' <summary>
    ''' An empty value makes CommandLine fall back to the folder of the first input file.
    ''' </summary>
    Public Property working_dir() As String
        Get
            Return _workdir
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                _workdir = String.Empty
            Else
                _workdir = UserSettings.CleanPath(value)
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("working_dir"))
            ' Marks the options dirty, which is why LoadDefaults must clear _changed after it
            ' assigns working_dir.
            Changed()
        End Set
    End Property

    'returns the directory of the first non-empty input file
    Public Function GetWorkingDirFromInputFile() As String
        ' Example: entries "" and C:\proj\a.exp give C:\proj; with no non-empty entry the loop
        ' ends and the result is Nothing.
        For Each inf As String In inlst
            If String.IsNullOrEmpty(inf) Then
                Continue For
            End If
            Return IO.Path.GetDirectoryName(inf)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Starting from the defaults leaves every string option non-null and _changed False; persisted
    ''' values are read only when LoadUserSettings is called.
    ''' </summary>
    Public Sub New()
        LoadDefaults()
    End Sub

    ''' <summary>
    ''' Assigning through the three properties raises PropertyChanged for each, and working_dir also
    ''' sets _changed, so the flag is reset at the end.
    ''' </summary>
    Public Sub LoadDefaults()
        input_file = String.Empty
        workingset_file = String.Empty
        working_dir = String.Empty
        gen_cxx = False
        do_rose_with_cxx = True
        do_rose_with_dict = True
        do_rose_force = False
        do_aggfiles = False
        do_derived = False
        do_inverse = False
        do_novirtual = False
        do_prefix = False
        txt_prefix = String.Empty
        do_onlyschemas = False
        txt_onlyschemas = String.Empty
        do_onlyents = False
        txt_onlyents = String.Empty
        ext_hfile = "h"
        ext_cfile = "cxx"
        class_dir = "classes"
        do_attcheck = AttCheckEnum.LocalCheck
        do_namestyle = NameStyleEnum.ROSE
        gen_dict = False
        do_expx_writeall = True
        do_expx_supress = False
        txt_expx_supress = String.Empty
        do_expx_force = False
        txt_expx_force = String.Empty
        gen_shtolo = False
        do_shtolo_main = False
        txt_shtolo_main = String.Empty
        do_shtolo_file = False
        txt_shtolo_file = String.Empty
        load_schemas = LoadEnum.Always
        report_level = ReportEnum.ErrorsAndWarn
        check_level = CheckEnum.Level3xx
        do_force = False
        do_ignore_precomp = False
        do_ignore_missing = False
        do_ignore_file = False
        txt_ignore_file = String.Empty
        ' Must stay last: the working_dir assignment above has already set the flag.
        _changed = False
    End Sub

    ''' <summary>
    ''' Resets to defaults first, so each Query call gets the default as its fallback for a missing
    ''' value; input files, workingset file and working directory end up empty because they are not
    ''' stored.
    ''' </summary>
    Public Sub LoadUserSettings()
        LoadDefaults()
        gen_cxx = UserSettings.QueryBoolean("C++ Options", "Generate", gen_cxx)
        do_rose_with_cxx = UserSettings.QueryBoolean("C++ Options", "ROSE with C++", do_rose_with_cxx)
        do_aggfiles = UserSettings.QueryBoolean("C++ Options", "Aggregate Files", do_aggfiles)
        do_derived = UserSettings.QueryBoolean("C++ Options", "Derived Atts", do_derived)
        do_inverse = UserSettings.QueryBoolean("C++ Options", "Inverse Atts", do_inverse)
        do_novirtual = UserSettings.QueryBoolean("C++ Options", "Avoid Virtual", do_novirtual)
        do_prefix = UserSettings.QueryBoolean("C++ Options", "Prefix", do_prefix)
        txt_prefix = UserSettings.QueryString("C++ Options", "Prefix Text", txt_prefix)
        do_onlyents = UserSettings.QueryBoolean("C++ Options", "Entity Only", do_onlyents)
        txt_onlyents = UserSettings.QueryString("C++ Options", "Entity Only Names", txt_onlyents)
        do_onlyschemas = UserSettings.QueryBoolean("C++ Options", "Schema Only", do_onlyschemas)
        txt_onlyschemas = UserSettings.QueryString("C++ Options", "Schema Only Names", txt_onlyschemas)
        ext_hfile = UserSettings.QueryString("C++ Options", "Header FileExt", ext_hfile)
        ext_cfile = UserSettings.QueryString("C++ Options", "Body FileExt", ext_cfile)
        class_dir = UserSettings.QueryString("C++ Options", "Class Dir", class_dir)
        ' Enum options are stored as DWORDs; a number outside the declared members, such as 7 for
        ' Attribute Check, fails IsDefined and falls back to the same default LoadDefaults uses.
        do_attcheck = CType(UserSettings.QueryDword("C++ Options", "Attribute Check", do_attcheck), AttCheckEnum)
        If Not [Enum].IsDefined(GetType(AttCheckEnum), do_attcheck) Then do_attcheck = AttCheckEnum.LocalCheck
        do_namestyle = CType(UserSettings.QueryDword("C++ Options", "Name Style", do_namestyle), NameStyleEnum)
        If Not [Enum].IsDefined(GetType(NameStyleEnum), do_namestyle) Then do_namestyle = NameStyleEnum.ROSE
        gen_dict = UserSettings.QueryBoolean("Dictionary Options", "Generate", gen_dict)
        do_expx_writeall = UserSettings.QueryBoolean("Dictionary Options", "WriteAll", do_expx_writeall)
        do_expx_supress = UserSettings.QueryBoolean("Dictionary Options", "Supress", do_expx_supress)
        txt_expx_supress = UserSettings.QueryString("Dictionary Options", "Supress Names", txt_expx_supress)
        do_expx_force = UserSettings.QueryBoolean("Dictionary Options", "Force", do_expx_force)
        txt_expx_force = UserSettings.QueryString("Dictionary Options", "Force Names", txt_expx_force)
        do_rose_with_dict = UserSettings.QueryBoolean("Dictionary Options", "ROSE with Dict", do_rose_with_dict)
        do_rose_force = UserSettings.QueryBoolean("Dictionary Options", "ROSE Force", do_rose_force)
        gen_shtolo = UserSettings.QueryBoolean("Shtolo Options", "Generate", gen_shtolo)
        do_shtolo_main = UserSettings.QueryBoolean("Shtolo Options", "Main Schema", do_shtolo_main)
        txt_shtolo_main = UserSettings.QueryString("Shtolo Options", "Main Schema Name", txt_shtolo_main)
        do_shtolo_file = UserSettings.QueryBoolean("Shtolo Options", "File Base", do_shtolo_file)
        txt_shtolo_file = UserSettings.QueryString("Shtolo Options", "File Base Name", txt_shtolo_file)
        load_schemas = CType(UserSettings.QueryDword("Options", "Load Schemas", load_schemas), LoadEnum)
        If Not [Enum].IsDefined(GetType(LoadEnum), load_schemas) Then load_schemas = LoadEnum.Always
        report_level = CType(UserSettings.QueryDword("Options", "Report Level", report_level), ReportEnum)
        If Not [Enum].IsDefined(GetType(ReportEnum), report_level) Then report_level = ReportEnum.ErrorsAndWarn
        check_level = CType(UserSettings.QueryDword("Options", "Check Level", check_level), CheckEnum)
        If Not [Enum].IsDefined(GetType(CheckEnum), check_level) Then check_level = CheckEnum.Level3xx
        do_force = UserSettings.QueryBoolean("Options", "Force", do_force)
        do_ignore_precomp = UserSettings.QueryBoolean("Options", "Ignore Precompiled", do_ignore_precomp)
        do_ignore_missing = UserSettings.QueryBoolean("Options", "Ignore Missing", do_ignore_missing)
        do_ignore_file = UserSettings.QueryBoolean("Options", "Ignore File", do_ignore_file)
        txt_ignore_file = UserSettings.QueryString("Options", "Ignore Filename", txt_ignore_file)
        ' Loading alone leaves nothing to save.
        _changed = False
    End Sub

    ''' <summary>
    ''' Writes only when Changed() has been called since the last load or save. Section and key
    ''' names must match those read in LoadUserSettings; "Generate" appears in three sections and is
    ''' told apart only by the section.
    ''' </summary>
    Public Sub SaveUserSettings()
        If Not _changed Then Return
        UserSettings.SaveBoolean("C++ Options", "Generate", gen_cxx)
        UserSettings.SaveBoolean("C++ Options", "ROSE with C++", do_rose_with_cxx)
        UserSettings.SaveBoolean("C++ Options", "Aggregate Files", do_aggfiles)
        UserSettings.SaveBoolean("C++ Options", "Derived Atts", do_derived)
        UserSettings.SaveBoolean("C++ Options", "Inverse Atts", do_inverse)
        UserSettings.SaveBoolean("C++ Options", "Avoid Virtual", do_novirtual)
        UserSettings.SaveBoolean("C++ Options", "Prefix", do_prefix)
        UserSettings.SaveString("C++ Options", "Prefix Text", txt_prefix)
        UserSettings.SaveBoolean("C++ Options", "Entity Only", do_onlyents)
        UserSettings.SaveString("C++ Options", "Entity Only Names", txt_onlyents)
        UserSettings.SaveBoolean("C++ Options", "Schema Only", do_onlyschemas)
        UserSettings.SaveString("C++ Options", "Schema Only Names", txt_onlyschemas)
        UserSettings.SaveString("C++ Options", "Header FileExt", ext_hfile)
        UserSettings.SaveString("C++ Options", "Body FileExt", ext_cfile)
        UserSettings.SaveString("C++ Options", "Class Dir", class_dir)
        UserSettings.SaveDword("C++ Options", "Attribute Check", do_attcheck)
        UserSettings.SaveDword("C++ Options", "Name Style", do_namestyle)
        UserSettings.SaveBoolean("Dictionary Options", "Generate", gen_dict)
        UserSettings.SaveBoolean("Dictionary Options", "WriteAll", do_expx_writeall)
        UserSettings.SaveBoolean("Dictionary Options", "Supress", do_expx_supress)
        UserSettings.SaveString("Dictionary Options", "Supress Names", txt_expx_supress)
        UserSettings.SaveBoolean("Dictionary Options", "Force", do_expx_force)
        UserSettings.SaveString("Dictionary Options", "Force Names", txt_expx_force)
        UserSettings.SaveBoolean("Dictionary Options", "ROSE with Dict", do_rose_with_dict)
        UserSettings.SaveBoolean("Dictionary Options", "ROSE Force", do_rose_force)
        UserSettings.SaveBoolean("Shtolo Options", "Generate", gen_shtolo)
        UserSettings.SaveBoolean("Shtolo Options", "Main Schema", do_shtolo_main)
        UserSettings.SaveString("Shtolo Options", "Main Schema Name", txt_shtolo_main)
        UserSettings.SaveBoolean("Shtolo Options", "File Base", do_shtolo_file)
        UserSettings.SaveString("Shtolo Options", "File Base Name", txt_shtolo_file)
        UserSettings.SaveDword("Options", "Load Schemas", load_schemas)
        UserSettings.SaveDword("Options", "Report Level", report_level)
        UserSettings.SaveDword("Options", "Check Level", check_level)
        UserSettings.SaveBoolean("Options", "Force", do_force)
        UserSettings.SaveBoolean("Options", "Ignore Precompiled", do_ignore_precomp)
        UserSettings.SaveBoolean("Options", "Ignore Missing", do_ignore_missing)
        UserSettings.SaveBoolean("Options", "Ignore File", do_ignore_file)
        UserSettings.SaveString("Options", "Ignore Filename", txt_ignore_file)
        _changed = False
    End Sub

    ''' <summary>
    ''' Builds a readable summary in the same order as CommandLine, naming only values that differ
    ''' from the defaults; e.g. the defaults with gen_cxx set give "Compile EXPRESS, generate C++
    ''' classes, generate ROSE data dictionary".
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim s As New List(Of String)
        s.Add("Compile EXPRESS")
        Select Case check_level
            Case CheckEnum.Level0
                s.Add("level 0 checking (syntax only)")
            Case CheckEnum.Level1
                s.Add("level 1 checking (structure and reference)")
            Case CheckEnum.Level2
                s.Add("level 2 checking (resolved types)")
            Case CheckEnum.Level3
                s.Add("level 3 checking (simple values)")
            Case CheckEnum.Level3x
                s.Add("level 3+ checking (intermediate values)")
            Case CheckEnum.Level3xx    'default
                'nothing
        End Select
        Select Case report_level
            Case ReportEnum.ErrorsAndWarn    'default
                'nothing
            Case ReportEnum.ErrorsOnly
                s.Add("report errors only")
            Case ReportEnum.Pedantic
                s.Add("report all errors and warnings")
        End Select
        Select Case load_schemas
            Case LoadEnum.Always    'default
                'nothing
            Case LoadEnum.Local
                s.Add("load EXPX from working directory only")
            Case LoadEnum.Never
                s.Add("never load EXPX files")
        End Select
        If do_force Then s.Add("force all compiler passes")
        If do_ignore_precomp Then s.Add("no warnings for precompiled schemas")
        If do_ignore_missing Then s.Add("no warnings for missing schemas")
        ' A text-backed option is reported only when its flag is set and its text is non-empty;
        ' the same pairing gates the matching argument in CommandLine.
        If do_ignore_file And Not String.IsNullOrEmpty(txt_ignore_file) Then s.Add(String.Format("ignore definitions listed in ""{0}""", txt_ignore_file))
        If gen_cxx Then
            s.Add("generate C++ classes")       '-classes
            If do_aggfiles Then s.Add("aggregates in separate files")
            If do_derived Then s.Add("derived attributes")
            If do_inverse Then s.Add("inverse attributes")
            If do_novirtual Then s.Add("avoid virtual base classes")
            If do_prefix And Not String.IsNullOrEmpty(txt_prefix) Then s.Add(String.Format("add prefix ""{0}"" to names", txt_prefix))
            If do_onlyschemas And Not String.IsNullOrEmpty(txt_onlyschemas) Then s.Add(String.Format("generate only schemas ""{0}""", txt_onlyschemas))
            If do_onlyents And Not String.IsNullOrEmpty(txt_onlyents) Then s.Add(String.Format("generate only entities ""{0}""", txt_onlyents))
            If ext_hfile <> "h" Then s.Add(String.Format("header file extension ""{0}""", ext_hfile))
            If ext_cfile <> "cxx" Then s.Add(String.Format("body file extension ""{0}""", ext_cfile))
            If class_dir <> "classes" Then s.Add(String.Format("class directory ""{0}""", class_dir))
            Select Case do_namestyle
                Case NameStyleEnum.SDAI
                    s.Add("SDAI name style")
                Case NameStyleEnum.SDAIFull
                    s.Add("SDAI name style with full schema prefix")
            End Select
            Select Case do_attcheck
                Case AttCheckEnum.GlobalCheck
                    s.Add("check attributes for name conflicts with all types")
                Case AttCheckEnum.NoCheck
                    s.Add("do not check attributes for name conflicts")
                Case AttCheckEnum.LocalCheck
                    'nothing
            End Select
        End If
        ' And binds tighter than Or in VB, so this reads (gen_cxx And do_rose_with_cxx) Or
        ' (gen_dict And do_rose_with_dict): a ROSE dictionary is requested by either generator.
        If gen_cxx And do_rose_with_cxx Or gen_dict And do_rose_with_dict Then      '-rose
            If do_rose_force Then
                s.Add("force new ROSE data dictionary")  '-forcerose
            Else
                s.Add("generate ROSE data dictionary")  '-rose
            End If
        End If
        ' Unlike CommandLine, nothing is said here when gen_dict is off, although the argument
        ' line then still carries -writenone.
        If gen_dict Then       'not present if only classes
            If do_expx_writeall Then     '-writeall
                Dim ss As String = "write all precompiled schemas"
                If do_expx_supress And Not String.IsNullOrEmpty(txt_expx_supress) Then ss += String.Format(" except ""{0}""", txt_expx_supress) '-nowrite
                s.Add(ss)
            Else        '-writenone
                Dim ss As String = "write no precompiled schemas"
                If do_expx_force And Not String.IsNullOrEmpty(txt_expx_force) Then ss += String.Format(" except ""{0}""", txt_expx_force) '-write
                s.Add(ss)
            End If
        End If
        If gen_shtolo Then
            s.Add("generate short-to-longform")
            If do_shtolo_main And Not String.IsNullOrEmpty(txt_shtolo_main) Then s.Add(String.Format("with ""{0}"" as the main schema", txt_shtolo_main))  '-shortform
            If do_shtolo_file And Not String.IsNullOrEmpty(txt_shtolo_file) Then s.Add(String.Format("use ""{0}"" as the base filename", txt_shtolo_file))   '-lfoutfile
        End If
        If Not String.IsNullOrEmpty(workingset_file) Then s.Add(String.Format("use workingset file ""{0}""", workingset_file))
        Return String.Join(", ", s.ToArray())
    End Function

    ''' <summary>
    ''' Produces the argument string for the compiler: options first, in the same order and under
    ''' the same conditions as ToString, then the input files; names and paths pass through
    ''' UserSettings.QuotePath.
    ''' </summary>
    Public Function CommandLine() As String
        Dim l As New List(Of String)

        Select Case check_level
            Case CheckEnum.Level0
                l.Add("-level 0")
            Case CheckEnum.Level1
                l.Add("-level 1")
            Case CheckEnum.Level2
                l.Add("-level 2")
            Case CheckEnum.Level3
                l.Add("-level 3")
            Case CheckEnum.Level3x
                l.Add("-level 3+")
            Case CheckEnum.Level3xx    'default
                'nothing
        End Select
        Select Case report_level
            Case ReportEnum.ErrorsAndWarn    'default
                'nothing
            Case ReportEnum.ErrorsOnly
                l.Add("-nostrict")
            Case ReportEnum.Pedantic
                l.Add("-verystrict")
        End Select
        Select Case load_schemas
            Case LoadEnum.Always    'default
                'nothing
            Case LoadEnum.Local
                l.Add("-nopath")
            Case LoadEnum.Never
                l.Add("-noload")
        End Select
        If do_force Then l.Add("-force")
        If do_ignore_precomp Then l.Add("-suppress")
        If do_ignore_missing Then l.Add("-local")
        If do_ignore_file And Not String.IsNullOrEmpty(txt_ignore_file) Then l.Add(String.Format("-ignorefile {0}", UserSettings.QuotePath(txt_ignore_file)))
        If gen_cxx Then
            l.Add("-classes")           '-classes
            If do_aggfiles Then l.Add("-aggfiles")
            If do_derived Then l.Add("-derived")
            If do_inverse Then l.Add("-inverse")
            If do_novirtual Then l.Add("-novirtual")
            If do_prefix And Not String.IsNullOrEmpty(txt_prefix) Then l.Add(String.Format("-prefix {0}", UserSettings.QuotePath(txt_prefix)))
            If do_onlyschemas And Not String.IsNullOrEmpty(txt_onlyschemas) Then
                ' Example: "a, b;c" splits into a, b and c, giving three -schema arguments; empty
                ' pieces between adjacent separators are dropped.
                For Each s In txt_onlyschemas.Split({" "c, ","c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                    l.Add(String.Format("-schema {0}", UserSettings.QuotePath(s)))
                Next
            End If
            If do_onlyents And Not String.IsNullOrEmpty(txt_onlyents) Then
                For Each s In txt_onlyents.Split({" "c, ","c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                    l.Add(String.Format("-entity {0}", UserSettings.QuotePath(s)))
                Next
            End If
            If ext_hfile <> "h" Then l.Add(String.Format("-hext {0}", UserSettings.QuotePath(ext_hfile)))
            If ext_cfile <> "cxx" Then l.Add(String.Format("-cext {0}", UserSettings.QuotePath(ext_cfile)))
            If class_dir <> "classes" Then l.Add(String.Format("-o {0}", UserSettings.QuotePath(class_dir)))
            Select Case do_namestyle
                Case NameStyleEnum.SDAI
                    l.Add("-namestyle sdai")
                Case NameStyleEnum.SDAIFull
                    l.Add("-namestyle fullsdai")
            End Select
            Select Case do_attcheck
                Case AttCheckEnum.GlobalCheck
                    l.Add("-attcheck global")
                Case AttCheckEnum.NoCheck
                    l.Add("-attcheck none")
                Case AttCheckEnum.LocalCheck
                    'nothing
            End Select
        End If
        ' Same grouping as in ToString: either generator with its ROSE flag set adds the ROSE
        ' argument, and -forcerose replaces -rose.
        If gen_cxx And do_rose_with_cxx Or gen_dict And do_rose_with_dict Then      '-rose
            If do_rose_force Then
                l.Add("-forcerose")  '-forcerose
            Else
                l.Add("-rose")  '-rose
            End If
        End If
        If gen_dict Then       'not present if only classes
            If do_expx_writeall Then     '-writeall
                l.Add("-writeall")
                If do_expx_supress And Not String.IsNullOrEmpty(txt_expx_supress) Then
                    For Each s In txt_expx_supress.Split({" "c, ","c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                        l.Add(String.Format("-nowrite {0}", UserSettings.QuotePath(s)))
                    Next
                End If
            Else        '-writenone
                l.Add("-writenone")
                If do_expx_force And Not String.IsNullOrEmpty(txt_expx_force) Then
                    For Each s In txt_expx_force.Split({" "c, ","c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                        l.Add(String.Format("-write {0}", UserSettings.QuotePath(s)))
                    Next
                End If
            End If
        Else
            ' Without dictionary generation -writenone is added whatever the write-all settings
            ' are; those settings only take effect with gen_dict set.
            l.Add("-writenone")
        End If
        If gen_shtolo Then
            l.Add("-shtolo")
            If do_shtolo_main And Not String.IsNullOrEmpty(txt_shtolo_main) Then l.Add(String.Format("-shortform {0}", UserSettings.QuotePath(txt_shtolo_main))) '-shortform
            If do_shtolo_file And Not String.IsNullOrEmpty(txt_shtolo_file) Then l.Add(String.Format("-lfoutfile {0}", UserSettings.QuotePath(txt_shtolo_file))) '-lfoutfile
        End If
        If Not String.IsNullOrEmpty(workingset_file) Then l.Add(String.Format("-ws {0}", UserSettings.QuotePath(workingset_file)))
        ' Input paths are shortened against the explicit working directory, or against the first
        ' input file's folder when none is set.
        Dim wdir As String = working_dir
        If String.IsNullOrEmpty(wdir) Then wdir = GetWorkingDirFromInputFile()
        For Each inf As String In inlst
            If String.IsNullOrEmpty(inf) Then
                Continue For
            End If
            ' The separator appended after trimming makes C:\proj match C:\proj\a.exp but not
            ' C:\project2\a.exp, and works whether or not wdir ends in a separator; the comparison
            ' ignores case.
            If Not String.IsNullOrEmpty(inf) AndAlso inf.StartsWith(wdir.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then
                ' Example: wdir C:\proj and C:\proj\src\a.exp leave \src\a.exp, which the trim
                ' turns into src\a.exp; with wdir C:\proj\ eight characters go and the trim does
                ' nothing. Files outside wdir keep their full path.
                inf = inf.Remove(0, wdir.Length)
                'strip leading backslashes
                inf = inf.TrimStart({IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar})
            End If
            l.Add(UserSettings.QuotePath(inf))
        Next
        ' Options and quoted input paths are joined with single spaces into the final argument
        ' line.
        Return String.Join(" ", l.ToArray())
    End Function
End Class
