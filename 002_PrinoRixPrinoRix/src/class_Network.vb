' Finds the local host name and keeps its IPv4 addresses as strings, packed from index 0 of
' ip_list, with ip_count giving how many are valid.
Imports System.Net
Imports System.Net.Sockets
Friend Class class_Network
    Public host_name As String
    Public ip_count As Integer
    Public ip_list() As String

    Public Sub New()
        Dim ls As Integer = 0
        Dim ip_ar() As IPAddress
        Dim iphostentry As IPHostEntry

        host_name = ""

        ip_count = 0

        host_name = Dns.GetHostName()
        iphostentry = Dns.GetHostEntry(host_name)

        ip_ar = Dns.GetHostAddresses(host_name)
        ls = ip_ar.Length

        ' ip_list is sized for all resolved addresses. When IPv6 addresses are also present, the
        ' slots past ip_count stay Nothing. When no address resolves, ip_list itself stays
        ' Nothing.
        If (ls > 0) Then ReDim ip_list(ls - 1)
        For n As Integer = 0 To ls - 1
            If ip_ar(n).AddressFamily = AddressFamily.InterNetwork Then
                ip_list(ip_count) = ip_ar(n).ToString
                ip_count = ip_count + 1
            End If
        Next

    End Sub
End Class
