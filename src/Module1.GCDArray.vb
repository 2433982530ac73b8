' Computes the greatest common divisor of two multi-digit numbers held in 1-based arrays, in two
' variants: one over Object elements and one over Long elements. Each variant copies its inputs
' and may swap them based on a comparison helper. It then repeats Euclid's step: divide, multiply
' the quotient back by the divisor, subtract to get the remainder, and move divisor and remainder
' into the two operands. The step stops when the divisor's top element is 0, and the current
' dividend is copied to the result. The module-level switches GCD_array_test2 and GCD_array_test
' redirect the call to test routines or repeat the whole computation for timing.
Partial Module Module1

    ''' <summary>
    ''' Results come back through res, lres, lc (the count of division steps) and ierr: 0 when a
    ''' zero divisor ends the loop, 1 when more than 1000 steps run, and 99 in timing mode. la1 and
    ''' lb1 must not exceed ardim, the upper bound of the working arrays a and b.
    ''' </summary>
    Public Sub GCD_array(a1() As Object, la1 As Object, b1() As Object, lb1 As Object, res() As Object, ByRef lres As Object, ByRef lc As Object, ByRef ierr As Object)
        ' finds largest number which exactly divides both numbers
        ' a1(1 To la1) and b1(1 To lb1) to give the result res(1
        ' To lres).  Uses the Euclidean Algorithm.

        Dim a(ardim) As Object, b(ardim) As Object, aa As Object, ay As Object, f As Object, g As Integer, c As Object
        Dim d As Object, e As Object, az As Object, ba As Integer, I2 As Object, m As Object, s As String, bc As Object
        Dim l As Integer, ap As Object, ae As Integer, ak As Object

        s = ""


        ' A positive GCD_array_test2 hands the whole call to GCD_array_Tests, and that routine's
        ' outputs are returned unchanged.
        If GCD_array_test2 > 0 Then
            GCD_array_Tests(a1, la1, b1, lb1, res, lres, lc, ierr)
            Exit Sub
        End If

        Dim ara1(ardim) As Object
        Dim ara2(ardim) As Object
        Dim narg1 As Integer
        Dim narg2 As Integer
        Dim arr1(ardim) As Object
        Dim arr2(ardim) As Object


        Dim time_start As Object
        Dim time_end As Object
        Dim GCD_array_time As Object

        Dim Flag As Integer = 0

        time_start = Timer

        ' GCD_array_test doubles as a repeat count for timing; zero means a single normal pass.
        narg1 = GCD_array_test
        If narg1 = 0 Then
            narg1 = 1
        End If

        For narg2 = 1 To narg1
            g = 1
            ierr = 0
            lc = 0
            If g = 1 Then
                ' Working copies, because the loop below overwrites a and b in place.
                For f = 1 To la1
                    a(f) = a1(f)
                Next
                For f = 1 To lb1
                    b(f) = b1(f)
                Next
                c = la1
                d = lb1
                ' A positive result from Test_array on (b, a) swaps the operands and their
                ' lengths; the element swap runs over d, the length of b.
                aa = Test_array(b, d, a, c)
                If aa > 0 Then
                    For f = 1 To d
                        e = a(f)
                        a(f) = b(f)
                        b(f) = e
                    Next
                    e = c
                    c = d
                    d = e
                End If
                Do
                    Call Array_Asci(a, c, s)
                    If Flag = 1 Then
                    End If
                    Call Array_Asci(b, d, s)
                    If Flag = 1 Then
                    End If
                    ' A top digit of 0 marks a zero divisor, so the current a is the result.
                    If b(d) = 0 Then
                        For f = 1 To c
                            res(f) = a(f)
                        Next
                        lres = c
                        ' Continue For leaves the Do loop for the next repetition, so ierr stays 0
                        ' and the assignment of 1 below is skipped. For example, with 48 and 18
                        ' the remainders are 12, then 6, then 0, so a holds 6 when b's top element
                        ' is 0.
                        Continue For
                    End If
                    lc = lc + 1
                    ' Only the first output, arr1 of length ae, is used onward as the quotient;
                    ' the remainder is rebuilt below as a minus quotient times b.
                    Call Div_array(a, c, b, d, arr1, ae, arr2, l)
                    Call Array_Asci(arr1, ae, s)
                    If Flag = 1 Then
                    End If
                    Call Array_Asci(arr2, l, s)
                    If Flag = 1 Then
                    End If
                    ' Output lengths are reset before each call that fills them.
                    I2 = 0
                    Call Mul_array(arr1, ae, b, d, ara1, I2)
                    az = 0
                    Call Sub_array(a, c, ara1, I2, ara2, az)
                    Call Array_Asci(ara2, az, s)
                    If Flag = 1 Then
                    End If
                    ' Shift for the next step: the divisor becomes the dividend and the remainder
                    ' becomes the new divisor, as in gcd(a, b) = gcd(b, a mod b).
                    For f = 1 To d
                        a(f) = b(f)
                    Next
                    c = d
                    ' ara2 is zeroed as it is copied, so the next Sub_array call starts from an
                    ' empty buffer.
                    For f = 1 To az
                        b(f) = ara2(f)
                        ara2(f) = 0
                    Next
                    d = az
                Loop Until lc > 1000
                ierr = 1
            Else
                ap = a1
                ak = b1
                m = 1
                ba = 0
                Do
                    m = m + 1
                    ay = ap / m
                    If Int(ay) * m = ap Then
                        bc = ak / m
                        If Int(bc) * m = ak Then ba = m
                        bc = ak / ay
                        If Int(bc) * ay = ak Then ba = ay
                    End If
                    If m > 1000 Then
                        ierr = 2
                        Exit Sub
                    End If
                Loop Until ba > 0 Or (m * m > ap And m * m > ak)
            End If
        Next

        ' In timing mode the elapsed Timer seconds become milliseconds per repetition, and ierr 99
        ' marks the call as a timing run, replacing any earlier code.
        If GCD_array_test > 0 Then
            time_end = Timer
            GCD_array_time = (time_end - time_start) * 1000 / GCD_array_test
            ierr = 99
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Same Euclidean loop for Long arrays, with the same outputs and ierr codes; la1 and lb1 are
    ''' likewise bounded by ardim.
    ''' </summary>
    Public Sub GCD_Int_array(a1() As Long, la1 As Integer, b1() As Long, lb1 As Integer, res() As Long, ByRef lres As Integer, ByRef lc As Integer, ByRef ierr As Integer)
        ' finds largest number which exactly divides both numbers
        ' a1(1 To la1) and b1(1 To lb1) to give the result res(1
        ' To lres).  Uses the Euclidean Algorithm.

        Dim a(ardim) As Long, b(ardim) As Long, d As Object

        Dim e(ardim) As Long, i As Integer, j As Integer

        Dim k As Object, l As Object

        Dim ara1(ardim) As Long
        Dim narg1 As Integer
        Dim narg2 As Integer
        Dim arr1(ardim) As Long
        Dim arr2(ardim) As Long

        Dim i2 As Integer, m1 As Object, m2 As Object, m3 As Object
        Dim time_start As Object
        Dim time_end As Object
        Dim GCD_array_time_int As Object
        Dim Flag As Integer = 0
        Dim z As Integer
        Dim y As String
        Dim lt As Integer

        y = ""
        If GCD_array_test2 > 0 Then
            GCD_Int_array_Tests(a1, la1, b1, lb1, res, lres, lc, ierr)
            Exit Sub
        End If

        time_start = Timer

        narg1 = GCD_array_test
        If narg1 = 0 Then
            narg1 = 1
        End If

        For narg2 = 1 To narg1
            z = 1
            ierr = 0
            lc = 0
            If z = 1 Then
                For i = 1 To la1
                    a(i) = a1(i)
                Next i
                For j = 1 To lb1
                    b(j) = b1(j)
                Next j
                k = la1
                l = lb1
                ' Test_Int_array decides the swap as in the Object version; here k and l are the
                ' lengths of a and b.
                m1 = Test_Int_array(b, l, a, k)
                If m1 > 0 Then
                    For i = 1 To l
                        d = a(i)
                        a(i) = b(i)
                        b(i) = d
                    Next
                    d = k
                    k = l
                    l = d
                End If
                Do
                    Call Array_Int_Asci(a, k, y)
                    If Flag = 1 Then
                    End If
                    Call Array_Int_Asci(b, l, y)
                    If Flag = 1 Then
                    End If
                    ' A top element of 0 means a zero divisor; a is copied to res and Continue For
                    ' moves to the next repetition, leaving ierr at 0.
                    If b(l) = 0 Then
                        For i = 1 To k
                            res(i) = a(i)
                        Next i
                        lres = k
                        Continue For
                    End If
                    lc = lc + 1
                    ' In this output order the quotient is arr2 (length lt) and the remainder is
                    ' arr1 (length i2). Only arr2 is used: it is multiplied back by b and
                    ' subtracted from a to give e.
                    Call Div_int_array(a, k, b, l, arr2, lt, arr1, i2)
                    Call Array_Int_Asci(arr2, lt, y)
                    If Flag = 1 Then
                    End If
                    Call Array_Int_Asci(arr1, i2, y)
                    If Flag = 1 Then
                    End If
                    m2 = 0
                    Call Mul_Int_array(arr2, lt, b, l, ara1, m2)
                    m3 = 0
                    Call Sub_Int_array(a, k, ara1, m2, e, m3)
                    Call Array_Int_Asci(e, m3, y)
                    If Flag = 1 Then
                    End If
                    For i = 1 To l
                        a(i) = b(i)
                    Next i
                    k = l
                    ' e is cleared while it is copied into b, so the next Sub_Int_array call
                    ' writes into zeros.
                    For i = 1 To m3
                        b(i) = e(i)
                        e(i) = 0
                    Next i
                    l = m3
                Loop Until lc > 1000
                ierr = 1
            End If
        Next


        ' Timing mode as in GCD_array: milliseconds per repetition, and ierr set to 99 over any
        ' earlier code.
        If GCD_array_test > 0 Then
            time_end = Timer
            GCD_array_time_int = (time_end - time_start) * 1000 / GCD_array_test
            ierr = 99
            Exit Sub
        End If
    End Sub

End Module
