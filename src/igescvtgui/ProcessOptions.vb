' Holds the converter settings edited in the GUI (direction, verbose output, null replacement,
' input file and output directory) and turns them into an argument string for the converter. Each
' property setter raises PropertyChanged so bound controls refresh, and every setter except
' input_file also calls Changed. Settings are kept through UserSettings under the "Options"
' section. LoadUserSettings starts from the defaults and then overlays the stored values.
' SaveUserSettings writes only when something changed since the last load or save. A missing input
' file is held as a prompt string that depends on the direction, not as an empty string, and
' IsEmptyInputFile detects it.
Imports System.ComponentModel
Imports System.IO

Public Class ProcessOptions
Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    '----- Configurable options -----

    Public execname As String = "iges_cvt"
    Public execdesc As String = "IGES/STEP Converter"

    ''' <summary>
    ''' The numeric values are what gets stored as the "Direction" DWORD, so renumbering them would
    ''' change the meaning of settings that are already saved.
    ''' </summary>
    Public Enum DirectionEnum
        ToSTEP = 0
        ToIGES = 1
    End Enum

    Private _convert As DirectionEnum
    Public Property do_convert() As DirectionEnum
        Get
            Return _convert
        End Get
        Set(ByVal value As DirectionEnum)
            _convert = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("do_convert"))
            Changed()
        End Set
    End Property

    Private _verbose As Boolean
    Public Property do_verbose() As Boolean
        Get
            Return _verbose
        End Get
        Set(ByVal value As Boolean)
            _verbose = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("do_verbose"))
            Changed()
        End Set
    End Property

    Private _nulls As Boolean
    Public Property do_nulls() As Boolean
        Get
            Return _nulls
        End Get
        Set(ByVal value As Boolean)
            _nulls = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("do_nulls"))
            Changed()
        End Set
    End Property

    Private _infn As String
    Public Property input_file() As String
        Get
            Return _infn
        End Get
        Set(ByVal value As String)
            ' An empty or null value becomes the prompt text for the current direction: ToSTEP
            ' stores FileOtherPrompt and ToIGES stores FileStepPrompt. The prompt is chosen from
            ' do_convert at the moment of assignment, so the direction must be set first.
            If String.IsNullOrEmpty(value) Then
                Select Case do_convert
                    Case DirectionEnum.ToSTEP
                        _infn = My.Resources.FileOtherPrompt
                    Case DirectionEnum.ToIGES
                        _infn = My.Resources.FileStepPrompt
                    Case Else
                        _infn = String.Empty
                End Select
            Else
                _infn = value
                ' Whitespace is trimmed first, then invalid path characters are trimmed from the
                ' two ends only; any such characters inside the name remain.
                _infn = _infn.Trim()
                _infn = _infn.Trim(Path.GetInvalidPathChars())
            End If

            ' Unlike the other setters this one does not call Changed, so choosing a new input
            ' file alone does not make SaveUserSettings write anything.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("input_file"))
        End Set
    End Property

    ''' <summary>
    ''' Returns True while the field holds either prompt string, meaning no real file has been
    ''' chosen. CommandLine does not make this check itself.
    ''' </summary>
    Public Function IsEmptyInputFile() As Boolean
        Return _infn.Equals(My.Resources.FileOtherPrompt) Or _infn.Equals(My.Resources.FileStepPrompt)
    End Function

    Private _outfn As String
    Public Property output_dir() As String
        Get
            Return _outfn
        End Get
        Set(ByVal value As String)
            ' Null or empty is stored as String.Empty, which CommandLine reads as "emit no -o
            ' option".
            If String.IsNullOrEmpty(value) Then
                _outfn = String.Empty
            Else
                _outfn = value

                _outfn = _outfn.Trim()
                _outfn = _outfn.Trim(Path.GetInvalidPathChars())
            End If

            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("output_dir"))
            Changed()
        End Set
    End Property
    Private _changed As Boolean
    Public Sub Changed()
        _changed = True
    End Sub

    Public Sub New()
        LoadDefaults()
    End Sub

    Public Sub LoadDefaults()
        _changed = False
        do_convert = DirectionEnum.ToSTEP
        do_verbose = False
        do_nulls = False
        output_dir = String.Empty
        ' This is set after do_convert so that the empty value picks the prompt that matches the
        ' direction just set.
        input_file = String.Empty
    End Sub

    Public Sub LoadUserSettings()
        LoadDefaults()

        ' The stored DWORD is cast without a range check, so an unknown number such as 7 survives
        ' the cast, is rejected by IsDefined and falls back to ToSTEP. The current default is
        ' passed as the fallback for a missing value.
        do_convert = CType(UserSettings.QueryDword("Options", "Direction", CInt(do_convert)), DirectionEnum)
        If Not System.Enum.IsDefined(GetType(DirectionEnum), do_convert) Then
            do_convert = DirectionEnum.ToSTEP
        End If
        do_verbose = UserSettings.QueryBoolean("Options", "Verbose", do_verbose)
        do_nulls = UserSettings.QueryBoolean("Options", "Replace Nulls", do_nulls)
        output_dir = UserSettings.QueryString("Options", "Output Directory", String.Empty)

        ' Each setter above called Changed. Clearing the flag here keeps freshly loaded values
        ' from counting as user edits.
        _changed = False
    End Sub

    Public Sub SaveUserSettings()
        If Not _changed Then Exit Sub

        UserSettings.SaveDword("Options", "Direction", CInt(do_convert))
        UserSettings.SaveBoolean("Options", "Verbose", do_verbose)
        UserSettings.SaveBoolean("Options", "Replace Nulls", do_nulls)
        UserSettings.SaveString("Options", "Output Directory", output_dir)

        _changed = False
    End Sub

    ''' <summary>
    ''' Gives, for example, "Convert STEP to IGES, show debugging info" for ToIGES with verbose set;
    ''' the nulls option and the file names are not described.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim desc As List(Of String) = New List(Of String)

        Select Case do_convert
            Case DirectionEnum.ToSTEP : desc.Add("Convert IGES to STEP")
            Case DirectionEnum.ToIGES : desc.Add("Convert STEP to IGES")
        End Select
        If do_verbose Then
            desc.Add("show debugging info")
        End If

        Return String.Join(", ", desc.ToArray())
    End Function

    ''' <summary>
    ''' Builds only the arguments, not the executable name. Example: ToIGES, do_nulls, verbose,
    ''' output_dir "C:\out", input "part.stp" traces to: write -nonulls -v -o "C:\out\part.igs"
    ''' part.stp. Without an output directory no -o appears, and the input path is quoted only if it
    ''' holds whitespace.
    ''' </summary>
    Public Function CommandLine() As String
        Dim s As List(Of String) = New List(Of String)
        Dim ext As String = "txt"
        Select Case do_convert
            Case DirectionEnum.ToSTEP
                s.Add("read")
                ext = "stp"
            Case DirectionEnum.ToIGES
                s.Add("write")
                If do_nulls Then
                    s.Add("-nonulls")
                End If
                ext = "igs"
        End Select
        If do_verbose Then
            s.Add("-v")
        End If
        If Not String.IsNullOrEmpty(output_dir) Then
            Dim outfn As String = Path.Combine(output_dir, Path.GetFileNameWithoutExtension(input_file))
            s.Add(String.Format("-o ""{0}.{1}""", outfn, ext))
        End If
        s.Add(UserSettings.QuotePath(input_file))

        Return String.Join(" ", s.ToArray())
    End Function
End Class
