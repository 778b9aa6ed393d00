' Shared helpers for registry settings, form layout, file dialog filters and string cleanup.
' Settings live under HKEY_CURRENT_USER in Software\CompanyName\ProgramName plus an optional
' section. The Save routines open or create that key, and the Query routines return the caller's
' default when the key is missing. RestoreFormLayout and SaveFormLayout store form bounds as
' DWORDs through QueryDword and SaveDword. Dialog filters are assembled from the FileType enum
' through GetFilter. The regexes used for cleaning and quoting are built on first use and cached
' in module fields.
Imports Microsoft.Win32
Imports System.Text.RegularExpressions

Module UserSettings
    ''' <summary>
    ''' Filled in by AppRegPath from the assembly title the first time it is empty, with
    ''' "Application" as the last fallback.
    ''' </summary>
    Public ProgramName As String
    Public CompanyName As String = "Example Software Ltd"

    ''' <summary>
    ''' For example, ProgramName Tool gives Software\CompanyName-value\Tool. Every caller opens this
    ''' path under HKEY_CURRENT_USER.
    ''' </summary>
    Public ReadOnly Property AppRegPath() As String
        Get
            If String.IsNullOrEmpty(ProgramName) Then
                ProgramName = My.Application.Info.Title.Trim
                If String.IsNullOrEmpty(ProgramName) Then
                    ProgramName = "Application"
                End If
            End If
            Return "Software\" & CompanyName & "\" & ProgramName
        End Get
    End Property

    ''' <summary>
    ''' An empty section returns the program root. "Options" gives root\Options, and "Forms\Main"
    ''' nests two levels deep.
    ''' </summary>
    Public Function KeyName(Optional ByVal sSection As String = "") As String
        If sSection <> "" Then
            Return AppRegPath & "\" & sSection
        Else : Return AppRegPath
        End If
    End Function

    Public Sub SaveString(ByVal sSection As String, ByVal sValueName As String, ByVal sValue As String)
        Dim oKey As RegistryKey
        Dim sRoot As String

        sRoot = KeyName(sSection)

        'Get a RegistryKey object representing HKEY_CURRENT_USER/<sRoot>
        oKey = Registry.CurrentUser.OpenSubKey(sRoot, True)

        'If it does not exist, then create it
        If oKey Is Nothing Then
            ' CreateSubKey also creates any missing parent keys, so the first save works on a
            ' clean profile.
            oKey = Registry.CurrentUser.CreateSubKey(sRoot)
        End If

        'Set the registry value (a string data type)
        oKey.SetValue(sValueName, sValue)

        oKey.Close()

    End Sub

    ''' <summary>
    ''' Stored as a DWORD of 1 or 0 so that QueryBoolean can read it back as an integer.
    ''' </summary>
    Public Sub SaveBoolean(ByVal sSection As String, ByVal sValueName As String, ByVal bValue As Boolean)
        If bValue Then
            SaveDword(sSection, sValueName, 1)
        Else : SaveDword(sSection, sValueName, 0)
        End If
    End Sub


    ''' <summary>
    ''' SetValue with an Int32 stores the value as a DWORD.
    ''' </summary>
    Public Sub SaveDword(ByVal sSection As String, ByVal sValueName As String, ByVal lValue As Int32)
        Dim oKey As RegistryKey
        Dim sRoot As String

        sRoot = KeyName(sSection)

        'Get a RegistryKey object representing HKEY_CURRENT_USER/<sRoot>
        oKey = Registry.CurrentUser.OpenSubKey(sRoot, True)

        'If it does not exist, then create it
        If oKey Is Nothing Then
            oKey = Registry.CurrentUser.CreateSubKey(sRoot)
        End If

        'Set the registry value (a 32-bit integer data type)
        oKey.SetValue(sValueName, lValue)

        oKey.Close()

    End Sub

    Public Function QueryString(ByVal sSection As String, ByVal sValueName As String, Optional ByVal sDefault As String = "") As String
        Dim oKey As RegistryKey
        Dim sRoot As String

        sRoot = KeyName(sSection)

        'Get a RegistryKey object representing HKEY_CURRENT_USER/<sRoot>
        oKey = Registry.CurrentUser.OpenSubKey(sRoot, True)

        'If it does not exist, return default value
        If oKey Is Nothing Then
            ' The default is returned both when the key is missing and, through GetValue, when
            ' only the value is missing.
            Return sDefault
        End If

        'Query the registry value (a string data type)
        Dim sTemp As String = oKey.GetValue(sValueName, sDefault)

        'Close the RegistryKey (not really necessary for reading)
        oKey.Close()

        'Return the value that was read from the registry
        Return sTemp
    End Function

    ''' <summary>
    ''' The default is turned into 0 or 1 so that a missing value reads the same way as a stored
    ''' DWORD.
    ''' </summary>
    Public Function QueryBoolean(ByVal sSection As String, ByVal sValueName As String, Optional ByVal bDefault As Boolean = False) As Boolean
        Dim oKey As RegistryKey
        Dim sRoot As String

        sRoot = KeyName(sSection)

        Dim tempdefault As Integer = 0
        If bDefault Then
            tempdefault = 1
        End If

        'Get a RegistryKey object representing HKEY_CURRENT_USER/<sRoot>
        oKey = Registry.CurrentUser.OpenSubKey(sRoot, True)

        'If it does not exist, return default value
        If oKey Is Nothing Then
            Return bDefault
        End If

        'Query the registry value (a 32-bit integer data type)
        Dim tempres As Integer = oKey.GetValue(sValueName, tempdefault)

        'Close the RegistryKey (not really necessary for reading)
        oKey.Close()

        ' Any non-zero stored number reads as True, and only 0 reads as False.
        Return CBool(tempres)
    End Function


    ''' <summary>
    ''' Same lookup as QueryString but for integers. A missing key or value yields lDefault.
    ''' </summary>
    Public Function QueryDword(ByVal sSection As String, ByVal sValueName As String, Optional ByVal lDefault As Int32 = 0) As Int32
        Dim oKey As RegistryKey
        Dim sRoot As String

        sRoot = KeyName(sSection)

        'Get a RegistryKey object representing HKEY_CURRENT_USER/<sRoot>
        oKey = Registry.CurrentUser.OpenSubKey(sRoot, True)

        'If it does not exist, return default value
        If oKey Is Nothing Then
            Return lDefault
        End If

        'Query the registry value (a 32-bit integer data type)
        Dim lTemp As Int32 = oKey.GetValue(sValueName, lDefault)

        'Close the RegistryKey (not really necessary for reading)
        oKey.Close()

        'Return the value that was read from the registry
        Return lTemp
    End Function


    ''' <summary>
    ''' Saved bounds are read from Forms\name, where the name defaults to the form caption. The
    ''' value -99 marks a missing entry.
    ''' </summary>
    Public Sub RestoreFormLayout(ByRef frm As Form, Optional ByVal frm_name As String = "")
        If frm_name = "" Then frm_name = frm.Text
        Dim NewX, NewY, NewWidth, NewHeight As Int32

        NewX = QueryDword("Forms\" & frm_name, "X", -99)
        NewY = QueryDword("Forms\" & frm_name, "Y", -99)
        NewWidth = QueryDword("Forms\" & frm_name, "Width", -99)
        NewHeight = QueryDword("Forms\" & frm_name, "Height", -99)

        'check if previous location visible on any screen
        Dim want_center As Boolean = True
        ' The saved top-left point must lie strictly inside some screen's working area, with at
        ' least 10 pixels to spare before the right and bottom edges. If it does, want_center becomes
        ' False and the saved bounds are used; otherwise the form is centered.
        For Each screen As System.Windows.Forms.Screen In System.Windows.Forms.Screen.AllScreens
            ' Example: a working area from (0,0) to (1920,1040) accepts X=100,Y=50 but rejects
            ' X=1915, which must be below 1910. A missing X of -99 fails on any screen whose area
            ' starts at or right of -99.
            If NewX > screen.WorkingArea.X And NewX < (screen.WorkingArea.Right - 10) Then
                If NewY > screen.WorkingArea.Y And NewY < (screen.WorkingArea.Bottom - 10) Then
                    want_center = False
                End If
            End If
        Next

        ' Sizes under a quarter of the current size, including the -99 marker, fall back to the
        ' current size. For example, a form 800 wide rejects a saved width of 150, which is below
        ' 200.
        If NewWidth < (frm.Width * 0.25) Then NewWidth = frm.Width
        If NewHeight < (frm.Height * 0.25) Then NewHeight = frm.Height

        ' When centering, the saved width and height are not applied either.
        If want_center Then
            frm.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Else
            frm.StartPosition = System.Windows.Forms.FormStartPosition.Manual
            frm.SetDesktopBounds(NewX, NewY, NewWidth, NewHeight)
        End If

    End Sub


    ''' <summary>
    ''' The name defaults to the caption, so it must resolve to the same name that RestoreFormLayout
    ''' uses, or the layout will not be found.
    ''' </summary>
    Public Sub SaveFormLayout(ByRef frm As Form, Optional ByVal frm_name As String = "")
        If frm_name = "" Then frm_name = frm.Text
        UserSettings.SaveDword("Forms\" & frm_name, "X", frm.Location.X)
        UserSettings.SaveDword("Forms\" & frm_name, "Y", frm.Location.Y)
        UserSettings.SaveDword("Forms\" & frm_name, "Width", frm.Width)
        UserSettings.SaveDword("Forms\" & frm_name, "Height", frm.Height)
    End Sub


    Public Enum FileType As Integer
        any
        ap203
        ap224
        avi
        dxf
        exp
        expg
        expws
        html
        ifc
        iges
        rose
        stp
        stpnc
        txt
        xml
    End Enum

    Public Function GetFilter(ByVal fmt As FileType) As String
        Dim name As String = String.Empty
        Dim dflt As String = String.Empty
        Return GetFilter(fmt, name, dflt)
    End Function

    ''' <summary>
    ''' Returns a dialog filter pair, description|pattern, and reports a display name and a default
    ''' extension with its dot through the ByRef arguments.
    ''' </summary>
    Public Function GetFilter(ByVal fmt As FileType, ByRef name As String, ByRef dflt As String) As String
        Select Case fmt
            Case UserSettings.FileType.ap203
                dflt = ".203"
                name = "AP203"
                Return "STEP AP203 Files (*.203)|*.203"
            Case UserSettings.FileType.ap224
                dflt = ".224"
                name = "AP224"
                Return "STEP AP224 Files (*.224)|*.224"
            Case UserSettings.FileType.avi
                dflt = ".avi"
                name = "Movie"
                Return "Movie Files (*.avi)|*.avi"
            Case UserSettings.FileType.dxf
                dflt = ".dxf"
                name = "DXF"
                Return "DXF Files (*.dxf)|*.dxf"
            Case UserSettings.FileType.exp
                dflt = ".exp"
                name = "EXPRESS"
                Return "EXPRESS Schemas (*.exp)|*.exp"
            Case UserSettings.FileType.expg
                dflt = ".exg"
                name = "EXPRESS-G"
                Return "EXPRESS-G Diagrams (*.exg)|*.exg"
            Case UserSettings.FileType.expws
                dflt = ".ws"
                name = "Working Set"
                Return "Working Set Files (*.ws)|*.ws"
            Case UserSettings.FileType.html
                dflt = ".htm"
                name = "HTML"
                Return "HTML Files (*.htm;*.html)|*.htm;*.html"
            Case UserSettings.FileType.ifc
                dflt = ".ifc"
                name = "IFC"
                Return "IFC Files (*.ifc)|*.ifc"
            Case UserSettings.FileType.iges
                dflt = ".igs"
                name = "IGES"
                Return "IGES Files (*.igs;*.iges)|*.igs;*.iges"
            Case UserSettings.FileType.rose
                dflt = ".rose"
                name = "ROSE Compiled Schema"
                Return "ROSE Compiled Schema Files (*.rose;*.ros)|*.rose;*.ros"
            Case UserSettings.FileType.stp
                dflt = ".stp"
                name = "STEP"
                Return "STEP Files (*.stp;*.step;*.p21)|*.stp;*.step;*.p21"
            Case UserSettings.FileType.stpnc
                dflt = ".238"
                name = "STEP-NC"
                Return "STEP-NC AP238 Files (*.238)|*.238"
            Case UserSettings.FileType.txt
                dflt = ".txt"
                name = "Text"
                Return "Text Files (*.txt)|*.txt"
            Case UserSettings.FileType.xml
                dflt = ".xml"
                name = "XML"
                Return "XML Files (*.xml)|*.xml"
            ' Reached by any and by every value without its own case. It gives the all-files
            ' pattern but names it Text with .txt.
            Case Else
                dflt = ".txt"
                name = "Text"
                Return "All Files (*.*)|*.*"
        End Select
    End Function

    ''' <summary>
    ''' Filters are joined with | and the all-files pair is always appended. For example, txt and
    ''' xml give "Text Files (*.txt)|*.txt|XML Files (*.xml)|*.xml|All Files (*.*)|*.*", and the
    ''' title comes from the first format: "Open Text File".
    ''' </summary>
    Public Sub ConfigDialog(ByVal dlg As OpenFileDialog, ByVal ParamArray fmts() As FileType)
        dlg.CheckFileExists = True
        dlg.CheckPathExists = True
        dlg.AddExtension = True
        dlg.Multiselect = False
        dlg.ValidateNames = True
        Dim dlgfilter As String = String.Empty
        Dim filetype As String = String.Empty
        Dim ext As String = String.Empty

        For I As Integer = 0 To fmts.Length - 1
            If I > 0 Then
                dlgfilter &= "|"
            End If
            dlgfilter &= GetFilter(fmts(I), filetype, ext)
            If I = 0 Then
                dlg.Title = String.Format("Open {0} File", filetype)
            End If
        Next
        ' A separator goes before the catch-all pair only when earlier pairs exist.
        If fmts.Length > 0 Then
            dlgfilter &= "|"
        End If

        dlgfilter &= GetFilter(UserSettings.FileType.any, filetype, ext)
        dlg.Filter = dlgfilter

        ' With no formats, the title uses the Case Else name, giving "Open Text File" while the
        ' filter shows only all files.
        If fmts.Length = 0 Then
            dlg.Title = String.Format("Open {0} File", filetype)
        End If
    End Sub

    Public Sub ConfigDialog(ByVal dlg As SaveFileDialog, ByVal ParamArray fmts() As FileType)
        dlg.AddExtension = True
        Dim dlgfilter As String = String.Empty
        Dim filetype As String = String.Empty
        Dim ext As String = String.Empty

        For I As Integer = 0 To fmts.Length - 1
            If I > 0 Then
                dlgfilter &= "|"
            End If
            dlgfilter &= GetFilter(fmts(I), filetype, ext)
            If I = 0 Then
                dlg.Title = String.Format("Save {0} File", filetype)
                ' The default extension is taken only from the first format, e.g. ".txt".
                dlg.DefaultExt = ext
            End If
        Next
        If fmts.Length > 0 Then
            dlgfilter &= "|"
        End If

        dlgfilter &= GetFilter(UserSettings.FileType.any, filetype, ext)
        dlg.Filter = dlgfilter

        ' With no formats, the save dialog gets ".txt" and the title "Save Text File".
        If fmts.Length = 0 Then
            dlg.Title = String.Format("Save {0} File", filetype)
            dlg.DefaultExt = ext
        End If
    End Sub

    ''' <summary>
    ''' Each regex is built the first time its function runs and then reused for later calls.
    ''' </summary>
    Private sanitize_file As Regex
    Private sanitize_path As Regex
    Private sanitize_entity As Regex
    Private has_whitespace As Regex

    Public Function CleanFilename(ByVal fn As String) As String
        If sanitize_file Is Nothing Then
            Dim invalChars As String = New String(System.IO.Path.GetInvalidFileNameChars)
            ' Builds a character class from the platform's invalid file-name characters. Matches
            ' are removed and the result is trimmed; on Windows "a:b?.txt " becomes "ab.txt".
            sanitize_file = New Regex(String.Format("[{0}]", Regex.Escape(invalChars)))
        End If
        If String.IsNullOrEmpty(fn) Then Return String.Empty
        Return sanitize_file.Replace(fn, String.Empty).Trim
    End Function

    ''' <summary>
    ''' Only invalid path characters are removed, so directory separators survive, unlike in
    ''' CleanFilename.
    ''' </summary>
    Public Function CleanPath(ByVal fn As String) As String
        If sanitize_path Is Nothing Then
            Dim invalChars As String = New String(System.IO.Path.GetInvalidPathChars)
            sanitize_path = New Regex(String.Format("[{0}]", Regex.Escape(invalChars)))
        End If
        ' Null and empty input both return an empty string, never Nothing.
        If String.IsNullOrEmpty(fn) Then Return String.Empty
        Return sanitize_path.Replace(fn, String.Empty).Trim
    End Function

    Public Function CleanEntityName(ByVal fn As String) As String
        If sanitize_entity Is Nothing Then
            ' Keeps only ASCII letters, digits and underscores, e.g. my_entity2 is kept as it
            ' is.
            sanitize_entity = New Regex("[^a-zA-Z0-9_]")
        End If
        If String.IsNullOrEmpty(fn) Then Return String.Empty
        ' Example: " my-entity 2" becomes "myentity2" because the space and the hyphen are both
        ' removed.
        Return sanitize_entity.Replace(fn, String.Empty).Trim
    End Function

    ''' <summary>
    ''' Adds quotes only when the path contains whitespace: C:\My Files\a.exp becomes "C:\My
    ''' Files\a.exp", and C:\x\a.exp is returned unchanged.
    ''' </summary>
    Public Function QuotePath(ByVal fn As String) As String
        If has_whitespace Is Nothing Then
            has_whitespace = New Regex("\s")
        End If

        If has_whitespace.IsMatch(fn) Then
            Return String.Format("""{0}""", fn)
        End If
        Return fn
    End Function

End Module
