Partial Class ProcessText
    ' for printing the contents of the RichTextBox, from:
    ' www.pcreview.co.uk/forums/RichTextBox-Print-t1071239.html
    ' also see:
    ' http://www.codeproject.com/KB/printing/Printing_a_richtextbox02.aspx
    ' http://www.codeproject.com/KB/printing/Printing_a_richtextbox.aspx

    Const AnInch As Double = 14.4   ' RichTextBox expects TWIPS - 20th of a point
    Const WM_USER As Integer = &H400
    Const EM_FORMATRANGE As Integer = WM_USER + 57

    Private Declare Ansi Function SendMessage Lib "USER32" Alias "SendMessageA" ( _
        ByVal hWnd As IntPtr, _
        ByVal msg As Integer, _
        ByVal wp As IntPtr, _
        ByVal lp As IntPtr) As IntPtr

    Private Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    Private Structure CHARRANGE
        Dim cpMin As Integer
        Dim cpMax As Integer
    End Structure

    ''' <summary>
    ''' Fields follow the Win32 FORMATRANGE order; StructureToPtr copies them in declared order, so
    ''' reordering would corrupt the message.
    ''' </summary>
    Private Structure FORMATRANGE
        Dim hdc As IntPtr
        Dim hdcTarget As IntPtr
        Dim rc As RECT
        Dim rcPage As RECT
        Dim chrg As CHARRANGE
    End Structure

    ''' <summary>
    ''' Returns the index of the first character that did not fit on this page, which a caller
    ''' passes back as the next page's charFrom; a charTo of -1 lays out to the end of the text.
    ''' </summary>
    Public Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, _
                            ByVal e As Drawing.Printing.PrintPageEventArgs) As Integer

        Dim cr As New CHARRANGE
        cr.cpMin = charFrom
        cr.cpMax = charTo

        Dim fmt As New FORMATRANGE
        Dim rdc, lpar As IntPtr

        Dim mainrect, pagerect As New RECT

        ' Margin bounds are in hundredths of an inch, so a left margin of 100 becomes 1440, one
        ' inch.
        mainrect.Top = CInt(e.MarginBounds.Top * AnInch)
        mainrect.Bottom = CInt(e.MarginBounds.Bottom * AnInch)
        mainrect.Left = CInt(e.MarginBounds.Left * AnInch)
        mainrect.Right = CInt(e.MarginBounds.Right * AnInch)

        pagerect.Top = CInt(e.PageBounds.Top * AnInch)
        pagerect.Bottom = CInt(e.PageBounds.Bottom * AnInch)
        pagerect.Left = CInt(e.PageBounds.Left * AnInch)
        pagerect.Right = CInt(e.PageBounds.Right * AnInch)

        rdc = e.Graphics.GetHdc

        fmt.chrg = cr
        fmt.hdc = rdc
        ' The printer context both measures and renders, so line breaks match the paper.
        fmt.hdcTarget = rdc
        fmt.rc = mainrect ' display
        fmt.rcPage = pagerect ' paper

        Dim result As IntPtr
        ' A non-zero wParam draws the text; zero would only measure it.
        Dim wpar As IntPtr = New IntPtr(1)

        lpar = Runtime.InteropServices.Marshal.AllocCoTaskMem(Runtime.InteropServices.Marshal.SizeOf(fmt))
        Runtime.InteropServices.Marshal.StructureToPtr(fmt, lpar, False)

        result = SendMessage(Handle, EM_FORMATRANGE, wpar, lpar)

        ' SendMessage is synchronous, so the block can be freed once it returns.
        Runtime.InteropServices.Marshal.FreeCoTaskMem(lpar)
        e.Graphics.ReleaseHdc(rdc)

        Return result.ToInt32
    End Function
End Class
