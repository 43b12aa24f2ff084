''' <summary>
''' Fills the engine's reserved ID slots in a fixed order: three CEID slots, then six ECID slots,
''' then eleven SVID slots, each with one eng_class call that takes a slot index and an ID. Each
''' call is nested inside the success test of the call before it, so the first negative result halts
''' the sequence and becomes the return value.
''' </summary>
Public Class class_SetRsvdVar

    ''' <summary>
    ''' Returns the result of the last call made, which is non-negative after all twenty calls
    ''' succeed, or else the first negative code. For example, if set_reserved_ecid(2, 512) returns
    ''' -1, the three CEIDs and ECID slots 0 and 1 stay set, ECID slots 2 onward and all SVIDs are
    ''' skipped, and -1 is returned.
    ''' </summary>
    Public Shared Function set_reserved_variable(ByVal fm As formMain, ByVal eng_class As DshEngClass.DshEngine) As Integer
        Dim ret As Integer = 0  'no error

        ' Writes a progress line to the main form's log before any engine call is made.
        fm.OutLog(" * setup_eq_start()")

        Dim i As Integer = 0

        'CEID Definition

        i = i + 1 : ret = eng_class.set_reserved_ceid(0, 2) ' Fixed

        ' Unlike the zero test used for set_pri_msg registration, any value of 0 or above counts
        ' as success here.
        If (ret >= 0) Then
            i = i + 1 : ret = eng_class.set_reserved_ceid(1, 999) ' Fixed
            If (ret >= 0) Then
                i = i + 1 : ret = eng_class.set_reserved_ceid(2, 15862) ' Set by User
                If (ret >= 0) Then
                    'ECID Definition
                    i = i + 1 : ret = eng_class.set_reserved_ecid(0, 1) ' ECID#0=1 , Fixed
                    If (ret >= 0) Then
                        i = i + 1 : ret = eng_class.set_reserved_ecid(1, 2) ' ECID#1=2, Fixed
                        If (ret >= 0) Then
                            i = i + 1 : ret = eng_class.set_reserved_ecid(2, 512)
                            If (ret >= 0) Then
                                i = i + 1 : ret = eng_class.set_reserved_ecid(3, 513)
                                If (ret >= 0) Then
                                    i = i + 1 : ret = eng_class.set_reserved_ecid(4, 4)
                                    If (ret >= 0) Then
                                        i = i + 1 : ret = eng_class.set_reserved_ecid(5, 7)
                                        If (ret >= 0) Then
                                            'SVID Definition
                                            i = i + 1 : ret = eng_class.set_reserved_svid(0, 8192)
                                            If (ret >= 0) Then
                                                i = i + 1 : ret = eng_class.set_reserved_svid(1, 8193)
                                                If (ret >= 0) Then
                                                    i = i + 1 : ret = eng_class.set_reserved_svid(2, 823)
                                                    If (ret >= 0) Then
                                                        i = i + 1 : ret = eng_class.set_reserved_svid(3, 8233)
                                                        If (ret >= 0) Then
                                                            i = i + 1 : ret = eng_class.set_reserved_svid(4, 8232)
                                                            If (ret >= 0) Then
                                                                i = i + 1 : ret = eng_class.set_reserved_svid(5, 824)
                                                                If (ret >= 0) Then
                                                                    i = i + 1 : ret = eng_class.set_reserved_svid(6, 8234)
                                                                    If (ret >= 0) Then
                                                                        i = i + 1 : ret = eng_class.set_reserved_svid(7, 8250)
                                                                        If (ret >= 0) Then
                                                                            ' SVID slots run from 0 to 10, but slot 10 is filled
                                                                            ' before slots 8 and 9, so a failure at slot 10
                                                                            ' leaves 8 and 9 unset while 0 to 7 are already set.
                                                                            i = i + 1 : ret = eng_class.set_reserved_svid(10, 8251)
                                                                            If (ret >= 0) Then
                                                                                i = i + 1 : ret = eng_class.set_reserved_svid(8, 8252)
                                                                                If (ret >= 0) Then
                                                                                    i = i + 1 : ret = eng_class.set_reserved_svid(9, 8253)
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' ret is never reset between steps, so after a failure it still holds the failing call's
        ' code rather than an earlier success.
        Return ret
    End Function

End Class
