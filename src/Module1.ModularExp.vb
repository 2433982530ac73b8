' Modular exponentiation on large numbers held as element arrays, plus modular helpers for plain
' numbers. In each array, element 1 is the lowest part, and the element at the length index
' carries the sign. Each exponent routine works right to left with square-and-multiply. It tests a
' copy of the exponent for oddness, halves it with Div_2, and squares a running base. Every
' product is reduced through the Mod wrappers, which call the array division routine and keep only
' the remainder. A remainder can come back negative, so each routine adds the modulus back at the
' end. MODDP and MODL do the same reduction on plain numbers, splitting the product into pieces
' when it would reach 2^52.
Imports System.io
Imports System.string


Imports System.Array

Imports System.Convert
Partial Module Module1

    ''' <summary>
    ''' Computes baseo^expo mod n33 into result and lresult. lc returns the number of loop passes,
    ''' one per halving of the exponent, and ierr is always set to 0. baseo and expo are read at
    ''' indices 0 to 100, so both must hold at least 101 elements.
    ''' </summary>
    Public Sub Modular_exp_array(baseo(), lbaseo, expo(), lexpo, n33(), ln3, result(), ByRef lresult, ByRef lc, ByRef ierr)
        Dim dprodo As Single, i As Integer, dprodb As Single, dbase33 As Single, rmax As Single
        Dim dexpo, dbase

        Const ardim As Integer = 100
        Dim alpha(ardim) 'ardim lower index = 0 ? So 101 elements 
        Dim beta(ardim)
        Dim gamma(ardim)
        Dim c(ardim)
        Dim ione(ardim)
        Dim itwo(ardim)
        Dim cbase As String, carray As String, ry As Single
        Dim ldim As Integer
        cbase = ""
        carray = ""

        ' rmax selects tracing: at 0 every Print_array and Array_Asci call below is skipped, while
        ' 1 or 2 turns on different sets of them.
        rmax = 0
        ione(1) = &H1
        lone = 1
        itwo(1) = &H2
        ltwo = 1

        ' Works on copies, so the caller's exponent and base stay unchanged while gamma is halved
        ' and c squared in place.
        For i = 0 To ardim
            gamma(i) = expo(i)
            c(i) = baseo(i)
        Next i
        dexpo = lexpo
        dbase = lbaseo
        ' The running product starts as 1 with length 1. So an exponent of zero returns 1: the
        ' loop body still runs once and squares c, but never multiplies it in.
        result(1) = &H1
        lresult = 1
        lc = 0

        If rmax = 2 Then Print_array("Modular_exp_array " & Str(lc) & " expo=a ", expo, lexpo)
        If rmax = 1 Then Print_array("Modular_exp_array " & Str(lc) & " base=x ", c, dbase)
        If rmax = 1 Then Print_array("Modular_exp_array " & Str(lc) & " n ", n33, ln3)
        ierr = 0
        lc = 0
' Loop body, run at least once. Trace for base 3, exponent 5, n 7 in single elements: pass 1 sets
' result to 3, turns the exponent 5 into 2 and c into 9 mod 7 = 2. Pass 2 only halves the exponent
' to 1 and squares c to 4. Pass 3 sets result to 12 mod 7 = 5 and drops the exponent to 0, so the
' loop ends with lc = 3 and 5 = 3^5 mod 7.
nexpoo:
        ' An odd low element means the current exponent bit is 1, so the current power of the base
        ' is multiplied in, with alpha as scratch, and the product is reduced back into result and
        ' lresult.
        If gamma(1) Mod &H2 = &H1 Then
            If rmax = 2 Then Print_array("Modular_exp_array " & Str(lc) & " base ", c, dbase)
            Mul_array(result, lresult, c, dbase, alpha, dprodo)
            If rmax = 2 Then Print_array("Modular_exp_array " & Str(lc) & " result*base ", alpha, dprodo)
            If rmax = 2 Then Array_Asci(alpha, dprodo, cbase)
            Mod_array(alpha, dprodo, n33, ln3, result, lresult)
            If rmax = 1 Then Array_Asci(result, lresult, carray)
            ' Clearing the low bit makes the exponent even, so the halving that follows is exact.
            gamma(1) = gamma(1) - &H1
        End If
        If rmax = 2 Then Print_array("Modular_exp_array " & Str(lc) & " expp1 ", gamma, dexpo)
        ' Halves gamma in place and updates its length dexpo; beta and dprodb take Div_2_array's
        ' other outputs and are not read afterwards here.
        Div_2_array(gamma, dexpo, gamma, dexpo, beta, dprodb)
        If rmax = 2 Then Print_array("Modular_exp_array " & Str(lc) & " expp2 ", gamma, dexpo)
        ' Squares the base for the next bit and reduces it by n33, so c never grows past the size
        ' of the modulus between passes.
        Mul_array(c, dbase, c, dbase, alpha, dprodo)
        Mod_array(alpha, dprodo, n33, ln3, c, dbase)
        If rmax = 1 Then Print_array("Modular_exp_array " & Str(lc) & " result ", result, lresult)
        If rmax = 1 Then Print_array("Modular_exp_array " & Str(lc) & " expp3 ", gamma, dexpo)
        lc = lc + 1
        ' The exponent left carries its sign on its top element: go on while that element is above
        ' zero.
        If gamma(dexpo) > 0 Then GoTo nexpoo

        If rmax = 1 Then Print_array("Modular_exp_array " & Str(lc) & " result ", result, lresult)
        If rmax = 1 Then Print_array("Modular_exp_array " & Str(lc) & " n ", n33, ln3)

        ' The remainder may come back negative, with its sign on the top element. Adding n33 up to
        ' three times brings a value lying no more than three moduli below zero back into range.
        If result(lresult) < 0 Then
            Add_array(result, lresult, n33, ln3, result, lresult)
            If rmax = 1 Then Print_array("Modular_exp_array " & Str(lc) & " result ", result, lresult)
        End If
        If result(lresult) < 0 Then
            Add_array(result, lresult, n33, ln3, result, lresult)
            If rmax = 1 Then Print_array("Modular_exp_array " & Str(lc) & " result ", result, lresult)
        End If
        If result(lresult) < 0 Then
            Add_array(result, lresult, n33, ln3, result, lresult)
            If rmax = 1 Then Print_array("Modular_exp_array " & Str(lc) & " result ", result, lresult)
        End If
    End Sub

    ''' <summary>
    ''' Same square-and-multiply as Modular_exp_array, on Int64 arrays with typed lengths and the
    ''' Int array routines. baseo and expo again need at least 101 elements.
    ''' </summary>
    Public Sub Modular_exp_Int_array(baseo As Int64(), lbaseo As Integer, expo As Int64(), lexpo As Integer, n33 As Int64(), ln3 As Integer, result As Int64(), ByRef lresult As Integer, ByRef lc As Integer, ByRef ierr As Integer)
        Dim dprodo As Integer, i As Integer, dprodb As Integer, dbase33 As Integer
        Dim dexpo As Integer, dbase As Integer
        Const ardim = 100
        Dim alpha(ardim) As Int64 'ardim lower index = 0 ? So 101 elements 
        Dim beta(ardim) As Int64
        Dim gamma(ardim) As Int64
        Dim c(ardim) As Int64
        Dim cbase As String, carray As String, rmax As Integer
        cbase = ""
        carray = ""

        rmax = 0
        ione(1) = 1
        lone = 1
        itwo(1) = &H2
        ltwo = 1

        For i = 0 To ardim
            gamma(i) = expo(i)
            c(i) = baseo(i)
        Next i
        dexpo = lexpo
        dbase = lbaseo
        result(1) = 1
        lresult = 1
        lc = 0

        If rmax = 2 Then Print_Int_array("Modular_exp_Int_array " & Str(lc) & " expo=a ", expo, lexpo)
        If rmax = 1 Then Print_Int_array("Modular_exp_Int_array " & Str(lc) & " base=x ", c, dbase)
        If rmax = 1 Then Print_Int_array("Modular_exp_Int_array " & Str(lc) & " n ", n33, ln3)
        ierr = 0
        lc = 0
nexpoo:
        ' Expects a nonnegative exponent: on Int64, Mod 2 of a negative odd limb gives -1, which
        ' this test treats as even.
        If gamma(1) Mod 2 = 1 Then
            If rmax = 2 Then Print_Int_array("Modular_exp_Int_array " & Str(lc) & " base ", c, dbase)
            Mul_Int_array(result, lresult, c, dbase, alpha, dprodo)
            If rmax = 2 Then Print_Int_array("Modular_exp_Int_array " & Str(lc) & " result*base ", alpha, dprodo)
            If rmax = 2 Then Array_Int_Asci(alpha, dprodo, cbase)
            Mod_Int_array(alpha, dprodo, n33, ln3, result, lresult)
            If rmax = 1 Then Array_Int_Asci(result, lresult, carray)
            gamma(1) = gamma(1) - 1
        End If
        If rmax = 2 Then Print_Int_array("Modular_exp_Int_array " & Str(lc) & " expp1 ", gamma, dexpo)
        ' Halves the exponent in place; beta and dprodb only receive Div_2_Int_array's other
        ' outputs.
        Div_2_Int_array(gamma, dexpo, gamma, dexpo, beta, dprodb)
        If rmax = 2 Then Print_Int_array("Modular_exp_Int_array " & Str(lc) & " expp2 ", gamma, dexpo)
        Mul_Int_array(c, dbase, c, dbase, alpha, dprodo)
        Mod_Int_array(alpha, dprodo, n33, ln3, c, dbase)
        If rmax = 1 Then Print_Int_array("Modular_exp_Int_array " & Str(lc) & " result ", result, lresult)
        If rmax = 1 Then Print_Int_array("Modular_exp_Int_array " & Str(lc) & " expp3 ", gamma, dexpo)
        lc = lc + 1
        ' The exponent left carries its sign on its top limb: go on while that limb is above zero.
        If gamma(dexpo) > 0 Then GoTo nexpoo

        If rmax = 1 Then Print_Int_array("Modular_exp_Int_array " & Str(lc) & " result ", result, lresult)
        If rmax = 1 Then Print_Int_array("Modular_exp_Int_array " & Str(lc) & " n ", n33, ln3)

        ' Same up-to-three corrections as the untyped version. Mod_Int_array also prints its
        ' operands whenever it hands back a negative remainder.
        If result(lresult) < 0 Then
            Add_Int_array(result, lresult, n33, ln3, result, lresult)
            If rmax = 1 Then Print_Int_array("Modular_exp_Int_array " & Str(lc) & " result ", result, lresult)
        End If
        If result(lresult) < 0 Then
            Add_Int_array(result, lresult, n33, ln3, result, lresult)
            If rmax = 1 Then Print_Int_array("Modular_exp_Int_array " & Str(lc) & " result ", result, lresult)
        End If
        If result(lresult) < 0 Then
            Add_Int_array(result, lresult, n33, ln3, result, lresult)
            If rmax = 1 Then Print_Int_array("Modular_exp_Int_array " & Str(lc) & " result ", result, lresult)
        End If
    End Sub
    ''' <summary>
    ''' Computes 2^expo mod n33 with the same loop. The base lives in alpha, a one-element value
    ''' starting at 2 with dbase = 1, and c is the product scratch, the reverse of their roles in
    ''' Modular_exp_Int_array.
    ''' </summary>
    Public Sub Modular_2_exp_Int_array(expo As Int64(), lexpo As Integer, n33 As Int64(), ln3 As Integer, result As Int64(), ByRef lresult As Integer, ByRef lc As Integer, ByRef ierr As Integer)
        Dim dprodo As Integer, i As Integer, dprodb As Integer, dbase33 As Integer
        Dim dexpo As Integer, dbase As Integer
        Const ardim = 100
        Dim alpha(ardim) As Int64
        Dim beta(ardim) As Int64
        Dim gamma(ardim) As Int64
        Dim c(ardim) As Int64
        Dim cbase As String, carray As String, rmax As Integer
        cbase = ""
        carray = ""

        rmax = 0

        For i = 0 To ardim
            gamma(i) = expo(i)
        Next i
        dexpo = lexpo
        dbase = 1
        ' alpha is a fresh zeroed local, so only element 1 needs setting.
        alpha(1) = 2
        result(1) = 1
        lresult = 1
        lc = 0

        If rmax = 2 Then Print_Int_array("Modular_2_exp_Int_array " & Str(lc) & " expo=a ", expo, lexpo)
        If rmax = 1 Then Print_Int_array("Modular_2_exp_Int_array " & Str(lc) & " base=x ", alpha, dbase)
        If rmax = 1 Then Array_Int_Asci(n33, ln3, cbase)
        ierr = 0
        lc = 0
nexpoo:
        If gamma(1) Mod 2 = 1 Then
            Mul_Int_array(result, lresult, alpha, dbase, c, dprodo)
            If rmax = 2 Then Print_Int_array("Modular_2_exp_Int_array " & Str(lc) & " base ", alpha, dbase)
            If rmax = 2 Then Print_Int_array("Modular_2_exp_Int_array " & Str(lc) & " result ", result, lresult)
            If rmax = 2 Then Array_Int_Asci(c, dprodo, cbase)
            Mod_Int_array(c, dprodo, n33, ln3, result, lresult)
            If rmax = 1 Then Array_Int_Asci(result, lresult, carray)
            gamma(1) = gamma(1) - 1
        End If
        Div_2_Int_array(gamma, dexpo, gamma, dexpo, beta, dprodb)
        If rmax = 1 Then Print_Int_array("Modular_2_exp_Int_array " & Str(lc) & " expp2 ", gamma, dexpo)
        ' Squares the base: after k passes alpha holds 2^(2^k) mod n33, that is 4, 16, 256 and so
        ' on while n33 is large.
        Mul_Int_array(alpha, dbase, alpha, dbase, c, dprodo)
        If rmax = 1 Then Array_Int_Asci(c, dprodo, cbase)
        Mod_Int_array(c, dprodo, n33, ln3, alpha, dbase)
        If rmax = 1 Then Array_Int_Asci(alpha, dbase, cbase)
        lc = lc + 1
        ' The exponent left carries its sign on its top limb: go on while that limb is above zero.
        If gamma(dexpo) > 0 Then GoTo nexpoo

        If rmax = 1 Then Print_Int_array("Modular_2_exp_Int_array " & Str(lc) & " result ", result, lresult)
        If rmax = 1 Then Print_Int_array("Modular_2_exp_Int_array " & Str(lc) & " n ", n33, ln3)

        If result(lresult) < 0 Then
            Add_Int_array(result, lresult, n33, ln3, result, lresult)
            If rmax = 1 Then Print_Int_array("Modular_2_exp_Int_array " & Str(lc) & " result ", result, lresult)
        End If
        If result(lresult) < 0 Then
            Add_Int_array(result, lresult, n33, ln3, result, lresult)
            If rmax = 1 Then Print_Int_array("Modular_2_exp_Int_array " & Str(lc) & " result ", result, lresult)
        End If
        If result(lresult) < 0 Then
            Add_Int_array(result, lresult, n33, ln3, result, lresult)
            If rmax = 1 Then Print_Int_array("Modular_2_exp_Int_array " & Str(lc) & " result ", result, lresult)
        End If
    End Sub


    ''' <summary>
    ''' Same as Modular_2_exp_Int_array with base 10. For example, exponent 3 with n33 = 7 sets
    ''' result to 3, then squares alpha to 100 mod 7 = 2, then sets result to 3*2 = 6, which equals
    ''' 1000 mod 7.
    ''' </summary>
    Public Sub Modular_10_exp_Int_array(expo As Int64(), lexpo As Integer, n33 As Int64(), ln3 As Integer, result As Int64(), ByRef lresult As Integer, ByRef lc As Integer, ByRef ierr As Integer)
        Dim dprodo As Integer, i As Integer, dprodb As Integer, dbase33 As Integer
        Dim dexpo As Integer, dbase As Integer
        Const ardim = 100
        Dim alpha(ardim) As Int64
        Dim beta(ardim) As Int64
        Dim gamma(ardim) As Int64
        Dim c(ardim) As Int64
        Dim cbase As String, carray As String, rmax As Integer
        cbase = ""
        carray = ""

        rmax = 0

        For i = 0 To ardim
            gamma(i) = expo(i)
        Next i
        dexpo = lexpo
        dbase = 1
        alpha(1) = 10
        result(1) = 1
        lresult = 1
        lc = 0

        If rmax = 2 Then Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " expo=a ", expo, lexpo)
        If rmax = 1 Then Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " base=x ", alpha, dbase)
        If rmax = 1 Then Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " n ", n33, ln3)
        ierr = 0
        lc = 0
nexpoo:
        If gamma(1) Mod 2 = 1 Then
            Mul_Int_array(result, lresult, alpha, dbase, c, dprodo)
            If rmax = 2 Then Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " base ", alpha, dbase)
            If rmax = 2 Then Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " result ", result, lresult)
            If rmax = 2 Then Array_Int_Asci(c, dprodo, cbase)
            Mod_Int_array(c, dprodo, n33, ln3, result, lresult)
            If rmax = 1 Then Array_Int_Asci(result, lresult, carray)
            gamma(1) = gamma(1) - 1
        End If

        Div_2_Int_array(gamma, dexpo, gamma, dexpo, beta, dprodb)
        If rmax = 1 Then Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " expp2 ", gamma, dexpo)

        ' Squares the base into c, and the next step reduces it back into alpha and dbase.
        Mul_Int_array(alpha, dbase, alpha, dbase, c, dprodo)
        If rmax = 1 Then Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " base*base ", c, dprodo)

        Mod_Int_array(c, dprodo, n33, ln3, alpha, dbase)
        If rmax = 1 Then Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " base ", alpha, dbase)
        lc = lc + 1
        ' The exponent left carries its sign on its top limb: go on while that limb is above zero.
        If gamma(dexpo) > 0 Then GoTo nexpoo

        If rmax = 1 Then Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " result ", result, lresult)
        If rmax = 1 Then Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " n ", n33, ln3)

        If result(lresult) < 0 Then
            Add_Int_array(result, lresult, n33, ln3, result, lresult)
            If rmax = 1 Then Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " result ", result, lresult)
        End If
        If result(lresult) < 0 Then
            Add_Int_array(result, lresult, n33, ln3, result, lresult)
            If rmax = 1 Then Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " result ", result, lresult)
        End If
        If result(lresult) < 0 Then
            Add_Int_array(result, lresult, n33, ln3, result, lresult)
            If rmax = 1 Then Print_Int_array("Modular_10_exp_Int_array " & Str(lc) & " result ", result, lresult)
        End If
    End Sub


    ''' <summary>
    ''' Returns b1*b2 mod nn, reduced by MODL so the sign follows nn. ierr is only ever set here, to
    ''' 1 or 2, and never cleared, so a caller must zero it first to read it.
    ''' </summary>
    Public Function MODDP(b1, b2, nn, ByRef ierr)
        '***********************************************************
        'c     ierr=1 ,  overflow
        'c     ierr=2, loss of accuracy
        '***********************************************************
        Dim rmax, dfac, c1, c2, c3, dfac1, dfac2
        Dim ac, bcmb, c2bd, bdbt, By, b3, c4, c5, dmod2

        rmax = 0
        MODDP = 0

        ' The 2^52 bound stays under the 53-bit significand of a Double, so a product below it is
        ' held exactly.
        If b1 * b2 >= 2 ^ 52 Then

            ' Splits each factor at 10^4: b1 = c1*10000 + c2 and b2 = c3*10000 + dfac1, so
            ' 12345678 gives c1 = 1234 and c2 = 5678. The product then equals c1*c3*10^8 +
            ' (c1*dfac1 + c2*c3)*10^4 + c2*dfac1.
            dfac = 10000

            c1 = Int(b1 / dfac)
            c2 = b1 Mod dfac
            c3 = Int(b2 / dfac)
            dfac1 = b2 Mod dfac

            ac = c1 * c3
            ' Each partial product is reduced after every multiplication, so an intermediate value
            ' stays below about nn*10^4 instead of the full product.
            ac = MODL(ac, nn)
            ac = ac * dfac
            ac = MODL(ac, nn)
            ac = ac * dfac
            ac = MODL(ac, nn)
            bcmb = c1 * dfac1
            bcmb = MODL(bcmb, nn)
            bcmb = bcmb * dfac
            bcmb = MODL(bcmb, nn)
            c2bd = c2 * c3
            c2bd = MODL(c2bd, nn)
            c2bd = c2bd * dfac
            c2bd = MODL(c2bd, nn)
            ' With nonnegative factors, c2 and dfac1 are under 10^4, so this product is under 10^8
            ' and is left unreduced; the final MODL reduces the sum of the four parts.
            bdbt = c2 * dfac1
            By = ac + bcmb + c2bd + bdbt

            MODDP = MODL(By, nn)
        Else

            ' Small enough to form directly, but still checked twice.
            b3 = b1 * b2
            c4 = Int(b3 / b1)

            ' Dividing back by b1 must give b2; if not, the product overflowed and ierr becomes 1.
            If b1 <> 0 And c4 <> b2 Then ierr = 1
            c5 = Int(b3 / nn)
            dmod2 = MODL(b3, nn)

            ' Recomputes the quotient from the remainder. A mismatch with Int(b3/nn) means
            ' rounding has lost accuracy, and ierr becomes 2.
            If c5 <> Int((b3 - dmod2) / nn) Then
                ierr = 2
            End If
            MODDP = dmod2
        End If

    End Function


    ''' <summary>
    ''' Floor-based remainder: Int rounds toward minus infinity, so the result takes the sign of n.
    ''' For example, MODL(-7, 3) = -7 - (-3)*3 = 2, where VB's Mod would give -1.
    ''' </summary>
    Public Function MODL(a, n)
        Dim a2

        a2 = Int(a / n)
        MODL = a - a2 * n

    End Function

    ''' <summary>
    ''' Remainder of a1 by n2 through Div_array, returned in mod3 and dlmod3. b2 and a only take
    ''' Div_array's other outputs and are then dropped. Setting mmax to 1 traces the operands.
    ''' </summary>
    Public Sub Mod_array(a1(), dla1, n2(), dln2, mod3(), ByRef dlmod3)
        Dim mmax, a, dmod1, ka1mkn2
        Dim b2(ardim)
        mmax = 0
        a = 0
        If mmax = 1 Then Print_array("Mod_array a", a1, dla1)
        If mmax = 1 Then Print_array("Mod_array n", n2, dln2)
        Div_array(a1, dla1, n2, dln2, b2, a, mod3, dlmod3)
    End Sub

    ''' <summary>
    ''' Int64 form of Mod_array, built on Div_int_array.
    ''' </summary>
    Public Sub Mod_Int_array(a1 As Int64(), dla1 As Integer, n2 As Int64(), dln2 As Integer, mod3 As Int64(), ByRef lmod3 As Integer)
        Dim mmax, js
        Dim b2(ardim) As Int64
        mmax = 0
        js = 0
        If mmax = 1 Then Print_Int_array("Mod_Int_array a", a1, dla1)
        If mmax = 1 Then Print_Int_array("Mod_Int_array n", n2, dln2)
        Div_int_array(a1, dla1, n2, dln2, b2, js, mod3, lmod3)
        ' A negative top limb marks a negative remainder. The operands and remainder are printed
        ' whatever mmax is, and the value is still returned for the caller to correct by adding
        ' the modulus.
        If (mod3(lmod3) < 0) Then
            Print_Int_array("Mod_Int_array a", a1, dla1)
            Print_Int_array("Mod_Int_array n", n2, dln2)
            Print_Int_array("Mod_Int_array mod", mod3, lmod3)
        End If

    End Sub


End Module
