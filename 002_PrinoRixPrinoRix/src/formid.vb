''' <summary>
''' Shared slots holding the main form and each tool form so forms can reach one another. formLIMIT
''' reads fm when it loads and sets fLIMIT back to Nothing when it closes.
''' </summary>
Public Class formid
    Public Shared fm As formMain
    Public Shared fLog As formLog
    Public Shared fAL As formAL
    Public Shared fCE As formCE
    Public Shared fRP As formRP
    Public Shared fV As formV
    Public Shared fEC As formEC
    Public Shared fSV As formSV
    Public Shared fDV As formDV
    Public Shared fLIMIT As formLIMIT
    Public Shared fTRACE As formTRACE
    Public Shared fPP As formPP
    Public Shared fRCP As formRCP
    Public Shared fCAR As formCAR
    Public Shared fSUBST As formSUBST
    Public Shared fCJ As formCJ
    Public Shared fPRJ As formPRJ
    Public Shared fSPOOL As formSPOOL
    Public Shared fS10F1 As formS10F1
    Public Shared fSendReq As formSendReq
End Class
