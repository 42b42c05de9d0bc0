''' <summary>
''' Declares user32 GetWindowLong and SetWindowLong with the index and flag needed to read and
''' change a window's extended style.
''' </summary>
Friend NotInheritable Class NativeWinAPI
    Friend Declare Function GetWindowLong Lib "user32" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
    Friend Declare Function SetWindowLong Lib "user32" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    ''' <summary>
    ''' This negative index selects the extended style rather than an offset into the window's extra
    ''' data.
    ''' </summary>
    Friend Shared ReadOnly GWL_EXSTYLE As Integer = -20
    Friend Shared ReadOnly WS_EX_COMPOSITED As Integer = &H2000000
End Class
