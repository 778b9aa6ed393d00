''' <summary>
''' Holds the options for one conversion run and turns them into an argument string and a one-line
''' summary. Input paths are kept in a list filled from a quoted string through input_file or from
''' an array through SetMultiInputFile. Each path is cleaned by UserSettings.CleanPath, and each
''' setter raises PropertyChanged. CommandLine combines the output folder, the package name and the
''' input paths, and writes the paths relative to the first input file's folder.
''' </summary>
Public Class ProcessOptions
    Implements System.ComponentModel.INotifyPropertyChanged

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Public Sub Changed()
        changed_flag = True
    End Sub' Changed

    ' used to show the name of the executable and the purpose of the program
    Public execname As String = "express2java"
    Public execdesc As String = "EXPRESS/Java Converter"

    Private changed_flag As Boolean

    Private input_filename As String
    Private inputfile_list As New List(Of String)

    Public Property input_file() As String
        Get
            ' With no files the getter returns a prompt text from the resources rather than an
            ' empty string, so IsEmptyInputFile is the way to test for no input.
            If inputfile_list.Count = 0 Then
                Return My.Resources.FilePrompt
            ElseIf inputfile_list.Count = 1 Then
                Return inputfile_list.Item(0)
            Else
                ' Several files come back each wrapped in quotes and joined by spaces, e.g. a.exp
                ' and b c.exp give "a.exp" "b c.exp", which the setter splits back into the same
                ' two entries.
                Return """" & String.Join(""" """, inputfile_list.ToArray) & """"
            End If
        End Get
        Set(ByVal value As String)
            inputfile_list.Clear()
            If String.IsNullOrEmpty(value) Then value = String.Empty
            ' The split is on the quote character alone, so an unquoted single path keeps its
            ' spaces; the pieces between quoted names are blanks that the trim test drops.
            Dim filenames() As String = value.Split(New [Char]() {""""c}, StringSplitOptions.RemoveEmptyEntries)
            For Each s As String In filenames
                If String.IsNullOrEmpty(s.Trim) Then Continue For
                inputfile_list.Add(UserSettings.CleanPath(s))
            Next
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("input_file"))
        End Set
    End Property
    Public Sub SetMultiInputFile(ByVal value() As String)
        inputfile_list.Clear()
        For Each s As String In value
            If String.IsNullOrEmpty(s.Trim) Then Continue For
            inputfile_list.Add(UserSettings.CleanPath(s))
        Next
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("input_file"))
    End Sub
    Public Function GetMultiInputFiles() As List(Of String)
        ' Returns the live list, not a copy, so changes made through it alter the options without
        ' raising PropertyChanged.
        Return inputfile_list
    End Function
    Public Function IsEmptyInputFile() As Boolean
        Return inputfile_list.Count = 0
    End Function

    Private package_fn As String
    Private output_dir_fn As String

    Public Property package_name() As String
        Get
            Return package_fn
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                package_fn = String.Empty
            Else
                package_fn = UserSettings.CleanPath(value)
            End If
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("package_name"))
        End Set
    End Property

    Public Property output_dir() As String
        Get
            Return output_dir_fn
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                ' An empty value falls back to java_classes, the folder that ToString and
                ' CommandLine treat as the default and leave out.
                output_dir_fn = "java_classes"
            Else
                output_dir_fn = UserSettings.CleanPath(value)
            End If
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("output_dir"))
            Changed()
        End Set
    End Property

    ''' <summary>
    ''' Gives the folder of the first non-empty input path, or Nothing when there is none; for a
    ''' bare name such as a.exp the folder is an empty string.
    ''' </summary>
    Public Function GetWorkingDirFromInputFile() As String
        For Each s As String In inputfile_list
            If String.IsNullOrEmpty(s) Then
            Else
                GetWorkingDirFromInputFile = IO.Path.GetDirectoryName(s)
                Exit Function
            End If
        Next
        Return Nothing
    End Function

    Public Sub New()
        LoadDefaults()
    End Sub

    Public Sub LoadDefaults()
        input_file = String.Empty
        package_name = String.Empty
        output_dir = String.Empty
        ' Calling the output_dir setter above calls Changed, so the flag is reset afterwards to
        ' leave freshly loaded defaults unmarked.
        changed_flag = False
    End Sub

    Public Sub LoadUserSettings()
        LoadDefaults()
        changed_flag = False
    End Sub

    Public Sub SaveUserSettings()
        If Not changed_flag Then Return
        changed_flag = False
    End Sub

    ''' <summary>
    ''' Builds a summary such as: Generate Java Classes, class directory "out", use package name
    ''' "pkg". With default options only the first phrase appears.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim line As New List(Of String)
        line.Add("Generate Java Classes")

        ' output directory
        If output_dir <> "java_classes" Then line.Add(String.Format("class directory ""{0}""", output_dir))
        ' custom package name
        If Not String.IsNullOrEmpty(package_name) Then line.Add(String.Format("use package name ""{0}""", package_name))

        Return String.Join(", ", line.ToArray())
    End Function

    Public Function CommandLine() As String
        Dim arglist As New List(Of String)

        ' -o output directory
        If Not String.IsNullOrEmpty(output_dir) AndAlso output_dir <> "java_classes" Then
            Dim s As String = output_dir
            ' A relative output folder is resolved against the first input file's folder; with no
            ' input file it is passed as it is.
            If Not IO.Path.IsPathRooted(output_dir) Then s = IO.Path.Combine(If(GetWorkingDirFromInputFile(), String.Empty), output_dir)
            ' With input C:\data\a.exp and output folder out dir, this adds -o "C:\data\out dir".
            arglist.Add("-o " & UserSettings.QuotePath(s))
        End If

        ' -forceschema package name
        If Not String.IsNullOrEmpty(package_name) Then
            arglist.Add("-forceschema " & UserSettings.QuotePath(package_name))
        End If

        ' file name(s)
        Dim working_dir As String = GetWorkingDirFromInputFile()
        For Each s As String In inputfile_list
            If String.IsNullOrEmpty(s) Then
            Else
                ' The folder plus one separator must match, so C:\data does not claim
                ' C:\database\x.exp. With C:\data as the folder, C:\data\sub\b.exp is passed as
                ' sub\b.exp.
                If Not String.IsNullOrEmpty(s) AndAlso s.StartsWith(working_dir.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then
                    s = s.Remove(0, working_dir.Length)
                    s = s.TrimStart(New Char() {IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar})
                End If
                arglist.Add(UserSettings.QuotePath(s))
            End If
        Next

        Return String.Join(" ", arglist.ToArray)
    End Function

End Class
