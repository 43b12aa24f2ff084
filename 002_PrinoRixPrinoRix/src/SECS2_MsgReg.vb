''' <summary>
''' Registers a fixed list of message pairs with the engine held in eng_class, one set_pri_msg call
''' per pair, and stops at the first call that does not return 0. The pairs read as SECS-II stream
''' and function numbers. Every function number passed is odd, which in SECS-II marks a primary
''' message. eng_class must be assigned before set_SECS2_msg runs.
''' </summary>
Public Class SECS2_MsgReg
    Public eng_class As DshEngClass.DshEngine

    ''' <summary>
    ''' Returns 0 when every call succeeds. Otherwise it returns the first nonzero code and skips
    ''' all later pairs, so a failure at (3, 17) leaves (3, 23) and every pair after it
    ''' unregistered.
    ''' </summary>
    Public Function set_SECS2_msg() As Integer
        Dim ret As Integer = 0
        ' Each InlineAssignHelper call stores the result in ret and passes it to the comparison,
        ' and AndAlso short-circuits, so the order written here is the registration order. The If
        ' body is empty and all the work happens in the conditions.
        If (InlineAssignHelper(ret, eng_class.set_pri_msg(1, 1)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(1, 15)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(1, 17)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(2, 23)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(2, 41)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(2, 43)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(2, 45)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(2, 49)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(3, 17)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(3, 23)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(3, 25)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(3, 27)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(3, 35)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(10, 3)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(10, 5)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(14, 9)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(14, 11)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(14, 19)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(16, 5)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(16, 11)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(16, 15)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(16, 17)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(16, 27)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(7, 27)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(7, 29)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(7, 1)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(7, 3)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(7, 23)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(15, 3)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(15, 5)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(15, 17)) = 0) AndAlso _
           (InlineAssignHelper(ret, eng_class.set_pri_msg(15, 13)) = 0) Then

            End If
        Return ret
    End Function

    ''' <summary>
    ''' Assigns value to target and returns it, so an assignment can sit inside an expression.
    ''' </summary>
    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
        target = value
        Return value
    End Function

End Class
