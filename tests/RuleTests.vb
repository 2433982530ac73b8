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

    <Theory>
    <InlineData("143", "11", "22")>
    <InlineData("100160063", "10007", "20014")>
    <InlineData("144", "12", "0")>
    Public Sub SquareRootIsTheFloorWithANonNegativeRest(n As String, root As String, rest As String)
        Dim ln, lroot, lrest As Integer
        Dim r(ardim), m(ardim) As Long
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
