' Keeps a fixed number of unmanaged pointers as a circular first-in first-out queue. put writes at
' pptr and get reads at gptr, and each wraps to slot 0 at the end of the array, while count tracks
' how many are held; both take the same lock. clear drains the queue through get and frees each
' nonzero pointer with Marshal.FreeCoTaskMem, so pointers stored here are expected to be CoTaskMem
' allocations. The finalizer also runs clear.
Imports System.Runtime.InteropServices
Public Class DshList

    Private size As Integer
    Private count As Integer = 0
    Private list() As IntPtr
    Private pptr As Integer = 0
    Private gptr As Integer = 0
    Private syncObject = New Object()

    Public Sub New(ByVal size As Integer)
        Me.size = size
        ' The array gets exactly size slots, indices 0 to size-1. With size 0 every put returns
        ' -1.
        ReDim Preserve list(size - 1)
    End Sub

    '// デストラクタ
    Protected Overrides Sub Finalize()
        clear()
    End Sub

    '// 追加メソッド
    '// 戻り値
    '//  0:OK
    '// -1:失敗（満杯）
    Public Function put(ByVal ptr As IntPtr) As Integer
        Dim rc = 0
        SyncLock syncObject
            If (count < size) Then
                ' For example, with size 3, pptr is 3 after three puts; once a get frees a slot,
                ' the next put wraps pptr to 0 and reuses slot 0.
                If (pptr >= size) Then
                    pptr = 0
                End If
                list(pptr) = ptr
                pptr = pptr + 1
                count = count + 1
            Else
                rc = -1
            End If
        End SyncLock
        Return rc
    End Function

    '    // リスト取得メソッド
    'void* get()		// 成功すればポインタを、失敗すれば NULL
    Public Function [get]() As IntPtr
        ' IntPtr.Zero is returned when the queue is empty, so a stored zero pointer cannot be told
        ' apart from an empty result.
        Dim ptr As IntPtr = IntPtr.Zero
        SyncLock syncObject
            If (count > 0) Then
                If (gptr >= size) Then
                    gptr = 0
                End If
                ptr = list(gptr)
                gptr = gptr + 1
                count = count - 1
            End If
        End SyncLock
        Return ptr
    End Function

    '    // 全解放
    Public Sub clear()
        While (count > 0)
            Dim ptr As IntPtr = [get]()
            If Not (ptr = IntPtr.Zero) Then
                Marshal.FreeCoTaskMem(ptr)
            End If
        End While
    End Sub
End Class
