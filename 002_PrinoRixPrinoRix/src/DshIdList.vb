''' <summary>
''' Holds three parallel lists, numeric IDs, string IDs and names, addressed by position, with sizes
''' fixed by the constructor or by init_list. Entries are written and read by index through set_id,
''' set_name and the get_ methods. Each of these checks the index against the numeric list's count
''' and, when it is out of range, quietly does nothing or returns a sentinel. The search methods
''' scan linearly and return the first matching position, and the cross lookups rely on an ID and
''' its name sharing the same index.
''' </summary>
Public Class DshIdList
    Private id_count As Integer = 0
    Public id_list() As UInt32
    Private str_id_count As Integer = 0
    Public str_id_list() As String
    Private name_count As Integer = 0
    Public name_list() As String

    ''' <summary>
    ''' A count of zero leaves that array as Nothing; the searches never index it because their
    ''' loops stop at once on a count of 0.
    ''' </summary>
    Sub New(ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer)
        id_count = 0
        str_id_count = 0
        name_count = 0

        id_count = n1
        If n1 > 0 Then
            ReDim id_list(n1 - 1)
        End If
        str_id_count = n2
        If n2 > 0 Then
            ReDim str_id_list(n2 - 1)
        End If
        name_count = n3
        If n3 > 0 Then
            ReDim name_list(n3 - 1)
        End If
    End Sub

    Protected Overloads Overrides Sub Finalize()
        MyBase.Finalize()
    End Sub

    ''' <summary>
    ''' ReDim without Preserve replaces each array, so all earlier entries are lost; when a count is
    ''' zero or less that array is left as it was, while its count is still overwritten.
    ''' </summary>
    Sub init_list(ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer)
        id_count = n1
        If n1 > 0 Then
            ReDim id_list(n1 - 1)
            id_count = n1
        End If

        str_id_count = n2
        If n2 > 0 Then
            ReDim str_id_list(n2 - 1)
            str_id_count = n2
        End If

        name_count = n3
        If n3 > 0 Then
            ReDim name_list(n3 - 1)
        End If
    End Sub
    ''' <summary>
    ''' Valid indexes run from 0 to id_count - 1; with id_count 3, i = 2 passes, while i = 3 or i =
    ''' -1 fails.
    ''' </summary>
    Private Function ck_i(ByVal i As Integer) As Boolean
        If i < 0 OrElse i >= id_count Then
            Return False
        End If
        Return True
    End Function
    Sub set_id(ByVal i As Integer, ByVal id As UInt32)
        If Not ck_i(i) Then
            Exit Sub
        End If
        id_list(i) = id
    End Sub
    Sub set_id(ByVal i As Integer, ByVal id As String)
        If Not ck_i(i) Then
            Exit Sub
        End If
        str_id_list(i) = id
    End Sub
    ''' <summary>
    ''' UInt32.MaxValue is the not-found result here and in get_id_by_name, so it can't be told
    ''' apart from a stored ID of that same value.
    ''' </summary>
    Function get_id(ByVal i As Integer) As UInt32
        If Not ck_i(i) Then
            Return UInt32.MaxValue
        End If
        Return id_list(i)
    End Function
    Function get_str_id(ByVal i As Integer) As String
        Dim buf(&H4F) As Byte
        If Not ck_i(i) Then
            Return ""
        End If
        Return str_id_list(i)
    End Function
    Sub set_name(ByVal i As Integer, ByVal id As String)
        If Not ck_i(i) Then
            Exit Sub
        End If
        name_list(i) = id
    End Sub
    Function get_name(ByVal i As Integer) As String
        If Not ck_i(i) Then
            Return ""
        End If
        Return name_list(i)
    End Function
    ''' <summary>
    ''' Returns the first match, so with duplicate IDs the later positions are never found; -1 means
    ''' absent.
    ''' </summary>
    Function search_id(ByVal id As UInt32) As Integer
        Dim i As Integer = 0
        While i <> id_count
            If id_list(i) = id Then
                Return i
            End If
            i += 1
        End While
        Return -1
    End Function

    Function search_str_id(ByVal id As String) As Integer
        Dim i As Integer = 0
        While i <> str_id_count
            ' VB string = treats Nothing and "" as equal, so searching for "" also matches a slot
            ' that was never set.
            If str_id_list(i) = id Then
                Return i
            End If
            i += 1
        End While
        Return -1
    End Function

    Function search_name(ByVal name As String) As Integer
        Dim i As Integer = 0
        While i <> name_count
            If name_list(i) = name Then
                Return i
            End If
            i += 1
        End While
        Return -1
    End Function

    ''' <summary>
    ''' Example: if name_list(1) is "A" and id_list(1) is 7, search_name gives 1 and the result is
    ''' 7.
    ''' </summary>
    Function get_id_by_name(ByVal name As String) As UInt32
        Dim i As Integer = search_name(name)
        If i <> -1 Then
            Return id_list(i)
        End If
        Return UInt32.MaxValue
    End Function

    Function get_name_by_id(ByVal id As UInt32) As String
        Dim i As Integer = search_id(id)
        If i <> -1 Then
            Return name_list(i)
        End If
        Return ""
    End Function

    Function get_id_count() As Integer
        Return id_count
    End Function
End Class
