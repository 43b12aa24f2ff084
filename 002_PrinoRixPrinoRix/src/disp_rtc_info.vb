' Logs one reticle record. Its rtcid, location and rtc_type fields are unmanaged ANSI string
' pointers read with Marshal.PtrToStringAnsi, while the counts and statuses are plain values
' printed with ToString.
Imports System.Runtime.InteropServices
Imports System.text.Encoding
Imports DshEngClass

Friend Class disp_rtc_info

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub

    Shared Sub disp_TRTC_INFO(ByRef info As DshEngClass.TRTC_INFO)
        OutLog(" ----- Reticle Information --------")
        OutLog(" rtcid = " + Marshal.PtrToStringAnsi(info.rtcid))
        OutLog(" exposure count = " + info.expo_count.ToString)
        OutLog(" quaification times = " + info.q_time.ToString)
        OutLog(" Id status = " + info.id_status.ToString)
        OutLog(" allocation status = " + info.alloc_status.ToString)
        OutLog(" location id = " + Marshal.PtrToStringAnsi(info.location))
        OutLog(" reticle type = " + Marshal.PtrToStringAnsi(info.rtc_type))
    End Sub

End Class
