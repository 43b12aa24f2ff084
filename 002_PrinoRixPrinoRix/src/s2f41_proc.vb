''' <summary>
''' Handles S2F41 remote commands by parsing the body item by item into the shared info structure
''' and replying with S2F42. decode_s2f41 reads items in a fixed order: a list reported as 2, a
''' command name of exactly 9 bytes, and a list reported as 7 whose first six items are read as
''' parameter strings. After that come a wafer list and, for each wafer, a list of 35 strings. A
''' successful decode is logged through print_content. Any mismatch makes the reply carry ack 3 and
''' one placeholder entry.
''' </summary>
Friend Class s2f41_proc

  Structure TS2F41_INFO
    Dim rcmd As String
    Dim plist() As String
    Dim w_count As Integer
    Dim datax()() As String
  End Structure

  ''' <summary>
  ''' Because info is Shared, each decode overwrites it in place. A decode that stops partway leaves
  ''' fields from the previous message mixed with new ones.
  ''' </summary>
  Public Shared info As TS2F41_INFO

  Private Shared Sub OutLog(ByVal str As String)
    DshLog.log(str + vbCrLf)
  End Sub
  '-------------------------------------------{
  Public Shared Sub s2f41(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)

    OutLog(" S2F41 : Remote Host Command Received")

    Dim ack As Integer = 0
    Dim err_count As Integer = 0
    Dim ret As Integer

    ret = decode_s2f41(smsg)

    OutLog(" decode_s2f41() = " + ret.ToString)

    Dim rsp2 As DshEngClass.DshS2F42Response

    ' Any negative decode result gives ack 3 plus one add_ack("?????", 1). A successful decode
    ' gives ack 0 and no entries.
    If ret < 0 Then
      err_count = 1
      ack = 3
    End If

    Dim rsp As New DshEngClass.DshRCmdRsp(ack)

    'ack code
    Dim i As Integer
    Dim rp As String

    For i = 0 To err_count - 1
      rp = "?????"
      rsp.add_ack(rp, i + 1)
    Next

    rsp2 = New DshEngClass.DshS2F42Response
    rsp2.response(trid, rsp)

    rsp.Dispose()
    rsp2.Dispose()

  End Sub
  '-------------------------------------------}

  Public Shared Function decode_s2f41(ByRef smsg As DshEngClass.DSHMSG) As Integer

    Dim type, i, j As Integer
    Dim buf() As Byte
    Dim len As Integer

    decode_s2f41 = -1
    ' buf holds 257 bytes so that a 256-byte item plus a terminating zero fits. bufp is native
    ' memory of the same size, used to turn those bytes into an ANSI string.
    ReDim buf(0 To 256)

    Dim bufp As IntPtr
    bufp = Runtime.InteropServices.Marshal.AllocCoTaskMem(257)

    ''''''''''''''''''''''''''''''''''''''''''''''''''
    'list
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    DshEngClass.HSMS.D_InitItemGet(smsg)

    ''''''''''''''''''''''''''''''''''''''''''''''''''
    ' rcmd
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    type = DshEngClass.HSMS.D_GetItem(smsg, 0, buf, 0)      'list
    ' A call with a zero-length buffer returns a value compared against the expected list size.
    ' Calls with a 256-byte buffer return the byte length read.
    If type <> 2 Then
      GoTo decode_error
    End If
    len = DshEngClass.HSMS.D_GetItem(smsg, 16, buf, 256)    'remote cmd 
    If len <> 9 Then
      GoTo decode_error
    End If

    ' Putting a zero at buf(len) and copying len + 1 bytes makes PtrToStringAnsi stop exactly at
    ' the end of the item. Index len is at most 256, so the write stays inside buf.
    buf(len) = 0
    Runtime.InteropServices.Marshal.Copy(buf, 0, bufp, len + 1)
    info.rcmd = Runtime.InteropServices.Marshal.PtrToStringAnsi(bufp)

    ''''''''''''''''''''''''''''''''''''''''''''''''''
    ' parameterlist
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    type = DshEngClass.HSMS.D_GetItem(smsg, 0, buf, 0)      'list
    If type <> 7 Then
      GoTo decode_error
    End If

    info.plist = New String(0 To 5) {}
    For i = 0 To 5
      len = DshEngClass.HSMS.D_GetItem(smsg, 16, buf, 256)      'para def
      If len < 0 Then
        GoTo decode_error
      End If
      buf(len) = 0
      Runtime.InteropServices.Marshal.Copy(buf, 0, bufp, len + 1)
      info.plist(i) = Runtime.InteropServices.Marshal.PtrToStringAnsi(bufp)
    Next

    ''''''''''''''''''''''''''''''''''''''''''''''''''
    'wafer count
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    type = DshEngClass.HSMS.D_GetItem(smsg, 0, buf, 0)      'list
    If type < 0 Then
      GoTo decode_error
    End If
    ' The wafer count comes straight from the list size. A count of 0 creates an empty datax and
    ' skips the row loop.
    info.w_count = type

    info.datax = New String(0 To info.w_count - 1)() {}

    For i = 0 To info.w_count - 1
      type = DshEngClass.HSMS.D_GetItem(smsg, 0, buf, 0)
      If type <> 35 Then
        GoTo decode_error
      End If
      ' Each wafer row has 35 strings, indexed 0..34, which is the range print_content prints.
      info.datax(i) = New String(0 To (35 - 1)) {}
      For j = 0 To 35 - 1
        len = DshEngClass.HSMS.D_GetItem(smsg, 16, buf, 256)
        If len < 0 Then
          GoTo decode_error
        Else
          buf(len) = 0
          Runtime.InteropServices.Marshal.Copy(buf, 0, bufp, len + 1)
          info.datax(i)(j) = Runtime.InteropServices.Marshal.PtrToStringAnsi(bufp)
        End If
      Next
    Next

    decode_s2f41 = 0
    GoTo decode_end

' The error and success paths both reach decode_end, so FreeCoTaskMem runs once after every
' allocation.
decode_error:
    decode_s2f41 = -1

decode_end:
    Runtime.InteropServices.Marshal.FreeCoTaskMem(bufp)

    ' Printing waits for full success because print_content reads plist(0..5) and every row of
    ' datax.
    If decode_s2f41 = 0 Then
      print_content()
    End If

  End Function

  Public Shared Sub print_content()

    Dim i, j As Integer

    OutLog("*----- S2F41 content ------------*")
    OutLog("  rcmd = " + info.rcmd)

    OutLog("  parameter list")
    For i = 0 To 5
      OutLog("    i-" + i.ToString + ".  = " + info.plist(i))
    Next

    OutLog("  no. of wafer = " + info.w_count.ToString)
    For i = 0 To info.w_count - 1
      OutLog("")
      For j = 0 To 34
        OutLog("     " + i.ToString + "-" + j.ToString + " = " + info.datax(i)(j))
      Next
    Next
    OutLog("")

  End Sub

End Class
