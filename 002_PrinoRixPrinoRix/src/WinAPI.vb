''' <summary>
''' Declares the Win32 functions the program calls directly: SendMessage from user32, and the
''' kernel32 functions for mutexes, events, waits, handles, the last error code and memory copies.
''' The four SendMessage overloads differ only in whether wParam and lParam are Integer or IntPtr,
''' so a caller can pass either a plain number or a pointer, such as a CoTaskMem block.
''' </summary>
Public Class WinAPI

    <System.Runtime.InteropServices.DllImport("USER32.dll")> Public Shared Function SendMessage _
       (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As Integer, ByVal lp As Integer) _
       As IntPtr
    End Function

    <System.Runtime.InteropServices.DllImport("USER32.dll")> Public Shared Function SendMessage _
       (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As Integer) _
       As IntPtr
    End Function

    <System.Runtime.InteropServices.DllImport("USER32.dll")> Public Shared Function SendMessage _
       (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As Integer, ByVal lp As IntPtr) _
       As IntPtr
    End Function

    <System.Runtime.InteropServices.DllImport("USER32.dll")> Public Shared Function SendMessage _
       (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) _
       As IntPtr
    End Function

    ''' <summary>
    ''' The two overloads let the mutex name be given as a String or as a byte array.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("kernel32.dll")> Public Shared Function CreateMutex _
       (ByVal attr As IntPtr, ByVal own As Boolean, ByVal name As Byte()) As IntPtr
    End Function
    <System.Runtime.InteropServices.DllImport("kernel32.dll")> Public Shared Function CreateMutex _
       (ByVal attr As IntPtr, ByVal own As Boolean, ByVal name As String) As IntPtr
    End Function

    <System.Runtime.InteropServices.DllImport("kernel32.dll")> Public Shared Function CreateEvent _
       (ByVal security As Integer, ByVal man_reset As Boolean, ByVal init_state As Boolean, ByVal evt_name As IntPtr) _
       As IntPtr
    End Function

    <System.Runtime.InteropServices.DllImport("kernel32.dll")> Public Shared Function SetEvent _
      (ByVal hevent As IntPtr) As Boolean
    End Function

    <System.Runtime.InteropServices.DllImport("kernel32.dll")> Public Shared Function ResetEvent _
      (ByVal hevent As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' t is the timeout in milliseconds, and 0xFFFFFFFF waits with no limit.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("kernel32.dll")> Public Shared Function WaitForSingleObject _
       (ByVal h As IntPtr, ByVal t As UInt32) As UInt32
    End Function
    <System.Runtime.InteropServices.DllImport("kernel32.dll")> Public Shared Sub ReleaseMutex _
       (ByVal h As IntPtr)
    End Sub
    <System.Runtime.InteropServices.DllImport("kernel32.dll")> Public Shared Function CloseHandle _
       (ByVal h As IntPtr) As Boolean
    End Function
    <System.Runtime.InteropServices.DllImport("kernel32.dll")> Public Shared Function GetLastError() As Integer
    End Function

    ''' <summary>
    ''' Bound to RtlMoveMemory, which copies inNumOfBytes bytes and handles source and destination
    ''' ranges that overlap.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("Kernel32.Dll", EntryPoint:="RtlMoveMemory")> Public Shared Sub CopyMemory _
        (ByVal outDest As IntPtr, ByVal inSrc As IntPtr, ByVal inNumOfBytes As UInt32)
    End Sub
End Class
