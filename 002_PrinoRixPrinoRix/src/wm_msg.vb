''' <summary>
''' Defines the program's private window message numbers. They start at 3000, above WM_USER
''' (0x0400), so they do not collide with system messages. The Form1 group reuses the numbers of the
''' first group, e.g. WM_log and WM_dir are both 3001, so a value's meaning depends on which window
''' receives it.
''' </summary>
Public Class wm_msg

    '
    '   WM_USER+
    '
    Public Const WM_pass_info As Integer = 3000
    Public Const WM_log As Integer = 3001
    Public Const WM_trace_log As Integer = 3002

    Public Const WM_hsms_state As Integer = 3003
    Public Const WM_comm_state As Integer = 3004
    Public Const WM_s6f11_count As Integer = 3005
    Public Const WM_bump_ceid_index As Integer = 3006
    Public Const WM_s5f1_count As Integer = 3007

    Public Const WM_bump_alid_index As Integer = 3008

    Public Const WM_load_state As Integer = 3010
    Public Const WM_proc_state As Integer = 3011
    Public Const WM_unload_state As Integer = 3012
    Public Const WM_wp_end As Integer = 3013

    ''' <summary>
    ''' 3020 to 3022 are also WM_btnLoad, WM_btnLoadEnd and WM_btnVerifyId in the Form1 group.
    ''' </summary>
    Public Const WM_load_lamp As Integer = 3020
    Public Const WM_proc_lamp As Integer = 3021
    Public Const WM_unload_lamp As Integer = 3022

    '   for Form1
    Public Const WM_init As Integer = 3000
    Public Const WM_dir As Integer = 3001
    Public Const WM_proc_info As Integer = 3002
    Public Const WM_state As Integer = 3003
    Public Const WM_wp_count As Integer = 3004
    Public Const WM_lamp_set As Integer = 3005
    Public Const WM_cycle_time As Integer = 3006
    Public Const WM_carid As Integer = 3007
    Public Const WM_rcpid As Integer = 3008
    Public Const WM_prjid As Integer = 3009
    Public Const WM_cjid As Integer = 3010
    Public Const WM_usage As Integer = 3011
    Public Const WM_location As Integer = 3012
    Public Const WM_control As Integer = 3013

    Public Const WM_access As Integer = 3014
    Public Const WM_term_msg As Integer = 3015
    Public Const WM_alarm As Integer = 3016

    Public Const WM_btn As Integer = 3017
    Public Const WM_refresh As Integer = 3018
    Public Const WM_dgv_tab As Integer = 3019

    Public Const WM_btnLoad As Integer = 3020
    Public Const WM_btnLoadEnd As Integer = 3021
    Public Const WM_btnVerifyId As Integer = 3022
    Public Const WM_btnOpenFoup As Integer = 3023
    Public Const WM_btnSlotMap As Integer = 3024
    Public Const WM_btnProcStart As Integer = 3025
    Public Const WM_btnProcEnd As Integer = 3026
    Public Const WM_btnCloseFoup As Integer = 3027
    Public Const WM_btnUnload As Integer = 3028
    Public Const WM_btnResetAll As Integer = 3029

    Public Const WM_txtPt As Integer = 3030
    Public Const WM_txtDock As Integer = 3031
    Public Const WM_txtWork As Integer = 3032

End Class
