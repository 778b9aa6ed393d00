' Holds the settings for one run of the external conformance checker, persists them through
' UserSettings and turns them into that checker's argument string. The constructor calls
' LoadDefaults. LoadUserSettings resets to those defaults and then overlays the stored values.
' SaveUserSettings writes them back only when the private dirty flag is set. CommandLine reads the
' same fields to build the arguments, so a field added here usually needs matching lines in
' LoadDefaults, both settings methods and CommandLine.
Imports System.ComponentModel
Public Class ProcessOptions
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private _changed As Boolean
    ''' <summary>
    ''' Marks the options dirty so SaveUserSettings will write them. Only the only_type and
    ''' only_rule setters call it. Code that assigns the public do_ fields directly must call it
    ''' too, or the edit is not persisted.
    ''' </summary>
    Public Sub Changed()
        Me._changed = True
    End Sub

    Public execname As String = "apconform"
    Public execdesc As String = "AP Conformance Checker"

    Private _infn As String
    Public Property input_file As String
        Get
            Return _infn
        End Get
        Set(ByVal value As String)
            ' An empty or null path is replaced by the FilePrompt resource text, so readers of
            ' input_file never see an empty string. Use IsEmptyInputFile to tell a real path from
            ' the prompt.
            If String.IsNullOrEmpty(value) Then
                _infn = My.Resources.FilePrompt
            Else
                _infn = value
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("input_file"))
        End Set
    End Property

    ''' <summary>
    ''' Reports empty when the backing field is null, empty or equal to the prompt text. Right after
    ''' LoadDefaults it holds the prompt, so this returns True.
    ''' </summary>
    Public Function IsEmptyInputFile() As Boolean
        If Not String.IsNullOrEmpty(_infn) AndAlso _infn <> My.Resources.FilePrompt Then Return False

        Return True
    End Function

    Private _onlytype As String
    Public Property only_type As String
        Get
            Return _onlytype
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me._onlytype = String.Empty
            Else
                ' The value is stored after UserSettings.CleanEntityName, so the getter can return
                ' a different string than the one assigned.
                Me._onlytype = UserSettings.CleanEntityName(value)
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("only_type"))
            Me.Changed()
        End Set
    End Property

    Private _onlyrule As String
    Public Property only_rule As String
        Get
            Return _onlyrule
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me._onlyrule = String.Empty
            Else
                Me._onlyrule = UserSettings.CleanEntityName(value)
            End If
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("only_rule"))
            Me.Changed()
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when no real file is set. Callers pass this as an optional working
    ''' directory, and Nothing means none.
    ''' </summary>
    Public Function GetWorkingDirFromInputFile() As String
        If Not IsEmptyInputFile() Then
            Return IO.Path.GetDirectoryName(Me.input_file)
        End If
        Return Nothing
    End Function

    Public Sub New()
        LoadDefaults()
    End Sub

    Public only_instance As String
    ''' <summary>
    ''' These integer values are saved as DWORDs by SaveUserSettings and read back by
    ''' LoadUserSettings, so changing them alters the meaning of stored settings.
    ''' </summary>
    Public Enum CheckEnum As Integer
        Syntax = 0
        SyntaxOptions = 1
    End Enum
    Public Enum ReportEnum As Integer
        All = 0
        FailedUnknown = 1
        Failed = 2
    End Enum
    Public do_check As CheckEnum
    Public do_report As ReportEnum
    Public do_reqatt As Boolean
    Public do_unique As Boolean
    Public do_where As Boolean
    Public do_global As Boolean
    Public do_aggbound As Boolean
    Public do_aggunique As Boolean
    Public do_aggreq As Boolean
    Public do_inverse As Boolean
    Public do_strlen As Boolean
    Public do_binlen As Boolean
    Public do_realprec As Boolean
    Public do_atttype As Boolean
    Public do_attref As Boolean
    Public do_andors As Boolean

    ''' <summary>
    ''' Also used by LoadUserSettings as the fallback values passed to each query.
    ''' </summary>
    Public Sub LoadDefaults()

        ' Goes through the setter, so input_file ends up holding the prompt text, not an empty
        ' string.
        Me.input_file = String.Empty
        Me.only_type = String.Empty
        Me.only_rule = String.Empty
        Me.only_instance = String.Empty
        Me.do_check = CheckEnum.Syntax
        Me.do_report = ReportEnum.FailedUnknown
        Me.do_reqatt = False
        Me.do_unique = False
        Me.do_where = False
        Me.do_global = False
        Me.do_aggbound = False
        Me.do_aggunique = False
        Me.do_aggreq = False
        Me.do_inverse = False
        Me.do_strlen = False
        Me.do_binlen = False
        Me.do_realprec = False
        Me.do_atttype = False
        Me.do_attref = False
        Me.do_andors = False
        ' Cleared last because the only_type and only_rule setters above set the flag. Without
        ' this, a fresh object would count as changed.
        Me._changed = False
    End Sub

    Public Sub LoadUserSettings()

        LoadDefaults()

        ' Each query gets the current default as its fallback, so a missing setting keeps the
        ' LoadDefaults value.
        Me.only_type = UserSettings.QueryString("Options", "Only Type", Me.only_type)
        Me.only_rule = UserSettings.QueryString("Options", "Only Rule", Me.only_rule)
        Me.do_check = UserSettings.QueryDword("Options", "Check", Me.do_check)
        ' A stored number that is not a member falls back to the default. For example, a stored 5
        ' becomes Syntax.
        If Not [Enum].IsDefined(GetType(CheckEnum), Me.do_check) Then Me.do_check = CheckEnum.Syntax
        Me.do_report = UserSettings.QueryDword("Options", "Report", Me.do_report)
        If Not [Enum].IsDefined(GetType(ReportEnum), Me.do_report) Then Me.do_report = ReportEnum.FailedUnknown
        Me.do_reqatt = UserSettings.QueryBoolean("Options", "Required Attributes", Me.do_reqatt)
        Me.do_unique = UserSettings.QueryBoolean("Options", "Unique Rules", Me.do_unique)
        Me.do_where = UserSettings.QueryBoolean("Options", "Where Rules", Me.do_where)
        Me.do_global = UserSettings.QueryBoolean("Options", "Global Rules", Me.do_global)
        Me.do_aggbound = UserSettings.QueryBoolean("Options", "Aggregate Bounds", Me.do_aggbound)
        Me.do_aggunique = UserSettings.QueryBoolean("Options", "Aggregate Unique", Me.do_aggunique)
        Me.do_aggreq = UserSettings.QueryBoolean("Options", "Aggregate Required", Me.do_aggreq)
        Me.do_inverse = UserSettings.QueryBoolean("Options", "Inverse", Me.do_inverse)
        Me.do_strlen = UserSettings.QueryBoolean("Options", "String Length", Me.do_strlen)
        Me.do_binlen = UserSettings.QueryBoolean("Options", "Binary Size", Me.do_binlen)
        Me.do_realprec = UserSettings.QueryBoolean("Options", "Number Precision", Me.do_realprec)
        Me.do_atttype = UserSettings.QueryBoolean("Options", "Attribute Types", Me.do_atttype)
        Me.do_attref = UserSettings.QueryBoolean("Options", "Attribute Reference", Me.do_attref)
        Me.do_andors = UserSettings.QueryBoolean("Options", "Complex Types", Me.do_andors)
        ' Cleared because the property setters marked the object dirty while loading, even though
        ' nothing differs from storage.
        Me._changed = False
    End Sub

    Public Sub SaveUserSettings()

        ' Returns early when unchanged. input_file and only_instance are not among the saved
        ' values in either case.
        If Not Me._changed Then Return

        UserSettings.SaveString("Options", "Only Type", Me.only_type)
        UserSettings.SaveString("Options", "Only Rule", Me.only_rule)
        UserSettings.SaveDword("Options", "Check", Me.do_check)
        UserSettings.SaveDword("Options", "Report", Me.do_report)
        UserSettings.SaveBoolean("Options", "Required Attributes", Me.do_reqatt)
        UserSettings.SaveBoolean("Options", "Unique Rules", Me.do_unique)
        UserSettings.SaveBoolean("Options", "Where Rules", Me.do_where)
        UserSettings.SaveBoolean("Options", "Global Rules", Me.do_global)
        UserSettings.SaveBoolean("Options", "Aggregate Bounds", Me.do_aggbound)
        UserSettings.SaveBoolean("Options", "Aggregate Unique", Me.do_aggunique)
        UserSettings.SaveBoolean("Options", "Aggregate Required", Me.do_aggreq)
        UserSettings.SaveBoolean("Options", "Inverse", Me.do_inverse)
        UserSettings.SaveBoolean("Options", "String Length", Me.do_strlen)
        UserSettings.SaveBoolean("Options", "Binary Size", Me.do_binlen)
        UserSettings.SaveBoolean("Options", "Number Precision", Me.do_realprec)
        UserSettings.SaveBoolean("Options", "Attribute Types", Me.do_atttype)
        UserSettings.SaveBoolean("Options", "Attribute Reference", Me.do_attref)
        UserSettings.SaveBoolean("Options", "Complex Types", Me.do_andors)
        Me._changed = False
    End Sub

    ''' <summary>
    ''' Returns the same fixed label whatever the options are.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim strings As New List(Of String)
        strings.Add("Check STEP File")

        Return String.Join(", ", strings.ToArray)
    End Function

    ''' <summary>
    ''' Flags are emitted in a fixed order: report level, then -syntax, then the optional checks,
    ''' with the quoted input path last. Example: report Failed, check SyntaxOptions, only_type
    ''' "wall" and do_where True give "-quiet -syntax -type wall -where" followed by the quoted
    ''' path.
    ''' </summary>
    Public Function CommandLine() As String
        Dim flags As New List(Of String)

        ' FailedUnknown, the default, adds no report flag.
        Select Case Me.do_report
            Case ReportEnum.All
                flags.Add("-verbose")
            Case ReportEnum.FailedUnknown
                'do nothing
            Case ReportEnum.Failed
                flags.Add("-quiet")
        End Select

        'always -syntax
        flags.Add("-syntax")

        ' The filters and individual check flags are emitted only in SyntaxOptions mode. Under
        ' Syntax they are ignored even when set.
        If Me.do_check = CheckEnum.SyntaxOptions Then

            If Not String.IsNullOrEmpty(Me.only_type) Then
                flags.Add("-type " & Me.only_type)
            End If

            If Not String.IsNullOrEmpty(Me.only_rule) Then
                flags.Add("-rule " & Me.only_rule)
            End If

            If Not String.IsNullOrEmpty(Me.only_instance) Then
                flags.Add("-eid " & Me.only_instance)
            End If

            If do_reqatt Then flags.Add("-required")
            If do_unique Then flags.Add("-unique")
            If do_where Then flags.Add("-where")
            If do_global Then flags.Add("-rules")
            If do_aggbound Then flags.Add("-bounds")
            If do_aggunique Then flags.Add("-aggruni")
            If do_aggreq Then flags.Add("-arrnotopt")
            If do_inverse Then flags.Add("-inverse")
            If do_strlen Then flags.Add("-strwidth")
            If do_binlen Then flags.Add("-binwidth")
            If do_realprec Then flags.Add("-realprec")
            If do_atttype Then flags.Add("-atttypes")
            If do_attref Then flags.Add("-refdom")
            If do_andors Then flags.Add("-andor")

        End If

        ' When no file was chosen, input_file returns the prompt text, which would be quoted here
        ' as if it were a path. Check IsEmptyInputFile before building the command.
        flags.Add(UserSettings.QuotePath(Me.input_file))

        Return String.Join(" ", flags.ToArray)
    End Function

End Class
