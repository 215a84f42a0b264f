''' <summary>
''' Builds a step-by-step worked solution for adding or subtracting two or three fractions. The
''' input is text such as "1/2+2/3", where "&amp;" joins a whole number to its fraction. The
''' constructor runs Calc once, which parses the formula and picks a path by the number of terms,
''' the presence of "&amp;" and the chosen CalcType. Each step appends a Japanese explanation to
''' Advice and the matching intermediate expression to RightAnswer, so entries at the same index
''' belong together. CalcFinal then reduces the result by the GCD and turns it into an integer or a
''' mixed number where it can, with GCD and LCM supplying the arithmetic. Callers read both lists
''' after construction through ResultAdvice and ResultRightAnswer.
''' </summary>
Public Class HowToCalc
    Const Blk As String = "ð"
    Const Gry As String = "ñ"
    Const Blu As String = "ò"
    Const Red As String = "ó"
    Const Grn As String = "ô"
    Const Yel As String = "õ"
    '
    Const EqAlign As String = "$"
    Const EqSp As String = "?"
    '
    Dim Advice As New List(Of String)
    ''' <summary>
    ''' Expected expression after each step, written in the same "n/d", "w&amp;n/d" or whole-number
    ''' text the input uses.
    ''' </summary>
    Dim RightAnswer As New List(Of String)
    ''' <summary>
    ''' Chooses between the mixed-number and improper-fraction methods, and is consulted only for
    ''' formulas containing "&amp;".
    ''' </summary>
    Dim SelectedCalcType As CalcType
    '
    Sub New(ByVal Formula As Object, Optional ByVal SCalcType As Object = CalcType.ImproperFraction)
        ' Both arguments arrive as Object and are converted with CType, so Formula must be a
        ' string and SCalcType a CalcType or its integer value; all the work happens here, before
        ' either result method is called.
        SelectedCalcType = CType(SCalcType, CalcType)
        Calc(CType(Formula, String))
    End Sub
    '
    Public Function ResultAdvice() As List(Of String)
        ' Swaps ASCII hyphens for the full-width minus in place, so the stored list itself changes
        ' and repeated calls find nothing left to replace.
        For i As Integer = 0 To Advice.Count - 1
            Advice(i) = Advice(i).Replace("-", "－")
        Next
        Return Advice
    End Function
    '
    Public Function ResultRightAnswer() As List(Of String)
        ' Returns the field itself, whose entries line up one to one with those of ResultAdvice.
        Return RightAnswer
    End Function

    Private Sub Calc(ByVal Formula As String)
        ' Yields "w&" for a nonzero whole part and nothing for zero, so a whole part of 0 with 3/6
        ' prints as 3/6.
        Dim WholePrefix As Func(Of Integer, String) =
        Function(ByVal i As Integer) As String
            If i = 0 Then
                Return ""
            Else
                Return CStr(i) + "&"
            End If
        End Function
        '
        Dim Ope As Char
        ' Only one operator kind is assumed: any "+" makes the whole formula an addition;
        ' otherwise the terms must be separated by the full-width minus, since that is the
        ' character passed to Split.
        If Formula.Contains("+") Then
            Ope = "+"
        Else
            Ope = "－"
        End If
        ' Split gives one element per term, so its length tells two terms from three.
        Dim s() As String = Formula.Split(Ope)
        '
        If s.Length = 3 Then
            '分数３つ
            Dim S1 As String = s(0)
            Dim S2 As String = s(1)
            Dim S3 As String = s(2)
            s = S1.Split("/")
            Dim Nume1 As Integer = s(0)
            Dim Deno1 As Integer = s(1)
            s = S2.Split("/")
            Dim Nume2 As Integer = s(0)
            Dim Deno2 As Integer = s(1)
            s = S3.Split("/")
            Dim Nume3 As Integer = s(0)
            Dim Deno3 As Integer = s(1)
            '
            If Ope = "+" Then
                Advice.Add("３つの分数を通分します。" & vbCr &
                           "1/2+2/3+1/4=6/ó12ð+8/ó12ð+3/ó12")
            Else
                Advice.Add("３つの分数を通分します。" & vbCr &
                           "7/9-1/6-1/2=14/ó18ð-3/ó18ð-9/ó18")
            End If
            ' Common denominator of all three terms: for 1/2+2/3+1/4, LCM(2,3)=6 and then
            ' LCM(6,4)=12.
            Dim Deno As Integer = LCM(Deno1, Deno2)
            Deno = LCM(Deno, Deno3)
            '
            Nume1 = (Nume1 * Deno) \ Deno1
            Nume2 = (Nume2 * Deno) \ Deno2
            Nume3 = (Nume3 * Deno) \ Deno3
            Formula = CStr(Nume1) & "/" & CStr(Deno) & CStr(Ope) & CStr(Nume2) &
                      "/" & CStr(Deno) & CStr(Ope) & CStr(Nume3) & "/" & CStr(Deno)
            RightAnswer.Add(Formula)
            '
            If Ope = "+" Then
                Advice.Add("分子は、３つの分子の和(たし算の結果)、" & vbCr &
                           "分母は共通の分母になります。" & vbCr &
                           "ò2ð/ô8ð+ò3ð/ô8ð+ò4ð/ô8ð=ò9ð/ô8")
                ' The example sums to 17/12; CalcFinal then finds GCD 1 and rewrites it as 1&5/12.
                Nume1 = Nume1 + Nume2 + Nume3
            Else
                Advice.Add("分子は、３つの分子の差(ひき算の結果)、" & vbCr &
                           "分母は共通の分母になります。" & vbCr &
                           "ò10ð/ô12ð-ò4ð/ô12ð-ò3ð/ô12ð=ò3ð/ô12")
                Nume1 = Nume1 - Nume2 - Nume3
            End If
            Formula = CStr(Nume1) & "/" & CStr(Deno)
            RightAnswer.Add(Formula)
            CalcFinal(Nume1, Deno) '別プロシージャ

        ElseIf s.Length = 2 AndAlso Formula.Contains("&") Then
            '
            '帯分数　２つ
            Dim S1 As String = s(0)
            Dim S2 As String = s(1)
            Dim Intg1 As Integer
            Dim Intg2 As Integer
            '
            If S1.Contains("&") Then
                s = S1.Split("&")
                Intg1 = CInt(s(0))
                S1 = s(1)
            Else
                Intg1 = 0
            End If
            '
            If S2.Contains("&") Then
                s = S2.Split("&")
                Intg2 = CInt(s(0))
                S2 = s(1)
            Else
                Intg2 = 0
            End If

            s = S1.Split("/")
            Dim Nume1 As Integer = s(0)
            Dim Deno1 As Integer = s(1)
            s = S2.Split("/")
            Dim Nume2 As Integer = s(0)
            Dim Deno2 As Integer = s(1)
            '
            '【带分数混合运算】
            If SelectedCalcType = CalcType.MixedFraction Then

                If Ope = "+" Then
                    Advice.Add("分数の部分を通分します。" & vbCr &
                               "1&ô1/2ð+2&ó1/3ð=1&ô3/6ð+2&ó2/6")
                Else
                    Advice.Add("分数の部分を通分します。" & vbCr &
                               "1&ô1/2ð－2&ó1/3ð=1&ô3/6ð－2&ó2/6")
                End If

                ' Only the fraction parts are brought to a common denominator; the whole parts
                ' stay as entered.
                Dim Deno As Integer = LCM(Deno1, Deno2)
                '通分する
                Nume1 = (Nume1 * Deno) \ Deno1
                Nume2 = (Nume2 * Deno) \ Deno2
                Formula = WholePrefix(Intg1) & CStr(Nume1) & "/" & CStr(Deno) & CStr(Ope) &
                          WholePrefix(Intg2) & CStr(Nume2) & "/" & CStr(Deno)
                RightAnswer.Add(Formula)
                Dim Nume As Integer
                Dim Intg As Integer
                '
                If Ope = "+" Then
                    Advice.Add("整数の和、分子の和をそれぞれ計算します。" & vbCr &
                               "ò2ð&ó3ð/6+ò1ð&ó2ð/6=ò3ð&ó5ð/6")
                    Intg = Intg1 + Intg2
                    Nume = Nume1 + Nume2
                    Formula = CStr(Intg) & "&" & CStr(Nume) & "/" & CStr(Deno)
                    RightAnswer.Add(Formula)

                Else
                    '分数の部分で引けない時
                    If Nume1 >= Nume2 Then
                        Advice.Add("整数の差、分子の差をそれぞれ計算します。" & vbCr &
                                   "ò2ð&ó3ð/6－ò1ð&ó2ð/6=ò1ð&ó1ð/6")
                        Intg = Intg1 - Intg2
                        Nume = Nume1 - Nume2
                        ' Equal fraction parts leave the whole number alone, e.g. 3&2/6－1&2/6 = 2.
                        Formula = If(Nume = 0, CStr(Intg), WholePrefix(Intg) & CStr(Nume) & "/" & CStr(Deno))
                        RightAnswer.Add(Formula)

                    Else
                        Advice.Add("最初の分数の整数から「１」を分子に" & vbCr &
                                    "くりさげます。" & vbCr &
                                    "ò3&2/6ð-1&3/6=ò2&8/6ð-1&3/6")
                        ' Borrowing turns 3&2/6－1&3/6 into 2&8/6－1&3/6, which then leaves 1&5/6.
                        Intg1 = Intg1 - 1
                        Nume1 = Nume1 + Deno
                        Formula = WholePrefix(Intg1) & CStr(Nume1) & "/" & CStr(Deno) & CStr(Ope) & _
                                  WholePrefix(Intg2) & CStr(Nume2) & "/" & CStr(Deno)
                        RightAnswer.Add(Formula)

                        Advice.Add("整数の差、分子の差をそれぞれ計算します。" & vbCr &
                                   "ô2ð&ó8ð/6-ô1ð&ó3ð/6=ô1ð&ó5ð/6")
                        Intg = Intg1 - Intg2
                        Nume = Nume1 - Nume2
                        Formula = WholePrefix(Intg) & CStr(Nume) & "/" & CStr(Deno)
                        RightAnswer.Add(Formula)

                    End If
                End If
                'Nume > Deno のとき、分子を整数部分にくりあげる
                If Nume > Deno Then
                    Advice.Add("分子が分母より大きいので、分子を整数部分" & vbCr &
                               "にくりあげます。" & vbCr &
                               "ó3ò&7ð/6=ó4ò&1ð/6")
                    Intg = Intg + Nume \ Deno
                    Nume = Nume Mod Deno
                    Formula = CStr(Intg) & "&" & CStr(Nume) & "/" & CStr(Deno)
                    RightAnswer.Add(Formula)
                End If
                ' Intg is passed as Co, so CalcFinal reduces only the fraction part and keeps the
                ' whole number in front.
                CalcFinal(Nume, Deno, Intg) '別プロシージャ
                '
                '仮分数に直す
                '【仮分数運算】の場合
            ElseIf SelectedCalcType = CalcType.ImproperFraction Then
                If Ope = "+" Then
                    Advice.Add("帯分数を仮分数に直します。" & vbCr &
                               "ò3&1/2ð+ó1&1/3ð=ò7/2ð+ó4/3")
                Else
                    Advice.Add("帯分数を仮分数に直します。" & vbCr &
                               "ò2&3/5ð-ó1&1/3ð=ò13/5 ð-ó4/3")
                End If

                '仮分数に直す　整数×分母を分子に加える
                '  1&1/2  + 2&1/3    第一項目は 3/2、第２項目は 7/3になる
                Nume1 = Nume1 + Intg1 * Deno1
                Nume2 = Nume2 + Intg2 * Deno2
                Formula = CStr(Nume1) & "/" & CStr(Deno1) & CStr(Ope) &
                          CStr(Nume2) & "/" & CStr(Deno2)
                RightAnswer.Add(Formula)

                Advice.Add("通分します。" & vbCr &
                           "7/2+4/3=21/ó6ð+8/ó6")
                ' LCM(2,3)=6 gives 21/6+8/6, which sums to 29/6; CalcFinal then turns that into
                ' 4&5/6.
                Dim Deno As Integer = LCM(Deno1, Deno2)
                '通分する
                Nume1 = (Nume1 * Deno) \ Deno1
                Nume2 = (Nume2 * Deno) \ Deno2
                Formula = CStr(Nume1) & "/" & CStr(Deno) & CStr(Ope) &
                          CStr(Nume2) & "/" & CStr(Deno)
                RightAnswer.Add(Formula)
                Dim Nume As Integer
                If Ope = "+" Then
                    Advice.Add("分母は共通の分母、分子はその和になります。" & vbCr &
                               "ò21ð/6+ò8ð/6=ò29ð/6")
                    Nume = Nume1 + Nume2
                    Formula = CStr(Nume) & "/" & CStr(Deno)
                Else
                    Advice.Add("分母は共通の分母、分子はその差になります。" & vbCr &
                               "ó39ð/15-ó20ð/15=ó19ð/15")
                    Nume = Nume1 - Nume2
                    Formula = CStr(Nume) & "/" & CStr(Deno)
                End If
                RightAnswer.Add(Formula)
                CalcFinal(Nume, Deno)

            End If
        ElseIf s.Length = 2 AndAlso Not Formula.Contains("&") Then
            '分数２つ
            Dim S1 As String = s(0)
            Dim S2 As String = s(1)
            '
            s = S1.Split("/")
            Dim Nume1 As Integer = s(0)
            Dim Deno1 As Integer = s(1)
            s = S2.Split("/")
            Dim Nume2 As Integer = s(0)
            Dim Deno2 As Integer = s(1)
            '
            Dim AdviceText As String = "２つの分数を通分します。"
            ' The example line of the first advice depends on FormMain.NowStage; stages other than
            ' 1 to 4 get the heading alone.
            Select Case FormMain.NowStage
                Case 1
                    AdviceText += vbCr & "6/ó7ð+1/ó5ð=30/ó35ð+7/ó35"
                Case 2
                    AdviceText += vbCr & "3/ò5ð－1/ò3ð=9/ò15ð－5/ò15"
                Case 3
                    AdviceText += vbCr & "3/ó4ð+1/ó2ð=3/ó4ð+2/ó4"
                Case 4
                    AdviceText += vbCr & "3/ò4ð－3/ò8ð=6/ò8ð－3/ò8"
            End Select
            Advice.Add(AdviceText)
            '
            Dim Deno As Integer = LCM(Deno1, Deno2)
            '通分する
            Nume1 = (Nume1 * Deno) \ Deno1
            Nume2 = (Nume2 * Deno) \ Deno2
            Formula = CStr(Nume1) & "/" & CStr(Deno) & CStr(Ope) &
                      CStr(Nume2) & "/" & CStr(Deno)
            RightAnswer.Add(Formula)
            Dim Nume As Integer
            '
            If Ope = "+" Then
                Advice.Add("分子は、２つの分子の和、" & vbCr &
                           "分母は共通の分母になります。" & vbCr &
                           "ó6ð/ò8ð+ó4ð/ò8ð=ó10ð/ò8")
                Nume = Nume1 + Nume2
            Else 'ひき算の場合
                Advice.Add("分子は、２つの分子の差、" & vbCr &
                           "分母は共通の分母になります。" & vbCr &
                           "ó9ð/ò15ð－ó5ð/ò15ð=ó4ð/ò15")
                Nume = Nume1 - Nume2
            End If
            Formula = CStr(Nume) & "/" & CStr(Deno)
            RightAnswer.Add(Formula)
            CalcFinal(Nume, Deno)

        End If

    End Sub

    ''' <summary>
    ''' Finishes a result: it either reduces by the GCD or turns an exact multiple into an integer,
    ''' then rewrites a numerator above the denominator as a mixed number. Co is the whole part
    ''' already carried, with 0 meaning none, and each step adds its own advice and expression.
    ''' </summary>
    Private Sub CalcFinal(ByVal Nume As Integer,
                      ByVal Deno As Integer,
                      Optional ByVal Co As Integer = 0)

        Dim Formula As String
        '分母を約分するなど
        If Co = 0 AndAlso GCD(Nume, Deno) <> 1 AndAlso
            GCD(Nume, Deno) <> Deno Then
            'Nume, Deno両者を約分して後、式を表示
            Advice.Add("約分します。(分子、分母を共通な約数で" & vbCr &
                           "わる)" & vbCr &
                           "10/24=[10ó÷2ð]/[24ó÷2ð]" & vbCr &
                           "?=5/12")
            Dim Divisor As Integer = GCD(Nume, Deno)
            Nume = Nume \ Divisor
            Deno = Deno \ Divisor
            Formula = CStr(Nume) & "/" & CStr(Deno)
            RightAnswer.Add(Formula)

            'Nume, Deno両者を約分して後、式を表示
        ElseIf Co <> 0 AndAlso GCD(Nume, Deno) <> 1 AndAlso
               GCD(Nume, Deno) <> Deno Then
            Advice.Add("分数部分を約分します。" & vbCr &
                           "(分子、分母を共通な約数でわる)" & vbCr &
                           "2&10/24=2&[10ó÷2ð]/[24ó÷2ð]" & vbCr &
                           "?=2&5/12")
            '
            Dim Divisor As Integer = GCD(Nume, Deno)
            Nume = Nume \ Divisor
            Deno = Deno \ Divisor
            Formula = CStr(Co) & "&" & CStr(Nume) & "/" & CStr(Deno)
            RightAnswer.Add(Formula)

            'Denoで割って整数になる場合
        ElseIf GCD(Nume, Deno) <> 1 AndAlso
            Nume \ Deno <> 0 AndAlso Nume Mod Deno = 0 Then
            Advice.Add("分子が分母で割りきれるので、整数になり" & vbCr &
                           "ます。" & vbCr &
                           "6/2=3")
            Co = Co + Nume \ Deno
            Formula = CStr(Co)
            RightAnswer.Add(Formula)
            Exit Sub
        End If
        '

        If Nume > Deno Then
            Advice.Add("帯分数に直します。" & vbCr &
                           "11/8=1&3/8")
            Co = Co + Nume \ Deno
            Nume = Nume Mod Deno
            Formula = CStr(Co) & "&" & CStr(Nume) & "/" & CStr(Deno)

            RightAnswer.Add(Formula)
        End If
    End Sub
    '====  GCD  = 最大公約数 =======
    Function GCD(ByVal N1 As Integer, ByVal N2 As Integer) As Integer
        Dim Common As Integer 'Commonは整数を表示する
        N1 = Math.Abs(N1)
        N2 = Math.Abs(N2)
        For n As Integer = 1 To Math.Max(N1, N2)
            If N1 Mod n = 0 AndAlso N2 Mod n = 0 Then
                Common = n
            End If
        Next n
        Return Common
    End Function

    '====  LCM  = 最小公倍数 =======
    Function LCM(ByVal N1 As Integer, ByVal N2 As Integer) As Integer
        Dim Common As Integer
        ' The product is divided by the GCD, so LCM(4,6) = 24 \ 2 = 12; because the product is
        ' formed first, it must fit in an Integer.
        Common = Math.Abs(N1 * N2 \ GCD(N1, N2))
        Return Common
    End Function

    ''' <summary>
    ''' MixedFraction works on whole and fraction parts separately, while ImproperFraction first
    ''' converts each mixed number to an improper fraction; the constructor defaults to
    ''' ImproperFraction.
    ''' </summary>
    Enum CalcType
        MixedFraction
        ImproperFraction
    End Enum
End Class
