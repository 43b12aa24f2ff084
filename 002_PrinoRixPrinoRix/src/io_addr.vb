''' <summary>
''' Holds the bit addresses exchanged with the PLC as unsigned 16-bit constants: X_ names are
''' signals the PLC reports, and Y_ names are signals written to it. Port 2 mirrors port 1 at
''' &amp;H10 higher, so adding &amp;H10 to a port-1 address gives the matching port-2 address.
''' </summary>
Public Class io_addr
	'---- PLC to X-port
	Public Const X_Port1RdyToLoad As UShort = &H10
	Public Const X_Port1StartLoad As UShort = &H11
	Public Const X_Port1LoadEnd As UShort = &H12
	Public Const X_Port1Clamped As UShort = &H13
	Public Const X_Port1FoupOpened As UShort = &H14
	Public Const X_Port1FoupClosed As UShort = &H15
	Public Const X_Port1MovedCarWork As UShort = &H16
	Public Const X_Port1MovedCarDst As UShort = &H17
	Public Const X_Port1LoadReq As UShort = &H18
	Public Const X_Port2RdyToLoad As UShort = &H20
	Public Const X_Port2StartLoad As UShort = &H21
	Public Const X_Port2LoadEnd As UShort = &H22
	Public Const X_Port2Clamped As UShort = &H23
	Public Const X_Port2FoupOpened As UShort = &H24
	Public Const X_Port2FoupClosed As UShort = &H25
	Public Const X_Port2MovedCarWork As UShort = &H26
	Public Const X_Port2MovedCarDst As UShort = &H27
	Public Const X_Port2LoadReq As UShort = &H28
	''' <summary>
	''' Unload inputs use &amp;H30 for port 1 and &amp;H40 for port 2, and process start and end sit
	''' at &amp;H50 and &amp;H51.
	''' </summary>
	Public Const X_Port1RdyToUnload As UShort = &H30
	Public Const X_Port1StartUnload As UShort = &H31
	Public Const X_Port1UnloadEnd As UShort = &H32
	Public Const X_Port2RdyToUnload As UShort = &H40
	Public Const X_Port2StartUnload As UShort = &H41
	Public Const X_Port2UnloadEnd As UShort = &H42
	Public Const X_ProcessStart As UShort = &H50
	Public Const X_ProcessEnd As UShort = &H51

	'--- X-port to PLC
	Public Const Y_PlcStart As UShort = &H1
	Public Const Y_PlcStop As UShort = &H2
	''' <summary>
	''' The X and Y groups reuse the same values for different signals, for example &amp;H10 for
	''' X_Port1RdyToLoad and Y_Port1RdyLoadLamp, so a value alone does not show which group it
	''' belongs to.
	''' </summary>
	Public Const Y_Port1RdyLoadLamp As UShort = &H10
	Public Const Y_Port1RdyToLoad As UShort = &H11
	Public Const Y_Port1ToDock As UShort = &H12
	Public Const Y_Port1Clamp As UShort = &H13
	Public Const Y_Port1FoupOpen As UShort = &H14
	Public Const Y_Port1FoupClose As UShort = &H15
	Public Const Y_Port1MoveCarWork As UShort = &H16
	Public Const Y_Port1MoveCarDst As UShort = &H17
	Public Const Y_Port2RdyLoadLamp As UShort = &H20
	Public Const Y_Port2RdyToLoad As UShort = &H21
	Public Const Y_Port2ToDock As UShort = &H22
	Public Const Y_Port2Clamp As UShort = &H23
	Public Const Y_Port2FoupOpen As UShort = &H24
	Public Const Y_Port2FoupClose As UShort = &H25
	Public Const Y_Port2MoveCarWork As UShort = &H26
	Public Const Y_Port2MoveCarDst As UShort = &H27
	Public Const Y_Port1RdyUnloadLamp As UShort = &H30
	Public Const Y_Port1Complete As UShort = &H32
	Public Const Y_Port2RdyUnloadLamp As UShort = &H40
	Public Const Y_Port2Complete As UShort = &H42
	Public Const Y_ProcessStartRdy As UShort = &H50
End Class
