' Draws the whole text of a RichTextBox onto a Graphics surface by having the control render
' itself. PrintText2Bitmap converts the target rectangle to twips and picks a page size from
' WhatMiniBook. It packs both into a FORMATRANGE copied to unmanaged memory and sends
' EM_FORMATRANGE using the Graphics device context. It then frees that memory, clears the
' control's cache and releases the context.
Option Strict Off
Option Explicit On

Module PrintText
    Private Declare Function SendMessage Lib "USER32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr

    ''' <summary>
    ''' 1440 twips per inch divided by 100, so an input of 100 becomes 1440 twips.
    ''' </summary>
    Private Const TwipsPerHundredthInch As Double = 14.4
    Private Const WM_USER As Integer = &H400S
    Private Const EM_FORMATRANGE As Integer = WM_USER + 57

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
    ''' Field order follows the Win32 FORMATRANGE layout that StructureToPtr copies, so reordering
    ''' fields would corrupt the message.
    ''' </summary>
    Private Structure FORMATRANGE
        Dim hdc As IntPtr
        Dim hdcTarget As IntPtr
        Dim rc As RECT
        Dim rcPage As RECT
        Dim chrg As CHARRANGE
    End Structure
    Public Sub PrintText2Bitmap(ByVal rtf As System.Windows.Forms.RichTextBox, ByVal g As System.Drawing.Graphics, ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer)
        Dim CharRange As CHARRANGE
        CharRange.cpMin = 0
        CharRange.cpMax = Len(rtf.Text)

        Dim hDC As IntPtr
        Dim lpar As IntPtr
        Dim fmtRng As FORMATRANGE

        Dim rc As RECT
        Dim rcPage As RECT
        ' With Option Strict Off the Double product is rounded into Integer; t = 5 gives 72 twips.
        rc.Top = t * TwipsPerHundredthInch
        rc.Bottom = b * TwipsPerHundredthInch
        rc.Left = l * TwipsPerHundredthInch
        rc.Right = r * TwipsPerHundredthInch
        rcPage.Top = 0
        rcPage.Left = 0
        ' A WhatMiniBook value outside 0 to 4 leaves rcPage at zero size.
        If WhatMiniBook = 0 Then rcPage.Right = 2 * MaxPrWidth
        If WhatMiniBook = 0 Then rcPage.Bottom = 3 * MaxPrHeight
        If WhatMiniBook = 1 Then rcPage.Right = 2 * MaxPrWidth
        If WhatMiniBook = 1 Then rcPage.Bottom = MaxPrHeight
        If WhatMiniBook = 2 Then rcPage.Right = 2 * MaxPrWidth
        If WhatMiniBook = 2 Then rcPage.Bottom = 2 * MaxPrHeight
        If WhatMiniBook = 3 Then rcPage.Right = 2 * MaxPrWidth
        If WhatMiniBook = 3 Then rcPage.Bottom = 4 * MaxPrHeight
        If WhatMiniBook = 4 Then rcPage.Right = 2 * MaxPrWidth
        If WhatMiniBook = 4 Then rcPage.Bottom = 2 * MaxPrHeight
        ' Between GetHdc and ReleaseHdc the Graphics object must not be drawn on through its own
        ' methods.
        hDC = g.GetHdc

        fmtRng.chrg = CharRange
        fmtRng.hdc = hDC
        fmtRng.hdcTarget = hDC
        fmtRng.rc = rc
        fmtRng.rcPage = rcPage

        ' A nonzero wParam makes the control render, not only measure.
        Dim wpar As New IntPtr(1)

        lpar = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(System.Runtime.InteropServices.Marshal.SizeOf(fmtRng))
        System.Runtime.InteropServices.Marshal.StructureToPtr(fmtRng, lpar, False)

        ' The returned index of the first character that did not fit is ignored, so text beyond rc
        ' is dropped.
        SendMessage(rtf.Handle, EM_FORMATRANGE, wpar, lpar)
        System.Runtime.InteropServices.Marshal.FreeCoTaskMem(lpar)
        ' A null range frees the formatting information the control cached for the device.
        SendMessage(rtf.Handle, EM_FORMATRANGE, IntPtr.Zero, IntPtr.Zero)

        g.ReleaseHdc(hDC)

    End Sub

End Module
