''' <summary>
''' Works one fraction problem step by step while the object is constructed. Calc parses the formula
''' string, appends explanation texts to Advice and the intermediate results to RightAnswer, and
''' sets CanReduct when a reduction step occurs. The form is chosen by the number of terms and by
''' "&amp;" between whole and fraction parts: three fractions, two fractions, or two mixed numbers.
''' Mixed numbers are worked either in mixed form or through improper fractions, according to
''' CalcType. Callers read the results afterwards through ResultAdvice, ResultRightAnswer and
''' ResultCanReduc.
''' </summary>
Public Class HCalc

    ''' <summary>
    ''' MixedFraction is 0 and ImproperFraction is 1, so the constructor's default of 1 selects
    ''' ImproperFraction.
    ''' </summary>
    Public Enum CalcType

        MixedFraction
        ImproperFraction

    End Enum

    ''' <summary>
    ''' Every Advice entry in Calc is followed by the RightAnswer entry it produces, so index i of
    ''' one describes index i of the other.
    ''' </summary>
    Private Advice As New List(Of String)
    Private RightAnswer As New List(Of String)

    Dim SelectedCalcType As CalcType

    '                                          ** 文字色 **
    Private Const Blk As String = "ð"
    ''' <summary>
    ''' These single-character markers are concatenated into the advice texts around parts of each
    ''' worked example.
    ''' </summary>
    Private Const Gry As String = "ñ"
    Private Const Blu As String = "ò"
    Private Const Red As String = "ó"
    Private Const Grn As String = "ô"
    Private Const Yel As String = "õ"
    Private Const EqAlign As String = "$"
    Private Const EqSp As String = "?"

    ''' <summary>
    ''' Becomes True at any reduction step and is never reset; each instance handles one formula.
    ''' </summary>
    Private CanReduct As Boolean

    ''' <summary>
    ''' Calc runs here, so every result exists once construction returns; SCalcType matters only for
    ''' the mixed-number form.
    ''' </summary>
    Public Sub New(Formula As String, Optional SCalcType As Integer = 1)

        SelectedCalcType = CType(SCalcType, CalcType)

        Calc(Formula)

    End Sub


    ''' <summary>
    ''' Replaces ASCII '-' with the full-width minus directly inside Advice, so later calls find
    ''' nothing left to replace.
    ''' </summary>
    Public Function ResultAdvice() As List(Of String)

        For i = 0 To Advice.Count - 1

            Advice(i) = Advice(i).Replace("-", "－")

        Next

        Return Advice

    End Function

    Public Function ResultRightAnswer() As List(Of String)
        Return RightAnswer
    End Function

    Public Function ResultCanReduc() As Boolean
        Return CanReduct
    End Function


    ''' <summary>
    ''' Formula is reused to hold each intermediate step before it is added to RightAnswer.
    ''' </summary>
    Private Sub Calc(Formula As String)

        ' Drops a zero whole part: WholePrefix(2) is "2&" and WholePrefix(0) is "", so 0&1/6 shows as
        ' 1/6.
        Dim WholePrefix = Function(co As Integer) As String

                      If co = 0 Then Return ""
                      Return CStr(co) & "&"

                  End Function

        Dim Ope As Char
        ' The minus looked for is the full-width '－'. A formula with neither sign splits into one
        ' piece, matches no branch below, and leaves both lists empty.
        If Formula.Contains("+") Then
            Ope = "+"c
        Else
            Ope = "－"c
        End If
        Dim Sbs() As String = Formula.Split(Ope)

        ' Three pieces mean three fractions. Two pieces mean two terms, which are treated as mixed
        ' numbers if '&' appears anywhere in the formula.
        If Sbs.Length = 3 Then
            Dim a As String = Sbs(0)     '{1/2+2/3+3/6}    3方向式
            Dim b As String = Sbs(1)     '   a   b   c 
            Dim c As String = Sbs(2)

            Sbs = a.Split("/"c)
            Dim q1 As Integer = CInt(Sbs(0))
            Dim d1 As Integer = CInt(Sbs(1))

            Sbs = b.Split("/"c)
            Dim q2 As Integer = CInt(Sbs(0))
            Dim d2 As Integer = CInt(Sbs(1))

            Sbs = c.Split("/"c)
            Dim q3 As Integer = CInt(Sbs(0))
            Dim d3 As Integer = CInt(Sbs(1))

            ' ***通分
            If Ope = "+"c Then

                Advice.Add("３つの分数を通分します。" & vbCr &
                           "1/2+2/3+1/4=6/" & Red & "12" & Blk & "+8/" & Red & "12" & Blk & "+3/" & Red & "12")

            Else

                Advice.Add("３つの分数を通分します。" & vbCr &
                           "7/9-1/6-1/2=14/" & Red & "18" & Blk & "-3/" & Red & "18" & Blk & "-9/" & Red & "18")

            End If

            ' The LCM is chained. For 1/2+2/3+1/4, LCM(2,3)=6 and LCM(6,4)=12, so the numerators
            ' become 6, 8 and 3 and the sum is 17/12.
            Dim d = LCM(d1, d2)
            d = LCM(d, d3)

            q1 = (q1 * d) \ d1
            q2 = (q2 * d) \ d2
            q3 = (q3 * d) \ d3
            Formula = CStr(q1) & "/" & d & Ope & CStr(q2) & "/" & d & Ope & CStr(q3) & "/" & d

            RightAnswer.Add(Formula)

            ' ***異分母分数から同分母分数へ

            Dim Nume As Integer
            If Ope = "+"c Then

                Advice.Add("分子は、３つの分子の和(たし算の結果)、" & vbCr &
                           "分母は共通の分母になります。" & vbCr &
                           Blu & "2" & Blk & "/" & Grn & "8" & Blk & "+" & Blu & "3" & Blk & "/" & Grn & "8" & Blk & "+" & Blu & "4" & Blk & "/" & Grn & "8" & Blk & "=" & Blu & "9" & Blk & "/" & Grn & "8")

                Nume = q1 + q2 + q3
            Else
                Advice.Add("分子は、３つの分子の差(ひき算の結果)、" & vbCr &
                           "分母は共通の分母になります。" & vbCr &
                           Blu & "10" & Blk & "/" & Grn & "12" & Blk & "-" & Blu & "4" & Blk & "/" & Grn & "12" & Blk & "-" & Blu & "3" & Blk & "/" & Grn & "12" & Blk & "=" & Blu & "3" & Blk & "/" & Grn & "12")
                Nume = q1 - q2 - q3
            End If

            Formula = CStr(Nume) & "/" & CStr(d)

            RightAnswer.Add(Formula)

            ' Reduction divides by the full GCD in one step; for example, 9/12 has GCD 3 and
            ' becomes 3/4.
            If GCD(Nume, d) <> 1 Then

                CanReduct = True
                Advice.Add("約分します。(分子、分母を共通な約数でわる)" & vbCr &
                           "10/24=[10" & Red & "÷2" & Blk & "]/[24" & Red & "÷2" & Blk & "]" & vbCr &
                           EqSp & "=5/12")

                Dim cd = GCD(Nume, d)
                Nume = Nume \ cd
                d = d \ cd

                Formula = CStr(Nume) & "/" & CStr(d)
                RightAnswer.Add(Formula)

            End If

            ' Conversion runs after reduction, so the fraction part is already in lowest terms;
            ' 17/12 gives quotient 1 and remainder 5, written 1&5/12.
            If Nume > d Then       '帯分数を作る分子が分母より大きい時

                Advice.Add("帯分数に直します。" & vbCr &
                           "11/8=1&3/8")

                Dim Whole = Nume \ d

                Nume = Nume Mod d

                Formula = CStr(Whole) & "&" & CStr(Nume) & "/" & CStr(d)

                RightAnswer.Add(Formula)

            End If

        ElseIf Sbs.Length = 2 AndAlso Formula.Contains("&") Then

            ' 帯分数一まとめ
            Dim a As String = Sbs(0)     ' {1&2/3+4&3/6}   2方向式
            Dim b As String = Sbs(1)     '   a      b

            Dim s1 As Integer = 0
            Dim s2 As Integer = 0

            ' A term without '&' keeps whole part 0, so a plain fraction can be paired with a
            ' mixed number.
            If a.Contains("&") Then

                Sbs = a.Split("&"c)
                s1 = CInt(Sbs(0))  '整数部分
                a = Sbs(1)   '分数部分　　2/3

            End If

            If b.Contains("&") Then

                Sbs = b.Split("&"c)
                s2 = CInt(Sbs(0))   '整数部分
                b = Sbs(1)   '分数部分　　4/6

            End If

            Sbs = a.Split("/"c)   '{ 2/3 }
            Dim q1 As Integer = CInt(Sbs(0))
            Dim d1 As Integer = CInt(Sbs(1))

            Sbs = b.Split("/"c)   '{ 4/6 }
            Dim q2 As Integer = CInt(Sbs(0))
            Dim d2 As Integer = CInt(Sbs(1))

            ' ***帯分数を仮分数に
            Dim Intg, Nume, ImproperNume As Integer
            Dim d As Integer

            If SelectedCalcType = CalcType.MixedFraction Then

                If Ope = "+"c Then
                    Advice.Add("分数の部分を通分します。" & vbCr &
                               "1&" & Grn & "1/2" & Blk & "+1&" & Red & "1/3" & Blk & "=1&" & Grn & "3/6" & Blk & "+1&" & Red & "2/6")

                Else
                    Advice.Add("分数の部分を通分します。" & vbCr &
                               "1&" & Grn & "1/2" & Blk & "－1&" & Red & "1/3" & Blk & "=1&" & Grn & "3/6" & Blk & "－1&" & Red & "2/6")

                End If

                ' Only the fraction parts get the common denominator; 1&1/2+1&1/3 becomes
                ' 1&3/6+1&2/6.
                d = LCM(d1, d2)
                q1 = q1 * d \ d1
                q2 = q2 * d \ d2
                Formula = CStr(s1) & "&" & q1 & "/" & d & Ope & CStr(s2) & "&" & q2 & "/" & d
                RightAnswer.Add(Formula)

                If Ope = "+"c Then
                    Advice.Add("整数の和、分子の和をそれぞれ計算します。" & vbCr &
                               Blu & "2" & Blk & "&" & Red & "3" & Blk & "/6+" & Blu & "1" & Blk & "&" & Red & "2" & Blk & "/6=" & Blu & "3" & Blk & "&" & Red & "5" & Blk & "/6")
                    ' For 1&3/6+1&2/6, Intg=2 and Nume=5, giving 2&5/6; a sum past d is handled by
                    ' the carry step below.
                    Intg = s1 + s2
                    Nume = q1 + q2
                    Formula = WholePrefix(Intg) & CStr(Nume) & "/" & d

                Else
                    ' 分子　計算　一つめ分子＜二つめ分子なら分数部から1を整数部へ
                    If q1 >= q2 Then
                        ' その通り
                        Advice.Add("整数の差、分子の差をそれぞれ計算します。" & vbCr &
                                   Blu & "2" & Blk & "&" & Red & "3" & Blk & "/6－" & Blu & "1" & Blk & "&" & Red & "2" & Blk & "/6=" & Blu & "1" & Blk & "&" & Red & "1" & Blk & "/6")
                        Intg = s1 - s2
                        Nume = q1 - q2
                        ' Equal numerators leave the whole number alone, e.g. 3&2/6－1&2/6 = 2.
                        Formula = If(Nume = 0, CStr(Intg), WholePrefix(Intg) & CStr(Nume) & "/" & CStr(d))

                    Else
                        ' くりさげ

                        Advice.Add("最初の分数の整数から「１」を分子に" & vbCr &
                                   "くりさげます。" & vbCr &
                                   Blu & "3&2/6" & Blk & "-1&3/6=" & Blu & "2&8/6" & Blk & "-1&3/6")
                        ' e.g. 3&2/6-1&3/6: s1 = 2 and q1 = 2+6 = 8, giving 2&8/6-1&3/6 = 1&5/6.
                        s1 -= 1
                        q1 += d
                        ' WholePrefix drops the first whole part when the borrow leaves it at
                        ' zero.
                        Formula = WholePrefix(s1) & CStr(q1) & "/" & CStr(d) & Ope & CStr(s2) & "&" & CStr(q2) & "/" & CStr(d)

                        RightAnswer.Add(Formula)

                        Advice.Add("整数の差、分子の差をそれぞれ計算します。" & vbCr &
                                   Grn & "2" & Blk & "&" & Red & "8" & Blk & "/6-" & Grn & "1" & Blk & "&" & Red & "3" & Blk & "/6=" & Grn & "1" & Blk & "&" & Red & "5" & Blk & "/6")
                        Intg = s1 - s2
                        Nume = q1 - q2
                        Formula = WholePrefix(Intg) & CStr(Nume) & "/" & CStr(d)
                    End If

                End If

                RightAnswer.Add(Formula)

                ' The test uses >= because a numerator equal to d makes one whole. For example,
                ' 2&4/3 gives Intg=3 and Nume=1, written 3&1/3.
                If Nume >= d Then       '帯分数を作る分子が分母以上の時

                    Advice.Add("分子が分母より大きいので、分子を整数部分に" & vbCr &
                               "くりあげます。")
                    Intg += Nume \ d
                    Nume = Nume Mod d

                    ' A numerator equal to the denominator carries whole, e.g. 2&6/6 = 3.
                    Formula = CStr(Intg) & If(Nume = 0, "", "&" & CStr(Nume) & "/" & CStr(d))

                    RightAnswer.Add(Formula)

                End If

                ' Here reduction comes after the carry. Nume=0 is excluded, since GCD(0,d)=d would
                ' otherwise shrink d to 1.
                If Nume <> 0 AndAlso GCD(Nume, d) <> 1 Then

                    CanReduct = True
                    Advice.Add("約分します。(分子、分母を共通な約数でわる)" & vbCr &
                               "10/24=[10" & Red & "÷2" & Blk & "]/[24" & Red & "÷2" & Blk & "]" & vbCr &
                               EqSp & "=5/12")

                    Dim cd = GCD(Nume, d)
                    Nume \= cd
                    d \= cd

                    Formula = WholePrefix(Intg) & CStr(Nume) & "/" & CStr(d)

                    RightAnswer.Add(Formula)

                End If

            ElseIf SelectedCalcType = CalcType.ImproperFraction Then

                Advice.Add("帯分数を仮分数に直します。")
                ' Whole parts fold into the numerators; 1&2/3 becomes 2+1*3 over 3, which is 5/3.
                q1 = q1 + s1 * d1
                q2 = q2 + s2 * d2
                Formula = CStr(q1) & "/" & d1 & Ope & CStr(q2) & "/" & d2

                RightAnswer.Add(Formula)

                '         ***通分
                Advice.Add("通分します。")
                ' For 5/3+7/6, d=6 and the numerators become 10 and 7, adding to 17/6.
                d = LCM(d1, d2)
                q1 = (q1 * d) \ d1
                q2 = (q2 * d) \ d2
                Formula = CStr(q1) & "/" & d & Ope & CStr(q2) & "/" & d

                RightAnswer.Add(Formula)

                If Ope = "+"c Then
                    Advice.Add("分子の和をそれぞれ計算します。")
                    ImproperNume = q1 + q2
                    Formula = CStr(ImproperNume) & "/" & CStr(d)
                Else
                    Advice.Add("分子の差をそれぞれ計算します。")
                    ImproperNume = q1 - q2
                    Formula = CStr(ImproperNume) & "/" & CStr(d)
                End If

                RightAnswer.Add(Formula)

                Dim Whole As Integer

                ' Unlike the mixed path, this path reduces before converting back. 17/6 is
                ' irreducible and then becomes 2&5/6.
                If GCD(ImproperNume, d) <> 1 Then

                    CanReduct = True
                    Advice.Add("約分します。(分子、分母を共通な約数でわる)" & vbCr &
                               "10/24=[10" & Red & "÷2" & Blk & "]/[24" & Red & "÷2" & Blk & "]" & vbCr &
                               EqSp & "=5/12")

                    Dim cd = GCD(ImproperNume, d)  '{2/3+4/6}
                    ImproperNume \= cd
                    d \= cd

                    Formula = CStr(ImproperNume) & "/" & CStr(d)

                    RightAnswer.Add(Formula)

                End If

                ' Strict > leaves a value such as 6/6, already reduced to 1/1, as a fraction.
                If ImproperNume > d Then     ' { 11/8=1&3/8 }  分子 >　分母
                    Advice.Add("帯分数に直します。" & vbCr &
                               "11/8=1&3/8")
                    Whole = ImproperNume \ d
                    ImproperNume = ImproperNume Mod d
                    Formula = CStr(Whole) & "&" & CStr(ImproperNume) & "/" & CStr(d)
                    RightAnswer.Add(Formula)
                End If

            End If

        ElseIf Sbs.Length = 2 AndAlso Formula.Contains("&") = False Then

            ' {4/5+2/4}
            Dim a As String = Sbs(0)
            Dim b As String = Sbs(1)

            Sbs = a.Split("/"c)
            Dim q1 As Integer = CInt(Sbs(0))
            Dim d1 As Integer = CInt(Sbs(1))

            Sbs = b.Split("/"c)
            Dim q2 As Integer = CInt(Sbs(0))
            Dim d2 As Integer = CInt(Sbs(1))

            Dim AdviceText = "２つの分数を通分します。"

            ' FormMain.NowStage picks the worked example for the first hint; any other value shows
            ' only the heading.
            Select Case FormMain.NowStage

                Case 1
                    AdviceText &= vbCr & "6/" & Red & "7" & Blk & "+1/" & Red & "5" & Blk & "=30/" & Red & "35" & Blk & "+7/" & Red & "35"

                Case 2
                    AdviceText &= vbCr & "3/" & Blu & "5" & Blk & "－1/" & Blu & "3" & Blk & "=9/" & Blu & "15" & Blk & "－5/" & Blu & "15"

                Case 3
                    AdviceText &= vbCr & "3/" & Red & "4" & Blk & "+1/" & Red & "2" & Blk & "=3/" & Red & "4" & Blk & "+2/" & Red & "4"

                Case 4
                    AdviceText &= vbCr & "3/" & Blu & "4" & Blk & "－3/" & Blu & "8" & Blk & "=6/" & Blu & "8" & Blk & "－3/" & Blu & "8"

            End Select
            Advice.Add(AdviceText)

            ' ***通分
            Dim d = LCM(d1, d2)
            q1 = (q1 * d) \ d1
            q2 = (q2 * d) \ d2

            Formula = CStr(q1) & "/" & d & Ope & CStr(q2) & "/" & d

            RightAnswer.Add(Formula)

            ' ***異分母分数から同分母分数へ

            Dim Nume As Integer
            If Ope = "+"c Then

                Advice.Add("分子は、２つの分子の和、" & vbCr &
                           "分母は共通の分母になります。" & vbCr &
                           Red & "6" & Blk & "/" & Blu & "8" & Blk & "+" & Red & "4" & Blk & "/" & Blu & "8" & Blk & "=" & Red & "10" & Blk & "/" & Blu & "8")

                Nume = q1 + q2
            Else
                Advice.Add("分子は、２つの分子の差、" & vbCr &
                           "分母は共通の分母になります。" & vbCr &
                           Red & "9" & Blk & "/" & Blu & "15" & Blk & "－" & Red & "5" & Blk & "/" & Blu & "15" & Blk & "=" & Red & "4" & Blk & "/" & Blu & "15")

                Nume = q1 - q2
            End If

            Formula = CStr(Nume) & "/" & CStr(d)

            RightAnswer.Add(Formula)


            Dim Whole As Integer
            If GCD(Nume, d) <> 1 Then

                CanReduct = True
                Advice.Add("約分します。(分子、分母を共通な約数でわる)" & vbCr &
                           "10/24=[10" & Red & "÷2" & Blk & "]/[24" & Red & "÷2" & Blk & "]" & vbCr &
                           EqSp & "=5/12")

                Dim cd = GCD(Nume, d)
                Nume = Nume \ cd
                d = d \ cd

                Formula = CStr(Nume) & "/" & CStr(d)
                RightAnswer.Add(Formula)

            End If

            If Nume > d Then ' { 11/8=1&3/8 }  分子 > 分母

                Advice.Add("帯分数に直します。" & vbCr &
                           "11/8=1&3/8")

                Whole = Nume \ d

                Nume = Nume Mod d

                Formula = CStr(Whole) & "&" & CStr(Nume) & "/" & CStr(d)

                RightAnswer.Add(Formula)

            End If

        End If

    End Sub

#Region "関数GCD,LCM"

    ''' <summary>
    ''' Trial division over 1 to max keeps the last common divisor found, which is the greatest,
    ''' e.g. GCD(24,10)=2. Signs are dropped first. GCD(0,n) is n, and GCD(0,0) is 0 because the
    ''' loop never runs.
    ''' </summary>
    Public Function GCD(N1 As Integer, N2 As Integer) As Integer

        N1 = Math.Abs(N1)
        N2 = Math.Abs(N2)

        Dim result As Integer
        Dim max As Integer = Math.Max(N1, N2)

        For i = 1 To max
            If N1 Mod i = 0 AndAlso N2 Mod i = 0 Then
                result = i
            End If
        Next

        Return result

    End Function

    ''' <summary>
    ''' The product of the inputs is divided by their GCD and the sign dropped, e.g.
    ''' LCM(4,6)=24\2=12.
    ''' </summary>
    Public Function LCM(N1 As Integer, N2 As Integer) As Integer

        Dim result As Integer = Math.Abs(N1 * N2 \ GCD(N1, N2))

        Return result

    End Function

#End Region

End Class
