Partial Module ModuleInit
    ' Mono's marshalling of the Declare's ByVal String parameters (VBByRefStr) throws after the
    ' call when the program passes Nothing, as every caller does, so the calls with (Integer,
    ' Integer) arguments bind here and go to the winmm stand-in (stubs/Winmm.vb).
    Public Function mciSendString(ByVal lpstrCommand As String, ByVal lpstrReturnString As String, ByVal uReturnLength As Integer, ByVal hwndCallback As Integer) As Long
        Return Winmm.mciSendString(lpstrCommand, lpstrReturnString, uReturnLength, hwndCallback)
    End Function
End Module
