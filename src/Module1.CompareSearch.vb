' Compares multi-block numbers held in 1-based arrays, with the lowest block at index 1 and the
' block count passed separately, and uses those compares to find an exponent by repeated doubling
' modulo n. Each Test_ function returns 1, -1 or 0: it settles on block count first, then scans
' blocks from the top index down to 1, and the signed variants take the sign from the top block
' alone. Geta_mod2_Array and Geta_mod2_Int_Array start from 2, double, subtract n to stay reduced,
' and stop when the value equals xval or the step count passes acalc + 1. The step count found is
' written into aa, split into two blocks once it reaches pow.
Option Strict Off
Option Explicit On
Partial Module Module1

    Function Test_array(ByVal p1() As Object, ByVal lp1 As Object, ByVal p2() As Object, ByVal lp2 As Object)
        ' p1 greater p2 return 1
        ' p1 less p2 return -1
        ' equal return 0
        Dim i2, s2
        ' s1 and s_1 hold the signs of p1 and p2, read only from each top block, so a top block of
        ' zero counts as positive.
        Dim s1 = 1
        Dim s_1 = 1
        Dim s0 = 1
        If p1(lp1) < 0 Then s1 = -1
        If p2(lp2) < 0 Then s_1 = -1
        ' Opposite signs decide the result at once, whatever the lengths.
        If s1 = 1 And s_1 = -1 Then
            Test_array = 1
            Exit Function
        End If
        If s1 = -1 And s_1 = 1 Then
            Test_array = -1
            Exit Function
        End If
        ' Both signs are equal from here, so more blocks means a larger magnitude, and multiplying
        ' by s1 flips the result for negatives. Example: p1 = {7, -2} and p2 = {-9} give s1 = -1
        ' and lp1 > lp2, so the result is -1.
        If lp1 > lp2 Then
            Test_array = 1 * s1
            Exit Function
        End If
        If lp1 < lp2 Then
            Test_array = -1 * s1
            Exit Function
        End If
        ' Equal lengths: the first differing block from the top decides. Magnitudes are compared
        ' so that lower blocks stored with a sign still order correctly.
        For i2 = lp1 To 1 Step -1
            If Math.Abs(p1(i2)) > Math.Abs(p2(i2)) Then
                Test_array = 1 * s1
                Exit Function
            End If
            If Math.Abs(p1(i2)) < Math.Abs(p2(i2)) Then
                Test_array = -1 * s1
                Exit Function
            End If
        Next
        Test_array = 0
    End Function

    ''' <summary>
    ''' Same logic as Test_array, typed for Long blocks and Integer lengths.
    ''' </summary>
    Function Test_Int_array(ByVal p1() As Long, ByVal lp1 As Integer, ByVal p2() As Long, ByVal lp2 As Integer)
        ' p1 greater p2 return 1
        ' p1 less p2 return -1
        ' equal return 0
        Dim i2 As Integer, s2
        Dim s1 = 1
        Dim s_1 = 1
        Dim s0 = 1
        If p1(lp1) < 0 Then s1 = -1
        If p2(lp2) < 0 Then s_1 = -1
        If s1 = 1 And s_1 = -1 Then
            Test_Int_array = 1
            Exit Function
        End If
        If s1 = -1 And s_1 = 1 Then
            Test_Int_array = -1
            Exit Function
        End If
        If lp1 > lp2 Then
            Test_Int_array = 1 * s1
            Exit Function
        End If
        If lp1 < lp2 Then
            Test_Int_array = -1 * s1
            Exit Function
        End If
        For i2 = lp1 To 1 Step -1
            If Math.Abs(p1(i2)) > Math.Abs(p2(i2)) Then
                Test_Int_array = 1 * s1
                Exit Function
            End If
            If Math.Abs(p1(i2)) < Math.Abs(p2(i2)) Then
                Test_Int_array = -1 * s1
                Exit Function
            End If
        Next
        Test_Int_array = 0
    End Function
    ''' <summary>
    ''' Compares magnitudes only, so the sign of every block is dropped.
    ''' </summary>
    Function Test_Abs_array(ByVal p1() As Object, ByVal lp1 As Object, ByVal p2() As Object, ByVal lp2 As Object)
        ' p1 greater p2 return 1
        ' p1 less p2 return -1
        ' equal return 0
        Dim i2, s2
        If lp1 <> lp2 Then
            If lp1 > lp2 Then
                Test_Abs_array = 1
            Else
                Test_Abs_array = -1
            End If
            Exit Function
        End If
        For i2 = lp1 To 1 Step -1
            If Math.Abs(p1(i2)) > Math.Abs(p2(i2)) Then
                Test_Abs_array = 1
                Exit Function
            End If
            If Math.Abs(p1(i2)) < Math.Abs(p2(i2)) Then
                Test_Abs_array = -1
                Exit Function
            End If
        Next
        Test_Abs_array = 0
    End Function
    Function Test_Abs_Int_array(ByVal p1() As Long, ByVal lp1 As Integer, ByVal p2() As Long, ByVal lp2 As Integer)
        ' p1 greater p2 return 1
        ' p1 less p2 return -1
        ' equal return 0
        Dim i2 As Integer, s2
        If lp1 <> lp2 Then
            If lp1 > lp2 Then
                Test_Abs_Int_array = 1
            Else
                Test_Abs_Int_array = -1
            End If
            Exit Function
        End If
        For i2 = lp1 To 1 Step -1
            If Math.Abs(p1(i2)) > Math.Abs(p2(i2)) Then
                Test_Abs_Int_array = 1
                Exit Function
            End If
            If Math.Abs(p1(i2)) < Math.Abs(p2(i2)) Then
                Test_Abs_Int_array = -1
                Exit Function
            End If
        Next
        Test_Abs_Int_array = 0
    End Function
    ''' <summary>
    ''' Compares the array's magnitude with the single value p2.
    ''' </summary>
    Function Test_Abs_C_Int_array(ByVal p1() As Long, ByVal lp1 As Integer, ByVal p2 As Long)
        ' p1 greater p2 return 1
        ' p1 less p2 return -1
        ' equal return 0
        Dim i2, s2
        ' Any array longer than one block counts as greater without looking at p2.
        If lp1 > 1 Then
            Test_Abs_C_Int_array = 1
            Exit Function
        End If
        If Math.Abs(p1(1)) > Math.Abs(p2) Then
            Test_Abs_C_Int_array = 1
            Exit Function
        End If
        If Math.Abs(p1(1)) < Math.Abs(p2) Then
            Test_Abs_C_Int_array = -1
            Exit Function
        End If
        Test_Abs_C_Int_array = 0
    End Function
    ''' <summary>
    ''' Compares block values directly with no sign handling, so a negative block ranks below any
    ''' positive one.
    ''' </summary>
    Function Test_Int_Simple_array(ByVal p1() As Long, ByVal lp1 As Integer, ByVal p2() As Long, ByVal lp2 As Integer)
        ' p1 greater p2 return 1
        ' p1 less p2 return -1
        ' equal return 0
        Dim i2 As Integer
        If lp1 > lp2 Then
            Test_Int_Simple_array = 1
            Exit Function
        End If
        If lp1 < lp2 Then
            Test_Int_Simple_array = -1
            Exit Function
        End If
        For i2 = lp1 To 1 Step -1
            If p1(i2) > p2(i2) Then
                Test_Int_Simple_array = 1
                Exit Function
            End If
            If p1(i2) < p2(i2) Then
                Test_Int_Simple_array = -1
                Exit Function
            End If
        Next
        Test_Int_Simple_array = 0
    End Function
    ''' <summary>
    ''' Finds the step count I2 at which the doubled value 2^I2 reduced by n equals xval. Example
    ''' with n = {11}, xval = {3} and pow above 20: the values run 2, 4, 8, 5, 10, 9, 7, 3, so aa(1)
    ''' = 8 and laa = 1.
    ''' </summary>
    Sub Geta_mod2_Array(ByVal xval() As Object, ByVal lxval As Object, ByVal aa() As Object, ByRef laa As Object, ByVal n() As Object, ByVal ln As Object)
        ' xval is residu
        ' aa the result quotien n*aa=xval
        Dim xr(ardim) As Object
        Dim acalc1 = 1
        Dim bi = 0
        Dim ss
        ' acalc1 is fixed at 1, so these traces always print, and the per-step trace prints once
        ' I2 passes acalc - 10.
        If acalc1 = 1 Then Call Print_array("Geta_mod2_array Start " & Str(bi) & " xval ", xval, lxval)
        If acalc1 = 1 Then Call Print_array("Geta_mod2_array Start " & Str(bi) & " n ", n, ln)
        xr(1) = 2
        Dim lr = 1
        Dim I2 = 1
        Do
            I2 = I2 + 1
            Call Mul_2_array(xr, lr, xr, lr)
            If acalc1 = 1 And I2 > acalc - 10 Then Call Print_array("Geta_mod2_array " & Str(I2) & " xn ", xr, lr)
            ' Only one subtraction of n is made per doubling, which reduces fully only while xr
            ' stayed below n before it was doubled. A value exactly equal to n is not subtracted.
            If lr = ln Then
                ss = Test_array(xr, lr, n, ln)
                ' n is ones less than xr, normal that an =1
                If ss > 0 Then
                    Call Sub_array(xr, lr, n, ln, xr, lr)
                End If
            ElseIf lr > ln Then
                Call Sub_array(xr, lr, n, ln, xr, lr)
            End If
            ' The loop ends on an exact match with xval or after acalc + 1 steps.
            ss = Test_array(xr, lr, xval, lxval)
        Loop Until ss = 0 Or I2 > acalc + 1
        ' Bound passed with no match: aa and laa keep what the caller passed in.
        If I2 > acalc + 1 Then Exit Sub
        aa(1) = I2
        laa = 1
        ' Counts of pow or more are split as aa(2) = Int(I2 / pow) and aa(1) = the remainder.
        If aa(1) >= pow Then
            aa(2) = Int(I2 / pow)
            aa(1) = I2 - aa(2) * pow
            laa = 2
        End If
    End Sub

    ''' <summary>
    ''' Runs the same search as Geta_mod2_Array with the doubling and subtraction inlined on fixed
    ''' Long buffers of indices 0 to 100, so lr must stay at 100 or below.
    ''' </summary>
    Sub Geta_mod2_Int_Array(ByVal xval() As Long, ByVal lxval As Integer, ByVal aa() As Long, ByRef laa As Integer, ByVal n() As Long, ByVal ln As Integer, ByRef ierr As Integer)
        ' xval is residu
        ' aa the result quotien n*aa=xval
        Const lr0 = 100
        Dim k0 As Object
        Dim xr(lr0), xn(lr0) As Long
        Dim lr As Integer
        Dim ss As Object
        Dim cc As Object
        Dim Ierr3 As Object, ierrs, itest As Integer
        Dim k As Integer, i2 As Object
        Dim l2, ierr1, ierr2 As Object
        Dim j As Object, j0 As Integer
        Dim atempstring As String
        atempstring = ""
        i2 = 0
        Dim t1 = Timer
        ' When Geta_mod2_Int_array_test is above zero, the whole search repeats that many times
        ' for timing, otherwise it runs once.
        ierrs = Geta_mod2_Int_array_test
        If ierrs = 0 Then ierrs = 1
        For itest = 1 To ierrs
            Ierr3 = 0
            ierr1 = 0
            If Ierr3 = 1 Then Call Print_Int_array("Geta_mod2_Int_array Start " & Str(ierr1) & " xval ", xval, lxval)
            If Ierr3 = 1 Then Call Print_Int_array("Geta_mod2_Int_array Start " & Str(ierr1) & " n ", n, ln)
            ' l2 is the parity of xval's low block, used to skip compares that cannot match.
            xr(1) = 2 : lr = 1 : l2 = xval(1) Mod 2
            i2 = 1
            Do
                i2 = i2 + 1 : k0 = 0
                'xn = xr * 2 :xn: lr
                For k = 1 To lr
                    ' Doubles block by block, adding the carry k0 from the block below and
                    ' bringing each block back under pow. A carry out of the top block adds a new
                    ' top block of 1.
                    xr(k) = k0 + xr(k) * 2 : k0 = 0
                    If xr(k) >= pow Then
                        xr(k) = xr(k) - pow : k0 = 1
                    End If
                Next
                If k0 = 1 Then lr = lr + 1 : xr(lr) = 1
                ss = Test_Int_Simple_array(xr, lr, n, ln)
                ' n is ones less than xr, normal that an =1
                If ss > 0 Then
                    ' Subtracts n into xn; a borrow is taken by decrementing the next xr block
                    ' directly, and that block is then read on the next pass.
                    For k = 1 To lr
                        If xr(k) >= n(k) Then
                            xn(k) = xr(k) - n(k)
                        Else
                            xr(k + 1) = xr(k + 1) - 1 : xn(k) = pow + xr(k) - n(k)
                        End If
                    Next
                    ' Adjust zero on the left
                    j = 0
                    ' Copies xn back into xr while j records the highest nonzero block, which
                    ' becomes the new length.
                    For k = lr To 1 Step -1
                        If xn(k) > 0 And j = 0 Then j = k
                        xr(k) = xn(k)
                    Next
                    ' This parity-skipping loop is reached only after a subtraction, and it
                    ' advances i2 against the same acalc + 1 bound as the outer loop.
                    lr = j
                    Do
                        ' A low block whose parity differs from l2 cannot match xval, so keep
                        ' doubling without the full compare, up to the same bound as the search.
                        If xr(1) Mod 2 <> l2 Then
                            i2 = i2 + 1 : k0 = 0
                            For k = 1 To lr
                                xr(k) = k0 + xr(k) * 2 : k0 = 0
                                If xr(k) >= pow Then
                                    xr(k) = xr(k) - pow : k0 = 1
                                End If
                            Next
                            If k0 = 1 Then lr = lr + 1 : xr(lr) = 1
                            ss = Test_Int_Simple_array(xr, lr, n, ln)
                            If ss > 0 Then
                                For k = 1 To lr
                                    If xr(k) >= n(k) Then
                                        xn(k) = xr(k) - n(k)
                                    Else
                                        xr(k + 1) = xr(k + 1) - 1 : xn(k) = pow + xr(k) - n(k)
                                    End If
                                Next
                                ' Adjust zero on the left
                                j = 0
                                For k = lr To 1 Step -1
                                    If xn(k) > 0 And j = 0 Then j = k
                                    xr(k) = xn(k)
                                Next
                                lr = j
                            End If
                        End If
                    Loop While xr(1) Mod 2 <> l2 And i2 <= acalc + 1
                End If
                ' Only after the parity test passes is the full compare with xval made.
                ss = Test_Int_Simple_array(xr, lr, xval, lxval)
                If Ierr3 = 1 Then Call Array_Int_Asci(xr, lr, atempstring)
            Loop Until ss = 0 Or i2 > acalc + 1
            ' Running out of steps also skips the timing block, so ierr keeps its incoming value.
            If i2 > acalc + 1 Then Exit Sub
            aa(1) = i2 : laa = 1
            If aa(1) >= pow Then
                aa(2) = Int(i2 / pow)
                aa(1) = i2 - aa(2) * pow
                laa = 2
            End If
        Next
        ' In timing mode, ierr is set to 99 and cc holds the average milliseconds per run, taken
        ' from the Timer difference.
        If Geta_mod2_Int_array_test > 0 Then
            Ierr3 = Timer
            cc = (Ierr3 - t1) * 1000 / ierrs
            ierr = 99
            Exit Sub
        End If
    End Sub

End Module
