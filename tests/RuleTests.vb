''' <summary>
''' The rules the jobs rest on: the limb arithmetic of Module1, called as Main_Int calls it, with
''' digl and pow as Form1's Load sets them.
''' </summary>
Public Class RuleTests

    Public Sub New()
        JobTests.Started()
    End Sub

    Private Shared Function Limbs(number As String, ByRef length As Integer) As Long()
        Dim a(ardim) As Long
        Dim ierr As Integer
        Asci_Int_array(number, 0, a, length, ierr)
        Return a
    End Function

    Private Shared Function Written(a() As Long, length As Integer) As String
        Dim s As String = ""
        Array_Int_Asci(a, length, s)
        Return s
    End Function

    ''' <summary>Limbs and Written for the routines on Object arrays.</summary>
    Private Shared Function ObjectLimbs(number As String, ByRef length As Object) As Object()
        Dim a(ardim) As Object
        Dim ierr As Object = 0
        For i As Integer = 0 To ardim
            a(i) = 0
        Next
        Asci_array(number, 0, a, length, ierr)
        Return a
    End Function

    Private Shared Function ObjectWritten(a() As Object, length As Object) As String
        Dim s As Object = ""
        Array_Asci(a, length, s)
        Return s
    End Function

    ''' <summary>0 wrote neither the root nor its length, so the caller read what they held.</summary>
    <Theory>
    <InlineData("143", "11", "22")>
    <InlineData("100160063", "10007", "20014")>
    <InlineData("144", "12", "0")>
    <InlineData("0", "0", "0")>
    Public Sub SquareRootIsTheFloorWithANonNegativeRest(n As String, root As String, rest As String)
        Dim ln, lrest As Integer
        Dim lroot As Integer = 1
        Dim r(ardim), m(ardim) As Long
        r(1) = 7
        Sqr_Int_array(Limbs(n, ln), ln, r, lroot, m, lrest)
        Assert.Equal({root, rest}, {Written(r, lroot), Written(m, lrest)})
    End Sub

    ''' <summary>11 and 13 met the swinging root, 1009 and 1013 a trace power with exponent -1
    ''' that never ended, 10007 and 10009 the root held up by Div_int_array, 1000003 and 3000017
    ''' a doubled word of exactly pow that was not carried.</summary>
    <Theory>
    <InlineData("11", "13")>
    <InlineData("1009", "1013")>
    <InlineData("10007", "10009")>
    <InlineData("1000003", "3000017")>
    Public Sub CloseFactorsAreFound(q As String, p As String)
        Dim f As Form1 = JobTests.Started(q, p, prime:="0")
        f.ButtonStart.PerformClick()
        Assert.Equal({p, q}, {f.Tp.Text, f.Tq.Text})
    End Sub

    <Theory>
    <InlineData(2, "20000", "143", "100")>
    <InlineData(2, "1280000", "2021027", "1075483")>
    <InlineData(2, "0", "143", "1")>
    <InlineData(10, "1280000", "20000900009", "3948503638")>
    Public Sub PowersModNAreRightWhateverTheExponentsLimbs(base As Integer, exponent As String, n As String, expected As String)
        Dim lexp, ln, lres, lc, ierr As Integer
        Dim res(ardim) As Long
        If base = 2 Then
            Modular_2_exp_Int_array(Limbs(exponent, lexp), lexp, Limbs(n, ln), ln, res, lres, lc, ierr)
        Else
            Modular_10_exp_Int_array(Limbs(exponent, lexp), lexp, Limbs(n, ln), ln, res, lres, lc, ierr)
        End If
        Assert.Equal(expected, Written(res, lres))
    End Sub

    <Fact>
    Public Sub LimbArithmeticCarriesBorrowsAndKeepsInnerZeros()
        Dim la, lb, lc As Integer
        Dim c(ardim), rest(ardim) As Long
        Dim one() As Long = Limbs("1", lb)
        Add_Int_array(Limbs("9999", la), la, one, lb, c, lc)
        Assert.Equal("10000", Written(c, lc))
        Add_Int_array(Limbs("99999999", la), la, one, lb, c, lc)
        Assert.Equal("100000000", Written(c, lc))
        Sub_Int_array(Limbs("100000000", la), la, one, lb, c, lc)
        Assert.Equal("99999999", Written(c, lc))
        Mul_Int_array(Limbs("123456789", la), la, Limbs("987654321", lb), lb, c, lc)
        Assert.Equal("121932631112635269", Written(c, lc))
        Div_2_Int_array(Limbs("123456789012", la), la, c, lc, rest, lb)
        Assert.Equal("61728394506", Written(c, lc))
        Assert.Equal("100000001", Written(Limbs("100000001", la), la))
        ' -10000 + 1 kept its emptied top limb, which then held the sign.
        Add_C_Int_array(Limbs("-10000", la), la, 1, c, lc)
        Assert.Equal("-9999", Written(c, lc))
    End Sub

    ''' <summary>Squaring through one array negated its top limb twice, so it stayed negative.</summary>
    <Fact>
    Public Sub SquaringANegativeNumberThroughOneArray()
        Dim la, lc As Integer
        Dim c(ardim) As Long
        Dim a() As Long = Limbs("-123456789", la)
        Mul_Int_array(a, la, a, la, c, lc)
        Assert.Equal("15241578750190521", Written(c, lc))
        Mul_Int_array_old(a, la, a, la, c, lc)
        Assert.Equal("15241578750190521", Written(c, lc))
        Dim lo, lp As Object
        Dim p(ardim) As Object
        Dim o() As Object = ObjectLimbs("-123456789", lo)
        Mul_array(o, lo, o, lo, p, lp)
        Assert.Equal({"15241578750190521", "-123456789"}, {ObjectWritten(p, lp), Written(a, la)})
    End Sub

    ''' <summary>
    ''' Div_int_array takes every residue of a run. The first two cases overshot, on the last pass
    ''' and on a higher one, and no pass lowered the quotient again; 30360...01 / 2 left a quotient
    ''' limb at pow; 7 / -2 gave the rest the divisor's sign.
    ''' </summary>
    <Theory>
    <InlineData("314552250", "157276126", "1", "157276124")>
    <InlineData("59417104000130159009999868539382", "6488000000019091", "9157999999993114", "8")>
    <InlineData("303600000000000000000001", "2", "151800000000000000000000", "1")>
    <InlineData("7", "-2", "-3", "1")>
    Public Sub DivisionGivesTheQuotientAndARestBelowTheDivisor(dividend As String, divisor As String, quotient As String, rest As String)
        Dim la, lb, lq, lr As Integer
        Dim q(ardim), r(ardim) As Long
        Div_int_array(Limbs(dividend, la), la, Limbs(divisor, lb), lb, q, lq, r, lr)
        Assert.Equal({quotient, rest}, {Written(q, lq), Written(r, lr)})
    End Sub

    ''' <summary>
    ''' The same through Div_int_array_old and Div_array, over a stale quotient. Exact divisions
    ''' ended one low with the divisor as rest, 1032642577771 / 39717022222 took its product as
    ''' negative, 30620...02 / 2 kept a limb at pow, and a dividend shorter than the divisor left
    ''' the stale quotient.
    ''' </summary>
    <Theory>
    <InlineData("1688204592705912355297195281", "71239839669447", "23697478834023", "0")>
    <InlineData("1032642577771", "39717022222", "25", "39717022221")>
    <InlineData("306200000000000000000002", "2", "153100000000000000000001", "0")>
    <InlineData("5", "70000", "0", "5")>
    Public Sub OtherDivisionsGiveTheQuotientAndRest(dividend As String, divisor As String, quotient As String, rest As String)
        Dim la, lb, lr As Integer
        Dim lq As Integer = 1
        Dim q(ardim), r(ardim) As Long
        q(1) = 9
        Div_int_array_old(Limbs(dividend, la), la, Limbs(divisor, lb), lb, q, lq, r, lr)
        Assert.Equal({quotient, rest}, {Written(q, lq), Written(r, lr)})
        Dim loa, lob, lor As Object
        Dim loq As Object = 1
        Dim oq(ardim), orest(ardim) As Object
        oq(1) = 9
        Div_array(ObjectLimbs(dividend, loa), loa, ObjectLimbs(divisor, lob), lob, oq, loq, orest, lor)
        Assert.Equal({quotient, rest}, {ObjectWritten(oq, loq), ObjectWritten(orest, lor)})
    End Sub

    ''' <summary>
    ''' Neither the rest of Div_C_Int_array nor the modulus of Mod_C_Int_array reached the caller.
    ''' A one-limb dividend ran off the array, a top limb at least the divisor gave a limb above
    ''' pow, a top limb below it was divided twice, the early exits left the quotient as it was, the
    ''' borrow was taken twice, a negative rest had its lower limb read as positive, a negative
    ''' dividend stayed negated with an unsigned quotient, and a long dividend ended the program.
    ''' </summary>
    <Theory>
    <InlineData("15", "7", "2", "1")>
    <InlineData("98765432", "7", "14109347", "3")>
    <InlineData("123456789", "7", "17636684", "1")>
    <InlineData("5", "7", "0", "5")>
    <InlineData("7", "7", "1", "0")>
    <InlineData("29819999999999931", "8400", "3549999999999", "8331")>
    <InlineData("902164360543923355520066647905467406", "1639", "550435851460599972861541578953915", "721")>
    <InlineData("-123456789", "7", "-17636684", "-1")>
    <InlineData("1234567890123456789012345678901234567890123456789012345", "7", "176366841446208112716049382700176366841446208112716049", "2")>
    Public Sub DivisionByAOneLimbConstant(dividend As String, divisor As String, quotient As String, rest As String)
        Dim la As Integer
        Dim lq As Integer = 1
        Dim q(ardim) As Long
        Dim r As Long = 9
        Dim m As Long = 9
        q(1) = 9
        Dim a() As Long = Limbs(dividend, la)
        Div_C_Int_array(a, la, CLng(divisor), q, lq, r)
        Assert.Equal({quotient, rest, dividend}, {Written(q, lq), CStr(r), Written(a, la)})
        Mod_C_Int_array(a, la, CLng(divisor), m)
        Assert.Equal(rest, CStr(m))
    End Sub

    ''' <summary>Mod_Simple_Int_array steps the base-10 search. The estimate for this exact
    ''' multiple came out one short and was never raised, leaving the divisor as rest.</summary>
    <Fact>
    Public Sub ReducingAnExactMultipleLeavesZero()
        Dim la, lb, lm As Integer
        Dim m(ardim) As Long
        Mod_Simple_Int_array(Limbs("1689341223198", la), la, Limbs("844670611599", lb), lb, m, lm)
        Assert.Equal("0", Written(m, lm))
    End Sub

    ''' <summary>
    ''' Modular_exp_Int_array and Modular_exp_array stopped once the halved exponent's low limb was
    ''' 0, as 20000 gives at once. 120^26087601612 mod 180 reaches 0, which grew a limb at each
    ''' squaring until the arrays ran out.
    ''' </summary>
    <Theory>
    <InlineData("3", "20000", "1000003", "856448")>
    <InlineData("120", "26087601612", "180", "0")>
    Public Sub PowersOfAnyBaseModN(base As String, exponent As String, n As String, expected As String)
        Dim lb, le, ln, lr, lc, ierr As Integer
        Dim r(ardim) As Long
        Modular_exp_Int_array(Limbs(base, lb), lb, Limbs(exponent, le), le, Limbs(n, ln), ln, r, lr, lc, ierr)
        Assert.Equal(expected, Written(r, lr))
        Dim lob, loe, lon, lor, loc, oerr As Object
        Dim o(ardim) As Object
        Modular_exp_array(ObjectLimbs(base, lob), lob, ObjectLimbs(exponent, loe), loe, ObjectLimbs(n, lon), lon, o, lor, loc, oerr)
        Assert.Equal(expected, ObjectWritten(o, lor))
    End Sub

    ''' <summary>
    ''' A divisor whose low limb is 0 was taken as zero. GCD_array then printed a quotient limb left
    ''' at Nothing, and both printed one left at pow.
    ''' </summary>
    <Theory>
    <InlineData("30000", "20000", "10000")>
    <InlineData("262642270000000000000002", "30910000000000000000", "2")>
    <InlineData("306200000000000000000002", "2", "2")>
    Public Sub GreatestCommonDivisor(a As String, b As String, expected As String)
        Dim la, lb, lr, lc, ierr As Integer
        Dim r(ardim) As Long
        GCD_Int_array(Limbs(a, la), la, Limbs(b, lb), lb, r, lr, lc, ierr)
        Assert.Equal(expected, Written(r, lr))
        Dim loa, lob, lor, loc, oerr As Object
        Dim o(ardim) As Object
        GCD_array(ObjectLimbs(a, loa), loa, ObjectLimbs(b, lob), lob, o, lor, loc, oerr)
        Assert.Equal(expected, ObjectWritten(o, lor))
    End Sub

    ''' <summary>
    ''' 2^8551 mod 1000003 = 750000 is reached through a limb of 5000, which doubled to pow with no
    ''' carry, so neither search found it. With an even n and an odd target nothing matches: the
    ''' parity loops then ran on past the bound, and Geta_mod2_Array returned the bound as found.
    ''' </summary>
    <Fact>
    Public Sub TheSearchesOfModule1FindTheExponentOrNothing()
        acalc = 9000
        Dim lx, ln, ierr As Integer
        Dim laa As Integer = 1
        Dim aa(ardim) As Long
        Geta_mod2_Int_Array(Limbs("750000", lx), lx, aa, laa, Limbs("1000003", ln), ln, ierr)
        Assert.Equal("8551", Written(aa, laa))
        Dim lox, lon, oerr As Object
        Dim loaa As Object = 1
        Dim oaa(ardim) As Object
        Geta_mod2_Int_Simple_Array(ObjectLimbs("750000", lox), lox, oaa, loaa, ObjectLimbs("1000003", lon), lon, oerr)
        Assert.Equal("8551", ObjectWritten(oaa, loaa))

        aa(1) = 0
        oaa(1) = 0
        loaa = 1
        Dim searches As Task = Task.Run(Sub()
                                            Geta_mod2_Int_Array(Limbs("3", lx), lx, aa, laa, Limbs("10", ln), ln, ierr)
                                            Geta_mod2_Int_Simple_Array(ObjectLimbs("3", lox), lox, oaa, loaa, ObjectLimbs("10", lon), lon, oerr)
                                            Geta_mod2_Array(ObjectLimbs("3", lox), lox, oaa, loaa, ObjectLimbs("10", lon), lon)
                                        End Sub)
        Assert.True(searches.Wait(20000))
        Assert.Equal({"0", "0"}, {Written(aa, laa), ObjectWritten(oaa, loaa)})
    End Sub

    ''' <summary>
    ''' Geta_mod2_PP_old multiplied by 8 while accum was one word short of xval, and so skipped 2^14
    ''' = 16384, the first power of two with two words.
    ''' </summary>
    <Fact>
    Public Sub TheOldSearchTestsEachExponentOnceAccumNearsXvalsWordCount()
        np = 1
        N_upd = 1
        N_upd0 = 0
        loopcnt = 100
        asize(1) = 100
        Dim lx, ln, ierr As Integer
        Dim laa As Integer = 1
        Dim aa(ardim) As Long
        Geta_mod2_PP_old(Limbs("16384", lx), lx, aa, laa, Limbs("1000003", ln), ln, ierr)
        Assert.Equal("14", Written(aa, laa))
    End Sub

    <Fact>
    Public Sub FloatingPointValuesAndFormats()
        ' 1000 was read as three digits, and came back as 100 from both conversions.
        Dim la As Integer
        Dim a(ardim) As Long
        Convert_FP_Int_Array(1000.0, a, la)
        Assert.Equal("1000", Written(a, la))
        Dim lo As Object = 0
        Dim o(ardim) As Object
        Convert_FP_Array(1000.0, o, lo)
        Assert.Equal("1000", ObjectWritten(o, lo))
        ' 3.05 came out as 3.04, and the low ten digits of a value above 1e10 lost their zeros.
        Dim text As String = ""
        USINGX(3.05, "0.00", text)
        Assert.Equal(" 3.05", text)
        USINGX(12345678900005.0, "0.0", text)
        Assert.Equal(" 12345678900005", text)
    End Sub

    ''' <summary>The search started above the root of 49 and found only 1 * 49.</summary>
    <Fact>
    Public Sub FermatSplitsASquareIntoItsRoots()
        Dim lc, n1, n2 As Object
        FERMAT(49, lc, n1, n2)
        Assert.Equal({7, 7}, {CInt(n1), CInt(n2)})
    End Sub

    <Theory>
    <InlineData("1009", "1009")>
    <InlineData("9999", "10007")>
    Public Sub NextPrimeFromAnOddStart(start As String, prime As String)
        Dim ls As Integer
        Dim lp As Long
        Dim p(ardim) As Long
        GETPRIME_Int_array(Limbs(start, ls), ls, p, lp)
        Assert.Equal(prime, Written(p, CInt(lp)))
    End Sub
End Class
