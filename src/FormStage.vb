''' <summary>
''' Runs one stage of fraction exercises: each question is laid out as label cells in
''' PicQuestionArea, and the pupil fills in one answer row at a time, checked against the rows
''' HowToCalc returns. SetQuestion draws the question, BtnNext_Click adds "=" and blank LabelEx
''' cells shaped like the expected row plus its hint, and Judge rebuilds a formula string from the
''' typed cells and compares it. The drawing routines share the NextXL/YL cursor, and DiscardLabelEx
''' turns finished cells into plain labels so later LabelEx scans see only the current row. Hints
''' are painted into PicAdvice with a software scroll offset; after the last row of the last
''' question the score is logged and FormTryOrNot is shown.
''' </summary>
Public Class FormStage

    '1問完結型ステージクラス
    Dim NowStage As Integer
    ''' <summary>
    ''' Holds the same list object as FormMain.Question, assigned by reference in FormStage_Load, so
    ''' its count is the stage's number of questions and QNmbr - 1 indexes it.
    ''' </summary>
    Dim Question As List(Of String)
    Dim Answer As New List(Of String)
    ''' <summary>
    ''' 1-based number of the current question; it is 0 until the first question click, and
    ''' SetQuestion increments it before reading Question(QNmbr - 1).
    ''' </summary>
    Dim QNmbr As Integer
    ''' <summary>
    ''' Judge treats the stage as finished only when QNmbr equals this and the last row of that
    ''' question was answered correctly.
    ''' </summary>
    Dim LastQuestionNmbr As Integer
    ''' <summary>
    ''' Incremented once per answer row shown in BtnNext_Click, across every question of the stage,
    ''' and used as the denominator of the final score; ResetStage does not clear it.
    ''' </summary>
    Dim AnsCount As Integer
    ''' <summary>
    ''' Grows on every failed check, so each retry of the same row lowers the score, down to zero,
    ''' without adding to AnsCount.
    ''' </summary>
    Dim IncorrectAnsCount As Integer

    Dim Contents As New List(Of String)
    ''' <summary>
    ''' Each entry is one painted row: cells are separated by "#", and within a cell the fields are
    ''' separated by "@", where field 0 is the text, field 2 a colour code, and fields 3 and 4 the x
    ''' and y before scaling.
    ''' </summary>
    Dim AdvicePaintData As New List(Of String)

    ''' <summary>
    ''' One hint per answer row, taken from HowToCalc.ResultAdvice and indexed by Phase - 1 in
    ''' BtnNext_Click.
    ''' </summary>
    Dim Advice As New List(Of String)
    ''' <summary>
    ''' Hints revealed so far for the current question, each prefixed with its step mark; the whole
    ''' list is rebuilt into AdvicePaintData every time a row is added.
    ''' </summary>
    Dim ThisAdvice As New List(Of String)
    ''' <summary>
    ''' Expected formula string per answer row; Judge compares the pupil's rebuilt string with
    ''' RightAnswer(Phase - 1) exactly, and its count becomes LastPhase.
    ''' </summary>
    Dim RightAnswer As New List(Of String)

    '色指定用の定数（アドバイス描画でしか使わない定数）
    Const Blk As String = "ð"   '黒
    ''' <summary>
    ''' These single-character codes are matched against field 2 of each paint-data cell in
    ''' PicAdvice_Paint; a cell whose code matches none of them is drawn black.
    ''' </summary>
    Const Gry As String = "ñ"   '薄灰色
    Const Blu As String = "ò"   '濃い水色
    Const Red As String = "ó"   '濃い赤
    Const Grn As String = "ô"   '深緑
    Const Yel As String = "õ"   '黄色

    ''' <summary>
    ''' Shared by SetFraction, the sign labels and BtnNext_Click; it is set to 10 for each question
    ''' and moved back to EqXL before each following answer row, so every "=" lines up in one
    ''' column.
    ''' </summary>
    Dim NextXL As Integer   'NextX位置　＝　次に表示するラベルのLeft値
    ''' <summary>
    ''' Vertical centre of the current row: it starts at 30 and grows by RowMovementAmount after
    ''' each correctly answered row that is not the last.
    ''' </summary>
    Dim YL As Integer       'Y位置　

    ''' <summary>
    ''' One-, two- and three-digit cells use these widths, and fWidth maps each digit run to S, W or
    ''' T and sums the same values, so the question area is sized from the widths the cells use.
    ''' </summary>
    Public SmallCellWidth As Integer = 28       '狭いラベルサイズ値
    Public WideCellWidth As Integer = 42      '広いラベルサイズ値
    Public TripleCellWidth As Integer = 52      '広い３桁ラベルサイズ値
    ''' <summary>
    ''' Cell height; SetFraction puts the numerator HS \ 2 above YL and the denominator HS \ 2
    ''' below, so with 40 they sit at YL - 20 and YL + 20 and the whole-number cell at YL lies
    ''' between them.
    ''' </summary>
    Dim HS As Integer = 40          '高さの値

    ''' <summary>
    ''' Width of each sign and "=" label; fWidth adds it per operator character and FormSet adds it
    ''' once more for the "=" column.
    ''' </summary>
    Dim WA As Integer = 30          '+-=記号のラベル幅
    Dim HA As Integer = 40          '+-=記号のラベル高さ

    ''' <summary>
    ''' Also given to the plain labels DiscardLabelEx creates, so a cell keeps its look after
    ''' conversion.
    ''' </summary>
    Dim NFnt As New Font("メイリオ", 15)    '問題式用フォント
    Dim SFnt As New Font("メイリオ", 16)    '記号用フォント
    Dim BFnt As New Font("メイリオ", 12)    '点滅ラベル用フォント

    '行送り用定数
    Const LFU As Single = 22.0F '必ず1行分は使用するので
    ''' <summary>
    ''' GetWorldHeight adds LFH and LFU below the y of the last painted hint cell to estimate how
    ''' tall the hint text is.
    ''' </summary>
    Const LFH As Single = 11.0F 'ランタイムにて使うこともないので、コンパイル時にそのまま定数として使用

    '縦スクロールをソフトウェアで行うための変数
    Dim MaxOY As Single
    ''' <summary>
    ''' OY is the vertical offset applied in PicAdvice_Paint: 0 shows the top, and it ranges down to
    ''' MaxOY, which is negative only when the hints are taller than PicAdvice.
    ''' </summary>
    Dim OY As Single
    Dim MouseValue As Integer   'マウスホイールの値を一時的に入れておくための変数

    ''' <summary>
    ''' Public, so it can be set from outside before the form loads; FormSet uses it for every stage
    ''' when measuring rows, SetQuestion only for stages 7 and 8.
    ''' </summary>
    Public SelectedCalcType As CalcType

    '質問情報列挙体
    Enum CalcType
        MixedFraction           '帯分数計算
        ImproperFraction        '仮分数計算
    End Enum
    ''' <summary>
    ''' Tells Judge which named cells make up the current row: Non reads only CoA, One a single
    ''' fraction, Two and Three join terms whose cell names end in A to C.
    ''' </summary>
    Private Enum FractionType
        Non = 0
        One = 1
        Two = 2
        Three = 3
    End Enum
    ''' <summary>
    ''' 0 right after a question is drawn; BtnNext_Click raises it to the 1-based number of the row
    ''' being answered, which indexes Advice and RightAnswer as Phase - 1.
    ''' </summary>
    Dim Phase As Integer
    ''' <summary>
    ''' BtnNext_Click stores it before drawing the "=" and Judge restores NextXL from it, so each
    ''' new row starts at the same x.
    ''' </summary>
    Dim EqXL As Integer 'Left値を記録しておくための変数。Eqはイコールのindicater。
    Dim TypeToAnswer As FractionType


    ''' <summary>
    ''' Number of answer rows of the current question, equal to RightAnswer.Count; Judge ends the
    ''' question when Phase reaches it.
    ''' </summary>
    Dim LastPhase As Integer
    ''' <summary>
    ''' Points at the cell the pupil last clicked; it is set just before FormSoftwareKey is shown
    ''' and is public, so it is reachable from outside this form.
    ''' </summary>
    Public TargetLabelEx As LabelEx
    ''' <summary>
    ''' Also used by FormSet, which sizes the question area as this times the largest row count plus
    ''' 30.
    ''' </summary>
    Public RowMovementAmount As Integer = 80 '行送り量
    Dim UpperMargin As Integer = 25

    ''' <summary>
    ''' Order matters: NowStage and Question must be read from FormMain before FormSet, which
    ''' measures every question to size the controls, and ResetStage then clears the area and starts
    ''' the blinking prompt.
    ''' </summary>
    Private Sub FormStage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        NowStage = FormMain.NowStage
        Question = FormMain.Question
        ' StageTitle is indexed from 0 while stage numbers start at 1.
        Me.Text = FormMain.StageTitle(NowStage - 1)
        FormSet()
        ResetStage()
        Me.AcceptButton = BtnJudge

        LastQuestionNmbr = Question.Count
        ' The count is appended only when its digits appear nowhere in the title, so a title that
        ' already contains "10" stays as it is for a ten-question stage.
        If Me.Text.IndexOf(LastQuestionNmbr.ToString) = -1 Then
            Me.Text = Me.Text + "［" + LastQuestionNmbr.ToString + " 問］"
        End If
    End Sub

    '式幅のピクセル数をかなり大雑把に算出する
    '　数字の桁数に応じたラベル幅と記号幅を合計する
    Private Function fWidth(ByVal Formula As String) As Integer
        '正規表現オブジェクト達
        Dim Reg1 As New System.Text.RegularExpressions.Regex("[^\d]")
        ' Each fraction is first collapsed to width symbols for its longer part, since numerator
        ' and denominator are stacked in one column; every leftover digit run then becomes S, W or
        ' T and the characters are priced. Worked example: "2&3/4+1/12" becomes "2&S+W", then
        ' "SS+W", giving 28 + 28 + 30 + 42 = 128.
        Dim RegT As New System.Text.RegularExpressions.Regex("[\d][\d][\d]")
        Dim RegW As New System.Text.RegularExpressions.Regex("[\d][\d]")
        ' The Select Case blocks try RegT before RegW and RegS, so a three-digit run becomes one T
        ' rather than W plus S, and a four-digit run ends up as T followed by S; Replace swaps
        ' every copy of the matched run at once.
        Dim RegS As New System.Text.RegularExpressions.Regex("[\d]")

        Dim LeftOne As String = ""  '／の手前にある数字
        Dim RightOne As String = "" '／の後ろにある数字
        Dim LeftThree As String = ""    '括弧に囲われた分数の分子を取得するための変数
        Dim RightThree As String = ""   '括弧に囲われた分数の分母を取得するための変数
        Dim Lidx As Integer = 0 '／より手前の数の開始位置を示すための変数
        Dim Ridx As Integer = 0 '／記号の位置
        Dim RidxR As Integer = 0 '／より後ろの数の終了位置

        'まず、分数を一時的に幅記号に変換する
        While Formula.IndexOf("/", Ridx) <> -1    '／記号がFormulaになくなるまで実行するWhile文

            ' Ridx starts each pass after the previous replacement, so the search never revisits a
            ' collapsed fraction.
            Ridx = Formula.IndexOf("/", Ridx)  '次の／記号の位置を探す
            ' A "]" just before "/" marks the bracketed form "[numerator]/[denominator]";
            ' otherwise the numbers next to "/" are plain digit runs.
            If Formula.Substring(Ridx - 1, 1) = "]" Then
                '括弧で囲われた分数表記である
                Lidx = Formula.LastIndexOf("[", Ridx - 1)   '分子側の括弧の開始位置
                RidxR = Formula.IndexOf("]", Ridx + 1)      '次に括弧が閉じられる場所
                '上下数字を取得する
                LeftThree = Formula.Substring(Lidx + 1, Ridx - Lidx - 2)
                RightThree = Formula.Substring(Ridx + 2, RidxR - Ridx - 2)

                Dim LeftOldString As String = Formula.Substring(0, Lidx)
                Dim RightOldString As String = Formula.Substring(RidxR + 1)
                Dim NewChangeOne As String = ""

                ' Only the longer side is kept because both sides share one column; on equal
                ' length the denominator is used.
                If LeftThree.Length > RightThree.Length Then
                    NewChangeOne = LeftThree
                Else
                    NewChangeOne = RightThree
                End If
                While RegS.IsMatch(NewChangeOne)
                    Select Case True
                        Case RegT.IsMatch(NewChangeOne)
                            Dim m As System.Text.RegularExpressions.Match = RegT.Match(NewChangeOne)
                            NewChangeOne = NewChangeOne.Replace(m.Value, "T")
                        Case RegW.IsMatch(NewChangeOne)
                            Dim m As System.Text.RegularExpressions.Match = RegW.Match(NewChangeOne)
                            NewChangeOne = NewChangeOne.Replace(m.Value, "W")
                        Case RegS.IsMatch(NewChangeOne)
                            Dim m As System.Text.RegularExpressions.Match = RegS.Match(NewChangeOne)
                            NewChangeOne = NewChangeOne.Replace(m.Value, "S")
                    End Select
                End While
                Formula = LeftOldString + NewChangeOne + RightOldString

                ' Resuming just after the inserted symbols lets the next IndexOf skip the fraction
                ' already collapsed.
                Ridx = (LeftOldString + NewChangeOne).Length
            Else
                ' Walks left from the digit before "/" to the first non-digit; the loop stops at
                ' index 0 without testing it, so the first character is then taken as part of the
                ' numerator.
                Lidx = Ridx - 1
                While Lidx <> 0     'Lidx=0になったら先頭まで達したということ
                    If Reg1.IsMatch(Formula.Substring(Lidx, 1)) Then     'Lidxの文字が[^\d]に一致する場合（要するに数字ではない記号の場合）
                        Exit While      'ループを抜ける
                    End If
                    Lidx -= 1
                End While
                '次に／の後ろを検査する
                RidxR = Ridx + 1    '／手前までは検査済み
                ' Walks right from the character after "/" to the first non-digit or the end of
                ' the string.
                While RidxR <> Formula.Length
                    If Reg1.IsMatch(Formula.Substring(RidxR, 1)) Then
                        Exit While
                    End If
                    RidxR += 1
                End While
                ' With Lidx at 0 the numerator runs from the start, e.g. "3/4" gives "3";
                ' otherwise it starts after the non-digit at Lidx, e.g. "2&3/4" gives "3" after
                ' "&".
                If Lidx = 0 Then
                    LeftOne = Formula.Substring(0, Ridx - Lidx)
                Else
                    LeftOne = Formula.Substring(Lidx + 1, Ridx - Lidx - 1)
                End If
                RightOne = Formula.Substring(Ridx + 1, RidxR - Ridx - 1)
                Dim LeftOldString As String
                Dim RightOldString As String = Formula.Substring(RidxR)
                If Lidx = 0 Then
                    LeftOldString = ""
                Else
                    LeftOldString = Formula.Substring(0, Lidx + 1)
                End If

                Dim NewChangeOne As String = ""
                If LeftOne.Length > RightOne.Length Then
                    NewChangeOne = LeftOne
                Else
                    NewChangeOne = RightOne
                End If
                While RegS.IsMatch(NewChangeOne)
                    Select Case True
                        Case RegT.IsMatch(NewChangeOne)
                            Dim m As System.Text.RegularExpressions.Match = RegT.Match(NewChangeOne)
                            NewChangeOne = NewChangeOne.Replace(m.Value, "T")
                        Case RegW.IsMatch(NewChangeOne)
                            Dim m As System.Text.RegularExpressions.Match = RegW.Match(NewChangeOne)
                            NewChangeOne = NewChangeOne.Replace(m.Value, "W")
                        Case RegS.IsMatch(NewChangeOne)
                            Dim m As System.Text.RegularExpressions.Match = RegS.Match(NewChangeOne)
                            NewChangeOne = NewChangeOne.Replace(m.Value, "S")
                    End Select
                End While
                ' The fraction text is replaced in place, so the loop condition sees one "/" fewer
                ' after each pass.
                Formula = LeftOldString + NewChangeOne + RightOldString

                Ridx = (LeftOldString + NewChangeOne).Length
            End If

        End While

        '帯分数記号を除き、残りの数字を全て幅記号に変換する
        Formula = Formula.Replace("&", "")
        ' Removing "&" above joins the whole-number digits to the fraction symbols, e.g. "2&S"
        ' becomes "2S", and the remaining digit runs are collapsed the same way as before.
        While RegS.IsMatch(Formula)
            Select Case True
                Case RegT.IsMatch(Formula)
                    Dim m As System.Text.RegularExpressions.Match = RegT.Match(Formula)
                    Formula = Formula.Replace(m.Value, "T")
                Case RegW.IsMatch(Formula)
                    Dim m As System.Text.RegularExpressions.Match = RegW.Match(Formula)
                    Formula = Formula.Replace(m.Value, "W")
                Case RegS.IsMatch(Formula)
                    Dim m As System.Text.RegularExpressions.Match = RegS.Match(Formula)
                    Formula = Formula.Replace(m.Value, "S")
            End Select
        End While

        '式幅をピクセル単位で算出する
        Dim FormulaWidth As Integer = 0

        ' Only the listed signs and S, W, T add width; brackets and any other characters add
        ' nothing.
        For Each Letter As String In Formula
            Select Case Letter
                Case "－", "×", "÷", "= ", "+", "-"
                    FormulaWidth += WA
                Case "S"
                    FormulaWidth += SmallCellWidth
                Case "W"
                    FormulaWidth += WideCellWidth
                Case "T"
                    FormulaWidth += TripleCellWidth
            End Select
        Next

        Return FormulaWidth

    End Function

    ''' <summary>
    ''' FormSet changes ClientSize, which raises Resize, so the form is put back at FormMain's
    ''' top-left corner whenever its size changes.
    ''' </summary>
    Private Sub FormStage_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.Left = FormMain.Left
        Me.Top = FormMain.Top
    End Sub

    ''' <summary>
    ''' Clears the question area for a new question: buttons back to their start state, every Label
    ''' child removed except LblBlink, hints emptied and the hint scroll reset.
    ''' </summary>
    Private Sub ResetControls()
        BtnQuestion.Enabled = True
        BtnQuestion.Select()

        BtnNext.Enabled = False
        BtnJudge.Enabled = False

        If PicQuestionArea.Image IsNot Nothing Then
            PicQuestionArea.Image = Nothing
        End If

        ' Labels are collected first and removed afterwards, because removing from
        ' PicQuestionArea.Controls while enumerating it would change the collection in the middle
        ' of the loop.
        Dim RemoveTargetLabelList As New List(Of Label)
        For Each RC As Control In PicQuestionArea.Controls
            If TypeOf RC Is Label _
                AndAlso RC IsNot LblBlink Then
                RemoveTargetLabelList.Add(RC)
            End If
        Next
        For Each RemoveLabel As Label In RemoveTargetLabelList
            PicQuestionArea.Controls.Remove(RemoveLabel)
            RemoveLabel.Dispose()
        Next

        ' New lists are created instead of calling Clear, so a list handed out earlier, such as
        ' the one assigned to Advice from HowToCalc, is left untouched.
        Advice = New List(Of String)
        ThisAdvice = New List(Of String)
        AdvicePaintData = New List(Of String)

        ' With OY at 0 and MaxOY equal to the full height, the next paint starts at the top and no
        ' scrolling applies until SetVSBAdvice finds taller content.
        OY = 0
        MaxOY = PicAdvice.Height
        PicAdvice.Invalidate()

        VSBAdvice.Value = 0
        VSBAdvice.Enabled = False
    End Sub

    Private Sub ResetStage()
        ResetControls()
        ' A 10 ms first interval makes the prompt appear almost at once; Timer_Tick then switches
        ' the interval to one second.
        Timer.Interval = 10         '0.01秒おきにTimer_Tickを実行
        ' ResetStage is private and called only from FormStage_Load, so the handler is attached
        ' once.
        AddHandler Timer.Tick, AddressOf Timer_Tick
        Timer.Start()   'タイマー起動
        QNmbr = 0
        LblProgress.Text = ""

        ' Phase back to 0 means no answer row exists yet.
        Phase = 0
    End Sub

    ''' <summary>
    ''' Lays out buttons, question area, hint panel and form size once, sized to fit the largest
    ''' question and answer of the whole stage, so the layout stays the same between questions.
    ''' </summary>
    Private Sub FormSet()
        '左上の３つのボタンとピクチャーの配置決め
        Dim MLeft As Integer = 25  '位置決定
        Dim MTop As Integer = 25

        Dim ButtonSize As New Size(90, 33)  'サイズ決定
        BtnQuestion.Size = ButtonSize
        BtnNext.Size = ButtonSize
        BtnJudge.Size = ButtonSize

        BtnQuestion.Location = New Point(MLeft, MTop)
        BtnNext.Location = New Point(BtnQuestion.Location.X + BtnQuestion.Width + 20, BtnQuestion.Location.Y) 'ちょっと右、同じ高さ
        BtnJudge.Location = New Point(BtnNext.Location.X + BtnNext.Width + 20, BtnNext.Location.Y)

        '--------------問題を作成する前にまず、各問題の最大行数と横幅ピクセル値を調査する---------------------
        Dim MaxRow As Integer = 0
        ' HowToCalc is built for every question just to count its answer rows; the largest count
        ' fixes the height, e.g. 3 rows give 80 * 3 + 30 = 270 pixels, enough for a last row at YL
        ' = 30 + 2 * 80 = 190 whose denominator ends at 250.
        For Each Formula As String In Question
            Dim HNC As New HowToCalc(Formula, SelectedCalcType)     '要は単純に通常の最大行数を調べるためだけに行う
            If HNC.ResultRightAnswer.Count > MaxRow Then MaxRow = HNC.ResultRightAnswer.Count
        Next

        Dim ImageHeight As Integer = RowMovementAmount * MaxRow + 30

        Dim MaxFormulaWidth As Integer = 0
        For Each Formula As String In Question
            If fWidth(Formula) > MaxFormulaWidth Then MaxFormulaWidth = fWidth(Formula)
        Next
        ' One extra WA leaves room for the "=" drawn between the question and its first answer
        ' row.
        MaxFormulaWidth += WA

        '答の方の幅ピクセルを調査する
        Dim AnswerList As New List(Of String)
        ' Answer widths are measured over every row of every question, since each row is drawn
        ' after its own "=" in the same column.
        For Each Formula As String In Question
            Dim HNC As New HowToCalc(Formula, SelectedCalcType)
            AnswerList.AddRange(HNC.ResultRightAnswer)
        Next

        Dim MaxAnsPixelWidth As Integer = 0
        For Each Formula As String In AnswerList
            If fWidth(Formula) > MaxAnsPixelWidth Then MaxAnsPixelWidth = fWidth(Formula)
        Next


        'PicQuestionAreaのサイズは最長の問題幅と答幅に合わせて一定幅で作成する
        Dim ImageWidth As Integer

        ' Width is 10 pixels of margin on each side plus question and answer widths, with 8 more
        ' pixels for stages 1, 2, 5 and 6; e.g. 158 and 100 give 278, or 286 for those stages.
        Select Case NowStage
            Case 1, 5, 2, 6
                ImageWidth = 10 + MaxFormulaWidth + MaxAnsPixelWidth + 10 + 8
            Case Else
                ImageWidth = 10 + MaxFormulaWidth + MaxAnsPixelWidth + 10
        End Select

        PicQuestionArea.BackColor = SystemColors.Window
        PicQuestionArea.Size = New Size(ImageWidth, ImageHeight)
        ' The question area sits 24 pixels below the buttons, with LblProgress placed directly
        ' above its top-left corner.
        PicQuestionArea.Location = New Point(BtnQuestion.Location.X, BtnQuestion.Location.Y + BtnQuestion.Height + 24)
        PicQuestionArea.BorderStyle = BorderStyle.FixedSingle

        LblProgress.AutoSize = False
        LblProgress.Size = New Size(40, 16)
        LblProgress.Location = New Point(PicQuestionArea.Location.X, PicQuestionArea.Location.Y - LblProgress.Height)
        LblProgress.BringToFront()

        '他のコントロールも決める
        LblAdvice.Location = New Point(PicQuestionArea.Location.X + PicQuestionArea.Width + 10, PicQuestionArea.Location.Y - LblAdvice.Height)
        ' The hint label sits 10 pixels right of the question area and ends where the area starts,
        ' so PicAdvice, 400 wide and as tall as the question area, has its top level with the
        ' question area's top.
        PicAdvice.Location = New Point(LblAdvice.Location.X, LblAdvice.Location.Y + LblAdvice.Height)
        PicAdvice.Size = New Size(400, PicQuestionArea.Height)
        PicAdvice.BackColor = SystemColors.Window
        PicAdvice.BorderStyle = BorderStyle.FixedSingle

        ' The scroll bar is placed inside PicAdvice's right edge, 1 pixel in from the border at
        ' the top and bottom.
        VSBAdvice.Location = New Point(PicAdvice.Location.X + PicAdvice.Width - VSBAdvice.Width - 1, PicAdvice.Location.Y + 1)
        VSBAdvice.Size = New Size(VSBAdvice.Width, PicAdvice.Height - 2)
        VSBAdvice.Enabled = False

        ' Client size reaches the right and bottom edges of PicAdvice plus the same 25-pixel
        ' margins used at the top-left.
        Me.ClientSize = New Size(PicAdvice.Location.X + PicAdvice.Width + MLeft, PicAdvice.Location.Y + PicAdvice.Height + MTop)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle

        ' An empty text makes the first tick of Timer_Tick show the prompt.
        LblBlink.Text = ""
    End Sub

    ''' <summary>
    ''' Toggles LblBlink between empty and the prompt on each tick, so the prompt blinks at
    ''' one-second intervals until SetQuestion stops the timer and hides the label.
    ''' </summary>
    Private Sub Timer_Tick(sender As Object, e As EventArgs)
        Timer.Interval = 1000  'イベントを発生させる間隔(1000ミリ秒＝1秒)
        With LblBlink
            If .Text <> "" Then
                .Text = ""
            Else
                ' Setting Parent puts the label inside PicQuestionArea, so its (10, 10) location
                ' is relative to that area; ResetControls skips it when clearing labels.
                .Parent = PicQuestionArea
                .AutoSize = True
                .Location = New Point(10, 10)
                .Font = BFnt
                .Text = "「問題」ボタンを" + vbCrLf + "　　クリックしてください。"
                .BackColor = PicQuestionArea.BackColor
                .ForeColor = Color.Blue
            End If
        End With
    End Sub

    ''' <summary>
    ''' Attached to each answer cell in BtnNext_Click; it records the clicked cell in TargetLabelEx
    ''' and opens FormSoftwareKey modally beside it.
    ''' </summary>
    Private Sub LblMouseClick(sender As Object, e As Windows.Forms.MouseEventArgs)
        Dim LEX As LabelEx = sender
        TargetLabelEx = LEX
        With FormSoftwareKey
            'Lex.Location はPQArea基準
            'ソフトウェアキーの位置はスクリーン基準で計算する
            Dim formPoint As Point = Me.PointToScreen(LEX.Location)

            ' The cell location is relative to PicQuestionArea; PointToScreen treats it as a point
            ' in the form's client area, adding PicQuestionArea.Location makes up the area's
            ' offset, and LEX.Width puts the keypad just right of the cell, 1 pixel below its top.
            .StartPosition = FormStartPosition.Manual
            .Left = PicQuestionArea.Location.X + formPoint.X + LEX.Width
            .Top = PicQuestionArea.Location.Y + formPoint.Y + 1
            ' ShowDialog blocks until the keypad closes; Dispose then frees it, and through the
            ' form's default instance a new one is created on the next access.
            .ShowDialog()
            .Dispose()
        End With
    End Sub


    ''' <summary>
    ''' Handles the question button: the counter is raised first so Question(QNmbr - 1) is the new
    ''' question, and ResetControls clears the previous question's labels and hints before drawing.
    ''' </summary>
    Private Sub SetQuestion(sender As Object, e As EventArgs) Handles BtnQuestion.Click
        QNmbr += 1
        Phase = 0
        LblBlink.Visible = False
        Timer.Stop()
        ResetControls()

        BtnQuestion.Enabled = False
        BtnNext.Enabled = True
        BtnNext.Select()

        Dim Formula As String = Question(QNmbr - 1)
        Select Case NowStage
            Case 1 To 6
                ' Stages 1 to 6 always work with improper fractions. Only stages 7 and 8 follow
                ' SelectedCalcType.
                Dim HNC As New HowToCalc(Formula, CalcType.ImproperFraction)
                Advice = HNC.ResultAdvice
                RightAnswer = HNC.ResultRightAnswer
            Case 7, 8
                Dim HNC As New HowToCalc(Formula, SelectedCalcType)
                Advice = HNC.ResultAdvice
                RightAnswer = HNC.ResultRightAnswer
        End Select

        LastPhase = RightAnswer.Count

        '式を描くための位置変数をまず初期化する
        NextXL = 10
        YL = 30

        LblProgress.Text = QNmbr.ToString + "問目"

        Dim MarkT As Char
        ' The formula is split on "+" if it has one, else on the full-width minus, and the number
        ' of terms picks the layout; e.g. "1/2+1/3" gives two terms, while "3/4" has neither sign
        ' and stays one term.
        If Formula.Contains("+") Then MarkT = "+"c Else MarkT = "－"c
        Dim Terms As String() = Formula.Split(New Char() {MarkT})

        Select Case Terms.Length
            Case 2
                SetTwoFraction(Formula, YL) '２項の計算を行う処理
                ' DiscardLabelEx right after drawing turns the question's cells into plain labels,
                ' so the later scans for LabelEx in BtnNext_Click and Judge find only answer
                ' cells.
                DiscardLabelEx()

            Case 3
                SetThreeFraction(Formula, YL)   '３項の計算を行う処理
                DiscardLabelEx()    '用済みのラベル、既定のフォントに再設定する

            Case Else   'つまり１（１問につき一行の計算問題しか出ないということ（６）　もしくは、ブランク（７，８）
                SetFraction(Formula, YL, "A")
                DiscardLabelEx()
        End Select

    End Sub

    ''' <summary>
    ''' Adds the next answer row: Phase moves to that row, the "=" is drawn at the cursor, the
    ''' expected answer is drawn as cells and then blanked, and its hint is appended to PicAdvice.
    ''' </summary>
    Private Sub BtnNext_Click(sender As Object, e As EventArgs) Handles BtnNext.Click
        Phase += 1

        BtnNext.Enabled = False
        BtnJudge.Enabled = True
        BtnJudge.Select()

        '１．イコール記号を表示する（デザインとして）
        Dim lblEq As New Label  'イコールラベルはnewで作成する（既存の押されたラベルExを取得するのではなく）
        PicQuestionArea.Controls.Add(lblEq)     'イコールラベルをPicQuestionAreaの中に挿入
        ' Trace with NextXL = 170: EqXL keeps 170, the "=" label sits at 171 and the answer cells
        ' start at 201.
        EqXL = NextXL  '現在のXL値を取得する
        With lblEq
            .AutoSize = False
            .Size = New Size(WA, HA)
            .Location = New Point(NextXL + 1, YL)
            ' Sent to the back so cells drawn over it stay on top.
            .SendToBack()   'Backへ送るメソッド
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = SFnt
            .Text = "="
        End With
        NextXL += WA + 1    '今イコールを表示した分スライドさせる。（後ろにも＋１ピクセル）


        '2.「=」マークの次に答え式のLabelExを挿入する
        '答え式を作成する
        Dim Formula As String = RightAnswer(Phase - 1)
        Dim MarkT As Char
        If Formula.Contains("+") Then MarkT = "+"c Else MarkT = "－"c
        Dim Terms As String() = Formula.Split(New Char() {MarkT})

        ' Drawing the expected answer and then clearing the texts leaves empty boxes sized to its
        ' digits; SetFraction disposes cells whose text is empty, so only the cells that answer
        ' needs remain.
        Select Case Terms.Length
            Case 2  '帯分数＋帯分数　（帯分数が１つのみで、答えに仮分数が混じる場合もあるので「1つ」という条件を指定しない）
                TypeToAnswer = FractionType.Two
                SetTwoFraction(Formula, YL)    '求めたい項を提示表示する

            Case 3  '帯分数＋帯分数＋帯分数
                SetThreeFraction(Formula, YL)
                TypeToAnswer = FractionType.Three
            Case Else  '通分の問題か、DisBetTypesの問題（７or８)　もしくは同時通分の最後の答え（６）
                ' A single term with "/" is one fraction; a single term without it is a whole
                ' number, drawn as the CoA cell only.
                If Terms.Length = 1 AndAlso Formula.Contains("/") Then
                    SetFraction(Formula, YL, "A")
                    TypeToAnswer = FractionType.One
                Else
                    SetFraction(Formula, YL, "A")
                    TypeToAnswer = FractionType.Non
                End If

        End Select

        ' Earlier rows were converted by DiscardLabelEx, so every LabelEx found here belongs to
        ' the new row.
        Dim LblList As New List(Of LabelEx)
        For Each Ctrl As Control In PicQuestionArea.Controls

            If TypeOf Ctrl Is LabelEx Then
                Dim Lex As LabelEx = Ctrl
                LblList.Add(Lex)
            End If

        Next

        ' Counted once per row shown, however many tries the row takes.
        AnsCount += 1
        For Each LexAdd As LabelEx In LblList
            AddHandler LexAdd.MouseClick, AddressOf LblMouseClick
        Next

        For Each LexRC As LabelEx In LblList
            LexRC.Text = ""
        Next

        ' The step mark is a character whose code rises by one per row: Phase 1 uses &H2460
        ' itself, Phase 2 &H2461, so each hint gets its own mark.
        Dim StepMark As String = ChrW(&H2460 + Phase - 1)
        ThisAdvice.Add(StepMark + Advice(Phase - 1))
        ' All hints shown so far are rebuilt into paint data each time, replacing the previous
        ' AdvicePaintData.
        Dim ThisFormulaAdvice As New FractionOnlyBuildPaintData(ThisAdvice)
        AdvicePaintData = ThisFormulaAdvice.Result

        PicAdvice.Invalidate()  '再描画する

        ' Must follow the rebuild, because SetVSBAdvice measures the height from the last row of
        ' AdvicePaintData.
        SetVSBAdvice()  '縦スクロールバーを適宜設定する

    End Sub

    ''' <summary>
    ''' Rebuilds a formula string from the named cells of the current row and compares it exactly
    ''' with RightAnswer(Phase - 1); on success it either moves to the next row, finishes the
    ''' question or, after the last question, finishes the stage.
    ''' </summary>
    Private Sub Judge(sender As Object, e As EventArgs) Handles BtnJudge.Click
        BtnJudge.Enabled = False
        BtnQuestion.Enabled = False

        Dim SoundPlayerGood As New System.Media.SoundPlayer(Application.StartupPath + "\Parts\good.wav")   'サウンドをメモリにロード
        Dim SoundPlayerBad As New System.Media.SoundPlayer(Application.StartupPath + "\Parts\bad.wav")   'サウンドをメモリにロード
        Dim SoundPlayerMaru As New System.Media.SoundPlayer(Application.StartupPath + "\Parts\maru.wav")   'サウンドをメモリにロード
        Dim AnswerFormula As String = ""

        ' Only the current row's cells are still LabelEx, so the names read below can only come
        ' from this row.
        Dim LblList As New List(Of LabelEx)
        For Each Ctrl As Control In PicQuestionArea.Controls
            If TypeOf Ctrl Is LabelEx Then
                Dim Lex As LabelEx = Ctrl
                LblList.Add(Lex)
            End If
        Next

        Select Case TypeToAnswer
            Case FractionType.Non
                Dim TermA(4) As String
                For Each Lex As LabelEx In LblList

                    ' Only CoA is read for a whole-number answer; its text alone is the formula.
                    Select Case Lex.Name
                        Case "CoA"
                            TermA(0) = Lex.Text

                    End Select

                Next
                AnswerFormula = TermA(0)
            Case FractionType.One   '分数１つだけの答え
                Dim TermA(4) As String
                For Each Lex As LabelEx In LblList

                    Select Case Lex.Name
                        Case "CoA"
                            ' "&" joins the whole-number cell to the fraction, and FWLeft drops a
                            ' lone "&" from a whole-number cell left empty: cells 1, 3 and 4 give
                            ' "1&3/4", while an empty CoA with 3 and 4 gives "3/4".
                            TermA(0) = Lex.Text + "&"
                        Case "NumeA"
                            TermA(1) = Lex.Text
                        Case "DenoA"
                            TermA(2) = Lex.Text
                    End Select
                Next

                Dim FWLeft As Func(Of String, String) = Function(pNum As String) If(pNum = "&", "", pNum)
                AnswerFormula = FWLeft(TermA(0)) + TermA(1) + "/" + TermA(2)

            Case FractionType.Two 'Co Nume Deno
                Dim TermA(4) As String
                Dim TermB(4) As String
                For Each Lex As LabelEx In LblList

                    Select Case Lex.Name
                        Case "CoA"
                            TermA(0) = Lex.Text + "&"
                        Case "NumeA"
                            TermA(1) = Lex.Text
                        Case "DenoA"
                            TermA(2) = Lex.Text
                        Case "CoB"
                            TermB(0) = Lex.Text + "&"
                        Case "NumeB"
                            TermB(1) = Lex.Text
                        Case "DenoB"
                            TermB(2) = Lex.Text
                    End Select
                Next
                ' Array slots never set are Nothing and join as empty text; e.g. at stage 1, 1 and
                ' 1/2 in A with 2/3 in B give "1&1/2+2/3".
                Dim AddSubs As String = ""
                ' Odd stages join terms with "+", even stages with the full-width minus.
                Select Case NowStage
                    Case 1, 3, 5, 7
                        AddSubs = "+"
                    Case 2, 4, 6, 8
                        AddSubs = "－"
                End Select

                '式を作る
                Dim FWLeft As Func(Of String, String) = Function(pNum As String) If(pNum = "&", "", pNum)
                ' A term with only a whole-number cell leaves "&/" behind, which is dropped.
                AnswerFormula = (FWLeft(TermA(0)) + TermA(1) + "/" + TermA(2) + AddSubs + FWLeft(TermB(0)) + TermB(1) + "/" + TermB(2)).Replace("&/", "")

            Case FractionType.Three 'Co Nume Deno
                Dim TermA(4) As String
                Dim TermB(4) As String
                Dim TermC(4) As String
                For Each Lex As LabelEx In LblList

                    Select Case Lex.Name
                        Case "CoA"
                            TermA(0) = Lex.Text + "&"
                        Case "NumeA"
                            TermA(1) = Lex.Text
                        Case "DenoA"
                            TermA(2) = Lex.Text
                        Case "CoB"
                            TermB(0) = Lex.Text + "&"
                        Case "NumeB"
                            TermB(1) = Lex.Text
                        Case "DenoB"
                            TermB(2) = Lex.Text
                        Case "CoC"
                            TermC(0) = Lex.Text + "&"
                        Case "NumeC"
                            TermC(1) = Lex.Text
                        Case "DenoC"
                            TermC(2) = Lex.Text
                    End Select
                Next
                Dim AddSubs As String = ""
                Select Case NowStage
                    Case 1, 3, 5, 7
                        AddSubs = "+"
                    Case 2, 4, 6, 8
                        AddSubs = "－"
                End Select

                '式を作る
                Dim FWLeft As Func(Of String, String) = Function(pNum As String) If(pNum = "&", "", pNum)
                ' Three-term answers are joined the same way, with the stage's sign between each
                ' pair and any whole-number-only term reduced by removing "&/".
                AnswerFormula = (FWLeft(TermA(0)) + TermA(1) + "/" + TermA(2) + AddSubs + FWLeft(TermB(0)) + TermB(1) + "/" + TermB(2) + AddSubs + FWLeft(TermC(0)) + TermC(1) + "/" + TermC(2)).Replace("&/", "")

        End Select

        '答えがあっている、か
        If AnswerFormula = RightAnswer(Phase - 1) Then
            '回答が正解というフェーズ
            If FormMain.Sound = True Then
                SoundPlayerGood.Play()      'サウンドを開始する　
                SoundPlayerGood.Dispose()   'サウンドを開放する　
            End If

            ' Final row of the question: cells are frozen as labels, the question button is
            ' re-enabled and label backgrounds are made transparent.
            If Phase = LastPhase Then   '問題終了
                DiscardLabelEx()
                BtnQuestion.Enabled = True
                BtnQuestion.Select()

                For Each Ctrl As Control In PicQuestionArea.Controls
                    If TypeOf Ctrl Is Label Then
                        Dim lbl As Label = Ctrl
                        lbl.BackColor = Color.Transparent
                    End If
                Next

                ' Sleep holds the UI thread for 0.8 s before the image is loaded into the question
                ' area.
                If FormMain.Marutsuke Then
                    System.Threading.Thread.Sleep(800)
                    PicQuestionArea.SizeMode = PictureBoxSizeMode.Zoom
                    PicQuestionArea.Image = Image.FromFile(IO.Path.Combine(Application.StartupPath, "Parts", "maru.jpg"))
                    SoundPlayerMaru.Play()
                    SoundPlayerMaru.Dispose()
                End If

            Else

                DiscardLabelEx()    '入力用のラベルExを通常のラベルにする
                BtnJudge.Enabled = False
                BtnNext.Enabled = True
                BtnNext.Select()
                ' The next row starts at the same "=" column, one row step lower.
                NextXL = EqXL
                YL += RowMovementAmount
            End If
        Else
            If FormMain.Sound = True Then
                SoundPlayerBad.Play()      'サウンドを開始する　
                SoundPlayerBad.Dispose()   'サウンドを開放する　
            End If
            ' A wrong answer only raises IncorrectAnsCount and re-enables BtnJudge; the cells keep
            ' their text, so the pupil can change them and check again, and Return skips the
            ' stage-end code below.
            IncorrectAnsCount += 1
            BtnJudge.Enabled = True
            Return  'Subから抜ける
        End If

        ' Reached only after a correct answer; the stage ends when both the last question and its
        ' last row are done.
        If QNmbr = LastQuestionNmbr Then
            If Phase = LastPhase Then   'ステージ終了

                '正答率
                Dim percentResult As Integer = Math.Max(0, 100 * (AnsCount - IncorrectAnsCount) \ AnsCount)
                ' Integer division is used: 12 rows with 3 wrong checks give 100 * 9 \ 12 = 75 and
                ' 9 correct, while 15 wrong checks give -25, which Math.Max turns into 0.
                Dim CorrectCount As Integer = Math.Max(0, AnsCount - IncorrectAnsCount)
                ' Appends one line "stage,correct,rows" to result.txt in Shift_JIS, so every
                ' finished stage adds a record.
                Dim ResultWriter As New IO.StreamWriter(Application.StartupPath + "\Parts\result.txt", True, System.Text.Encoding.GetEncoding("shift_jis"))
                ResultWriter.WriteLine(NowStage.ToString + "," + CorrectCount.ToString + "," + AnsCount.ToString)
                ResultWriter.Close()

                With FormTryOrNot
                    If percentResult = 100 Then
                        .LblMsg.Text = "終わりだよ。 " + CStr(percentResult) + " 点です。" + vbCrLf + _
                                       "頑張ったね。" + vbCrLf + _
                                       "もう一度 やりますか？"
                    Else
                        .LblMsg.Text = "終わりだよ。 " + CStr(percentResult) + " 点です。" + vbCrLf + _
                                       "もう少し 頑張ろうね。" + vbCrLf + _
                                       "もう一度 やりますか？"

                    End If

                    .StartPosition = FormStartPosition.Manual
                    .ControlBox = False
                    .Size = New Size(315, 200)
                    ' This later CenterParent setting is the one in force when ShowDialog runs,
                    ' centring the dialog over this form.
                    .StartPosition = FormStartPosition.CenterParent

                    .ShowDialog(Me)

                    ' Counted after the dialog closes, whatever the answer.
                    FormMain.ChallengeTimes(NowStage - 1) += 1
                End With

                ' ChallengeTimes.txt is overwritten, not appended, with one line "stage
                ' number,count" per array entry, stage numbers starting at 1.
                ResultWriter = New IO.StreamWriter(Application.StartupPath + "\Parts\ChallengeTimes.txt", False, System.Text.Encoding.GetEncoding("shift_jis"))
                For i As Integer = 0 To FormMain.ChallengeTimes.Length - 1
                    ResultWriter.WriteLine((i + 1).ToString + "," + FormMain.ChallengeTimes(i).ToString)
                Next
                ResultWriter.Close()

                ' FormStage_Closed also calls FormMain.Show when this form closes.
                If FormTryOrNot.DialogResult = Windows.Forms.DialogResult.Yes Then
                    'Yesであれば、mainへ
                    Me.Close()
                    FormMain.Show()
                Else
                    '（Mainを閉じたい）
                    ' The stage closes first, and FormMain only after this dialog's loop has ended:
                    ' some platforms keep a form open while a modal dialog above it is showing.
                    Me.Close()
                    FormMain.BeginInvoke(New MethodInvoker(AddressOf FormMain.Close))

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws each cell of AdvicePaintData at its stored position scaled by SF, after shifting
    ''' everything up by the scroll offset.
    ''' </summary>
    Private Sub PicAdvice_Paint(sender As Object, e As PaintEventArgs) Handles PicAdvice.Paint

        If AdvicePaintData.Count = 0 Then
            e.Graphics.Clear(SystemColors.Window)
            Exit Sub
            '何かしらの原因により、まだ表示するものがない、と考えられる場合
        End If

        '縦スクロール量だけ描画位置をずらす
        If OY < 0 Then e.Graphics.TranslateTransform(0, OY)

        ' With OY negative the transform above moves the drawing up; e.g. OY = -65 brings content
        ' at y 65 to the top edge.
        Dim XL As Single = 10

        e.Graphics.Clear(SystemColors.Window)
        'fontサイズ変更への対応
        Dim FS As Single = 12
        Dim SF As Single = FS / 10  'fontサイズ変更への対応２　Fontが大きくなるにつれて縦幅も必然増える
        ' SF = 12 / 10 = 1.2 stretches the stored coordinates to the larger font; a new font is
        ' made for each paint and disposed at the end.
        Dim PaintFont As New Font("メイリオ", FS)
        For Each Entry As String In AdvicePaintData

            Dim CList As String() = Entry.Split("#")
            For Each CellData As String In CList

                Dim Fields As String() = CellData.Split("@")

                Dim DText As String = Fields(0)
                Dim BrushColor As Brush = Brushes.Black
                Select Case Fields(2)
                    Case Blk
                        BrushColor = Brushes.Black
                    Case Gry
                        BrushColor = Brushes.Gray
                    Case Blu
                        BrushColor = Brushes.Blue
                    Case Red
                        BrushColor = Brushes.Crimson
                    Case Grn
                        BrushColor = Brushes.Green
                    Case Yel
                        BrushColor = Brushes.Yellow     '黄
                End Select

                ' Fields 3 and 4 are numeric text converted implicitly when multiplied; e.g. x
                ' "50" and y "22" give Lt = 10 + 50 * 1.2 = 70 and Tp = 26.4.
                Dim Lt As Single = XL + Fields(3) * SF
                Dim Tp As Single = Fields(4) * SF

                e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

                e.Graphics.DrawString(DText, PaintFont, BrushColor, Lt, Tp)
            Next


        Next
        PaintFont.Dispose()

    End Sub
    ''' <summary>
    ''' Estimates the height of the painted hints from the y of the last cell in the last row, plus
    ''' LFH, LFU and 10, times 1.3; e.g. y 100 gives (100 + 11 + 22 + 10) * 1.3 = 185.9. Data must
    ''' hold at least one row, since Last throws on an empty list.
    ''' </summary>
    Private Function GetWorldHeight(ByVal Data As List(Of String)) As Single

        Dim RowList As String() = Data.Last.Split("#")     'これにより常に最後の行を取り出せる
        Dim CList As String() = RowList.Last.Split("@")     'そしてその最後の行（のcontent)

        'YC + LFH + LFU にマージンを足して倍率を掛ける
        GetWorldHeight = (CSng(CList(4)) + LFH + LFU + 10.0F) * 1.3F

    End Function

    '縦スクロールバーの設定はアドバイスの描画データ作成直後に行う
    Private Sub SetVSBAdvice()

        ' A negative MaxOY means the hints are taller than PicAdvice; e.g. a height of 270 and an
        ' estimate of 400 give -130. When the hints fit, the scroll state is left as it was.
        MaxOY = PicAdvice.Height - GetWorldHeight(AdvicePaintData)
        If MaxOY < 0 Then
            '表示域より描画内容が高い場合のみスクロールを有効にする

            OY = MaxOY  '縦スクロールは最後の行が見える位置から始める

            VSBAdvice.Enabled = True
            ' Value at Maximum maps to OY = MaxOY in the scroll handlers, matching the start
            ' position set just above.
            VSBAdvice.Value = VSBAdvice.Maximum
            PicAdvice.Invalidate()
        End If

    End Sub

    Private Sub PicAdvice_MouseWheel(sender As Object, e As MouseEventArgs) Handles PicAdvice.MouseWheel, Me.MouseWheel
        'マウスホイールのスクロールでも同じようにVSBを設定することが可能となる
        ' Where the wheel goes to the focused button instead of the panel under the pointer, it
        ' reaches the form, which scrolls the hints too.

        'VSBが有効の時にしか動作しない
        If VSBAdvice.Enabled = False Then Exit Sub

        ' Each wheel event moves the bar by 5 regardless of the size of Delta, upward for a
        ' positive Delta, clamped to the bar's Minimum and Maximum.
        MouseValue = VSBAdvice.Value

        If e.Delta > 0 Then
            'ホイールを回して上へスクロールしようとしている場合
            MouseValue -= 5
        Else
            MouseValue += 5
        End If

        If MouseValue >= VSBAdvice.Maximum Then MouseValue = VSBAdvice.Maximum
        If MouseValue <= VSBAdvice.Minimum Then MouseValue = VSBAdvice.Minimum

        VSBAdvice.Value = MouseValue
        ' Value is mapped linearly onto OY: 0 gives 0, the top, and Maximum gives MaxOY, the
        ' bottom; e.g. Maximum 100, Value 50 and MaxOY -130 give OY = -65.
        OY = VSBAdvice.Value * MaxOY / (VSBAdvice.Maximum)
        PicAdvice.Invalidate()

    End Sub

    Private Sub VSBAdvice_Scroll(sender As Object, e As ScrollEventArgs) Handles VSBAdvice.Scroll
        ' Same mapping as the wheel handler, so dragging the bar and turning the wheel place the
        ' text alike.
        OY = VSBAdvice.Value * MaxOY / (VSBAdvice.Maximum)
        PicAdvice.Invalidate()
    End Sub

    ''' <summary>
    ''' FormMain is shown again whenever this form closes, including through both branches at the
    ''' end of Judge.
    ''' </summary>
    Private Sub FormStage_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        With FormMain
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Replaces every LabelEx in the question area with a plain Label of the same place, size and
    ''' text, then disposes the LabelEx, so finished cells no longer open the keypad and later
    ''' LabelEx scans see only new cells.
    ''' </summary>
    Private Sub DiscardLabelEx()
        ' Both lists are filled before any control is added or disposed, since either changes
        ' PicQuestionArea.Controls while it would be enumerated.
        Dim LblExList As New List(Of LabelEx)
        For Each Ctrl As Control In PicQuestionArea.Controls
            If TypeOf Ctrl Is LabelEx Then
                Dim Lex As LabelEx = Ctrl
                LblExList.Add(Lex)
            End If
        Next

        ' Captured before the new labels are added; bordered labels among them, such as the
        ' fraction lines SetFraction draws, are brought back in front of the new labels at the
        ' end.
        Dim LblList As New List(Of Label)
        For Each Ctrl2 As Control In PicQuestionArea.Controls
            If TypeOf Ctrl2 Is Label Then
                Dim Lbl As Label = Ctrl2
                LblList.Add(Lbl)
            End If
        Next

        For Each EachLex As LabelEx In LblExList
            Dim LexStartPoint As Point = EachLex.Location
            Dim LexSize As Size = EachLex.Size
            Dim LexText As String = EachLex.Text
            Dim LblRE As New Label
            PicQuestionArea.Controls.Add(LblRE)
            With LblRE
                .AutoSize = False
                .BorderStyle = BorderStyle.None
                .Location = LexStartPoint
                .Size = LexSize
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = NFnt
                .Text = LexText
                .BringToFront()
            End With
            ' Disposing the LabelEx also removes it from PicQuestionArea.
            EachLex.Dispose()
        Next

        For Each EachLbl As Label In LblList
            If EachLbl.BorderStyle = BorderStyle.FixedSingle Then EachLbl.BringToFront()
        Next

    End Sub

    ''' <summary>
    ''' Expects three terms joined by the same sign; draws term A, a sign label, term B, another
    ''' sign and term C, advancing NextXL by 2 before each sign and WA + 1 after it; e.g. term A
    ''' ending at 66 puts the sign at 68 and term B at 99.
    ''' </summary>
    Private Sub SetThreeFraction(ByVal Fraction As String, ByVal YL As Integer)
        Dim MarkT As Char
        If Fraction.Contains("+") Then MarkT = "+"c Else MarkT = "－"c
        Dim Terms As String() = Fraction.Split(New Char() {MarkT})

        Dim TermA As String = Terms(0)
        Dim TermB As String = Terms(1)
        Dim TermC As String = Terms(2)

        SetFraction(TermA, YL, "A")

        'ＥＸ＋記号ラベル挿入
        NextXL += 2
        Dim lblSign2 As Label = New Label
        PicQuestionArea.Controls.Add(lblSign2)
        With lblSign2
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = CStr(MarkT)
        End With
        '次の問題式を挿入する為にスライド　１ピクセル余裕を持つ
        NextXL += WA + 1

        SetFraction(TermB, YL, "B")

        'ＥＸ＋記号ラベル挿入
        NextXL += 2
        Dim lblSign3 As Label = New Label
        PicQuestionArea.Controls.Add(lblSign3)
        With lblSign3
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = CStr(MarkT)
        End With
        '次の問題式を挿入する為にスライド　１ピクセル余裕を持つ
        NextXL += WA + 1

        SetFraction(TermC, YL, "C")

    End Sub

    ''' <summary>
    ''' Same layout for two terms, except that NextXL advances by only WA after the sign, with no
    ''' extra pixel.
    ''' </summary>
    Private Sub SetTwoFraction(ByVal fraction As String, ByVal YL As Integer)
        Dim MarkT As Char
        If fraction.Contains("+") Then MarkT = "+"c Else MarkT = "－"c

        Dim Terms As String() = fraction.Split(New Char() {MarkT})
        Dim TermA As String = Terms(0)
        Dim TermB As String = Terms(1)

        SetFraction(TermA, YL, "A")

        'ＥＸ＋記号ラベル挿入
        NextXL += 2
        Dim lblSign As Label = New Label
        PicQuestionArea.Controls.Add(lblSign)
        With lblSign
            .Location = New Point(NextXL, YL)
            .Size = New Size(WA, HA)
            .Font = SFnt
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = CStr(MarkT)
        End With
        NextXL += WA        '次の問題式を挿入する為にスライド

        SetFraction(TermB, YL, "B")

    End Sub

    ''' <summary>
    ''' Draws one term at NextXL, with the whole number centred on YL and the fraction stacked
    ''' around it, names the cells "Co", "Nume" and "Deno" plus Suffix for Judge, and leaves NextXL
    ''' after the term.
    ''' </summary>
    Private Sub SetFraction(ByVal Fraction As String, ByVal YL As Integer, ByVal Suffix As String)
        'まず初期化する
        Dim Co As String = ""
        Dim Numerator As String = ""
        Dim Denominator As String = ""

        ' Cells(0) holds the whole number, Cells(1) the numerator and Cells(2) the denominator;
        ' any cell still empty at the end is disposed.
        Dim Cells(2) As LabelEx
        For i As Integer = 0 To Cells.Length - 1
            Cells(i) = New LabelEx
            ' Adding a control to a second Controls collection moves it there, so the cells end up
            ' inside PicQuestionArea.
            Me.Controls.Add(Cells(i))

            PicQuestionArea.Controls.Add(Cells(i))
        Next

        For Each EachCell As LabelEx In Cells
            With EachCell
                .AutoSize = False
                .CustomBorderColor = Color.Cyan
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = NFnt
                .Text = ""
            End With
        Next

        '初期化終了

        If Fraction.Contains("&") AndAlso Fraction.Contains("/") Then
            ' Splits "whole&numerator/denominator", e.g. "2&3/10" gives "2", "3" and "10"; a term
            ' with "&" but no "/" matches no branch, so no cell is filled and all three are
            ' disposed.
            Dim Pos As Integer = Fraction.IndexOf("&")
            Co = Fraction.Substring(0, Pos)
            Fraction = Fraction.Replace(Co + "&", "")
            Pos = Fraction.IndexOf("/")
            Numerator = Fraction.Substring(0, Pos)
            Denominator = Fraction.Substring(Pos + 1)
        ElseIf Fraction.Contains("&") = False AndAlso Fraction.Contains("/") Then   '&記号なし、/記号あり、帯分数記号なし
            Dim Pos As Integer = Fraction.IndexOf("/")
            Numerator = Fraction.Substring(0, Pos)
            Denominator = Fraction.Substring(Pos + 1)
        ElseIf Fraction.Contains("&") = False AndAlso Fraction.Contains("/") = False Then
            ' Text with neither sign is a whole number only.
            Co = Fraction
        End If

        'スライドさせるピクセル数を格納する
        Dim WSSlideValue As Integer
        'ラベルのサイズを意識し、X位置のスライド処理を行う
        If Co <> "" AndAlso Numerator.Length = 1 AndAlso Denominator.Length = 1 Then
            '１P
            With Cells(0)
                .Size = New Size(SmallCellWidth, HS)
                .Location = New Point(NextXL, YL)
                .Text = Co
                .Name = "Co" + Suffix
            End With
            ' The fraction column starts SmallCellWidth - 1 = 27 pixels after the whole-number
            ' cell, so neighbouring borders overlap by one pixel.
            NextXL += SmallCellWidth - 1
            With Cells(1)
                .Size = New Size(SmallCellWidth, HS)
                .Location = New Point(NextXL, YL - (HS \ 2))
                .Text = Numerator
                .Name = "Nume" + Suffix
            End With
            With Cells(2)
                .Size = New Size(SmallCellWidth, HS)
                .Location = New Point(NextXL, YL + (HS \ 2))
                .Text = Denominator
                .Name = "Deno" + Suffix
            End With
            NextXL += SmallCellWidth
        End If

        ' The narrow cell is shifted by half the width difference to centre it over a wide one:
        ' (42 - 28) \ 2 = 7; the triple-width branches use (52 - 28) \ 2 = 12 or (52 - 42) \ 2 = 5
        ' instead.
        WSSlideValue = (WideCellWidth - SmallCellWidth) \ 2 '狭いラベルを広いラベルの丁度真ん中に配置するために
        ' Trace for "2&3/10" with NextXL 10: the whole number sits at 10, the column at 37, the
        ' denominator at 37 with width 42 and the numerator at 44; the fraction-line step below
        ' then resets NextXL to 37 + 41 - 1 = 77.
        If Co <> "" AndAlso Numerator.Length = 1 AndAlso Denominator.Length = 2 Then
            '２P
            With Cells(0)
                .Size = New Size(SmallCellWidth, HS)
                .Location = New Point(NextXL, YL)
                .Text = Co
                .Name = "Co" + Suffix
            End With
            NextXL += SmallCellWidth - 1
            With Cells(1)
                .Size = New Size(SmallCellWidth, HS)
                .Location = New Point(NextXL + WSSlideValue, YL - (HS \ 2))
                .Text = Numerator
                .Name = "Nume" + Suffix
            End With
            With Cells(2)
                .Size = New Size(WideCellWidth, HS)
                .Location = New Point(NextXL, YL + (HS \ 2))
                .Text = Denominator
                .Name = "Deno" + Suffix
            End With
            NextXL += WideCellWidth
        End If

        If Co <> "" AndAlso Numerator.Length = 2 AndAlso Denominator.Length = 1 Then
            '２P
            With Cells(0)
                .Size = New Size(SmallCellWidth, HS)
                .Location = New Point(NextXL, YL)
                .Text = Co
                .Name = "Co" + Suffix
            End With
            NextXL += SmallCellWidth - 1
            With Cells(1)
                .Size = New Size(WideCellWidth, HS)
                .Location = New Point(NextXL, YL - (HS \ 2))
                .Text = Numerator
                .Name = "Nume" + Suffix
            End With
            With Cells(2)
                .Size = New Size(SmallCellWidth, HS)
                .Location = New Point(NextXL + WSSlideValue, YL + (HS \ 2))
                .Text = Denominator
                .Name = "Deno" + Suffix
            End With
            NextXL += WideCellWidth
        End If

        If Co <> "" AndAlso Numerator.Length = 2 AndAlso Denominator.Length = 2 Then
            '4P
            With Cells(0)
                .Size = New Size(SmallCellWidth, HS)
                .Location = New Point(NextXL, YL)
                .Text = Co
                .Name = "Co" + Suffix
            End With
            NextXL += SmallCellWidth - 1
            With Cells(1)
                .Size = New Size(WideCellWidth, HS)
                .Location = New Point(NextXL, YL - (HS \ 2))
                .Text = Numerator
                .Name = "Nume" + Suffix
            End With
            With Cells(2)
                .Size = New Size(WideCellWidth, HS)
                .Location = New Point(NextXL, YL + (HS \ 2))
                .Text = Denominator
                .Name = "Deno" + Suffix
            End With
            NextXL += WideCellWidth
        End If

        ' Without a whole number only Cells(1) and Cells(2) are filled, so Cells(0) is disposed at
        ' the end.
        If Co = "" AndAlso Numerator.Length = 1 AndAlso Denominator.Length = 1 Then
            'は行送りP
            With Cells(1)
                .Size = New Size(SmallCellWidth, HS)
                .Location = New Point(NextXL, YL - (HS \ 2))
                .Text = Numerator
                .Name = "Nume" + Suffix
            End With
            With Cells(2)
                .Size = New Size(SmallCellWidth, HS)
                .Location = New Point(NextXL, YL + (HS \ 2))
                .Text = Denominator
                .Name = "Deno" + Suffix
            End With
            NextXL += SmallCellWidth
        End If

        If Co = "" AndAlso Numerator.Length = 1 AndAlso Denominator.Length = 2 Then
            'は行送りP
            With Cells(1)
                .Size = New Size(SmallCellWidth, HS)
                .Location = New Point(NextXL + WSSlideValue, YL - (HS \ 2))
                .Text = Numerator
                .Name = "Nume" + Suffix
            End With
            With Cells(2)
                .Size = New Size(WideCellWidth, HS)
                .Location = New Point(NextXL, YL + (HS \ 2))
                .Text = Denominator
                .Name = "Deno" + Suffix
            End With

            NextXL += 2 * SmallCellWidth
        End If

        If Co = "" AndAlso Numerator.Length = 1 AndAlso Denominator.Length = 3 Then
            WSSlideValue = (TripleCellWidth - SmallCellWidth) \ 2
            'は行送りP
            With Cells(1)
                .Size = New Size(SmallCellWidth, HS)
                .Location = New Point(NextXL + WSSlideValue, YL - (HS \ 2))
                .Text = Numerator
                .Name = "Nume" + Suffix
            End With
            With Cells(2)
                .Size = New Size(TripleCellWidth, HS)
                .Location = New Point(NextXL, YL + (HS \ 2))
                .Text = Denominator
                .Name = "Deno" + Suffix
            End With

            NextXL += 3 * SmallCellWidth
        End If


        If Co = "" AndAlso Numerator.Length = 2 AndAlso Denominator.Length = 1 Then
            '２P
            With Cells(1)
                .Size = New Size(WideCellWidth, HS)
                .Location = New Point(NextXL, YL - (HS \ 2))
                .Text = Numerator
                .Name = "Nume" + Suffix
            End With
            With Cells(2)
                .Size = New Size(SmallCellWidth, HS)
                .Location = New Point(NextXL + WSSlideValue, YL + (HS \ 2))
                .Text = Denominator
                .Name = "Deno" + Suffix
            End With
            NextXL += 2 * SmallCellWidth
        End If

        If Co = "" AndAlso Numerator.Length = 2 AndAlso Denominator.Length = 2 Then
            'は行送りP
            With Cells(1)
                .Size = New Size(WideCellWidth, HS)
                .Location = New Point(NextXL, YL - (HS \ 2))
                .Text = Numerator
                .Name = "Nume" + Suffix
            End With
            With Cells(2)
                .Size = New Size(WideCellWidth, HS)
                .Location = New Point(NextXL, YL + (HS \ 2))
                .Text = Denominator
                .Name = "Deno" + Suffix
            End With
            NextXL += 2 * SmallCellWidth
        End If


        If Co = "" AndAlso Numerator.Length = 2 AndAlso Denominator.Length = 3 Then
            WSSlideValue = (TripleCellWidth - WideCellWidth) \ 2
            'は行送りP
            With Cells(1)
                .Size = New Size(WideCellWidth, HS)
                .Location = New Point(NextXL + WSSlideValue, YL - (HS \ 2))
                .Text = Numerator
                .Name = "Nume" + Suffix
            End With
            With Cells(2)
                .Size = New Size(TripleCellWidth, HS)
                .Location = New Point(NextXL, YL + (HS \ 2))
                .Text = Denominator
                .Name = "Deno" + Suffix
            End With
            NextXL += 3 * SmallCellWidth
        End If

        If Co = "" AndAlso Numerator.Length = 3 AndAlso Denominator.Length = 1 Then
            WSSlideValue = (TripleCellWidth - SmallCellWidth) \ 2
            'は行送りP
            With Cells(1)
                .Size = New Size(TripleCellWidth, HS)
                .Location = New Point(NextXL, YL - (HS \ 2))
                .Text = Numerator
                .Name = "Nume" + Suffix
            End With
            With Cells(2)
                .Size = New Size(SmallCellWidth, HS)
                .Location = New Point(NextXL + WSSlideValue, YL + (HS \ 2))
                .Text = Denominator
                .Name = "Deno" + Suffix
            End With
            NextXL += 3 * SmallCellWidth
        End If


        If Co = "" AndAlso Numerator.Length = 3 AndAlso Denominator.Length = 2 Then
            WSSlideValue = (TripleCellWidth - WideCellWidth) \ 2
            'は行送りP
            With Cells(1)
                .Size = New Size(TripleCellWidth, HS)
                .Location = New Point(NextXL, YL - (HS \ 2))
                .Text = Numerator
                .Name = "Nume" + Suffix
            End With
            With Cells(2)
                .Size = New Size(WideCellWidth, HS)
                .Location = New Point(NextXL + WSSlideValue, YL + (HS \ 2))
                .Text = Denominator
                .Name = "Deno" + Suffix
            End With
            NextXL += 3 * SmallCellWidth
        End If

        If Co = "" AndAlso Numerator.Length = 3 AndAlso Denominator.Length = 3 Then
            'は行送りP
            With Cells(1)
                .Size = New Size(TripleCellWidth, HS)
                .Location = New Point(NextXL, YL - (HS \ 2))
                .Text = Numerator
                .Name = "Nume" + Suffix
            End With
            With Cells(2)
                .Size = New Size(TripleCellWidth, HS)
                .Location = New Point(NextXL, YL + (HS \ 2))
                .Text = Denominator
                .Name = "Deno" + Suffix
            End With
            NextXL += 3 * SmallCellWidth
        End If

        ' A whole-number-only term uses a narrow cell for one digit and a wide one otherwise;
        ' NextXL moves on only for one or two digits.
        If Co <> "" AndAlso Numerator = "" AndAlso Denominator = "" Then
            '整数のみ
            With Cells(0)
                If Co.Length = 1 Then
                    .Size = New Size(SmallCellWidth, HS)
                Else
                    .Size = New Size(WideCellWidth, HS)
                End If
                .Location = New Point(NextXL, YL)
                .Text = Co
                .Name = "Co" + Suffix
            End With

            If Co.Length = 1 Then NextXL += SmallCellWidth - 1
            If Co.Length = 2 Then NextXL += WideCellWidth - 1

        End If

        '分数線ラベルの幅は分子・分母の長い方に合わせる
        Dim LineLabel As System.Windows.Forms.Label = New Label
        ' The line is as wide as the wider cell minus 1 and starts at that cell's x; whether
        ' measured from the denominator's top or the numerator's bottom, it lands at YL + 19,
        ' between the two cells.
        PicQuestionArea.Controls.Add(LineLabel)
        ' Any case without a numerator and denominator, such as a whole number, falls to the last
        ' branch, which disposes the line.
        If Denominator.Length = 3 Then
            With LineLabel
                .AutoSize = False
                .Width = TripleCellWidth - 1
                .Height = 2
                ' The FixedSingle border is what DiscardLabelEx looks for when it brings lines
                ' back to the front.
                .BorderStyle = BorderStyle.FixedSingle
                .BackColor = Color.Black
                .Location = New Point(Cells(2).Location.X, Cells(2).Location.Y - 1)
                .BringToFront()
                .Tag = "Line"
            End With
            ' For every drawn line, NextXL is reset to the line's right end, replacing the advance
            ' made in the layout branch above.
            NextXL = LineLabel.Location.X + LineLabel.Width - 1
        ElseIf Denominator.Length = 2 AndAlso Numerator.Length = 3 Then
            With LineLabel
                .AutoSize = False
                .Width = TripleCellWidth - 1
                .Height = 2
                .BorderStyle = BorderStyle.FixedSingle
                .Location = New Point(Cells(1).Location.X, Cells(1).Location.Y + HS - 1)
            End With
            LineLabel.BackColor = Color.Black
            LineLabel.BringToFront()
            LineLabel.Tag = "Line"
            NextXL = LineLabel.Location.X + LineLabel.Width - 1

        ElseIf Denominator.Length = 2 AndAlso (Numerator.Length = 2 OrElse Numerator.Length = 1) Then
            With LineLabel
                .AutoSize = False
                .Width = WideCellWidth - 1
                .Height = 2
                .BorderStyle = BorderStyle.FixedSingle
                .BackColor = Color.Black
                .Location = New Point(Cells(2).Location.X, Cells(2).Location.Y - 1)     '付加
                .BringToFront()
                .Tag = "Line"
            End With
            NextXL = LineLabel.Location.X + LineLabel.Width - 1

        ElseIf Denominator.Length = 1 AndAlso Numerator.Length = 3 Then
            With LineLabel
                .AutoSize = False
                .Width = TripleCellWidth - 1
                .Height = 2
                .BorderStyle = BorderStyle.FixedSingle
                .Location = New Point(Cells(1).Location.X, Cells(1).Location.Y + HS - 1)
                .BackColor = Color.Black
                .BringToFront()
                .Tag = "Line"
            End With
            NextXL = LineLabel.Location.X + LineLabel.Width - 1

        ElseIf Denominator.Length = 1 AndAlso Numerator.Length = 2 Then
            With LineLabel
                .AutoSize = False
                .Width = WideCellWidth - 1
                .Height = 2
                .BorderStyle = BorderStyle.FixedSingle
                .Location = New Point(Cells(1).Location.X, Cells(1).Location.Y + HS - 1)
                .BackColor = Color.Black
                .BringToFront()
                .Tag = "Line"
            End With
            NextXL = LineLabel.Location.X + LineLabel.Width - 1
        ElseIf Denominator.Length = 1 AndAlso Numerator.Length = 1 Then
            With LineLabel
                .AutoSize = False
                .Width = SmallCellWidth - 1
                .Height = 2
                .BorderStyle = BorderStyle.FixedSingle
                .Location = New Point(Cells(1).Location.X, Cells(1).Location.Y + HS - 1)
                .BackColor = Color.Black
                .BringToFront()
                .Tag = "Line"
            End With
            NextXL = LineLabel.Location.X + LineLabel.Width - 1

        Else
            '分数の作成が行われなかった場合や、整数単体の場合などは不要となった線ラベルを削除する
            LineLabel.Dispose()
        End If


        ' An unused cell, such as Cells(0) of a fraction without a whole number, keeps empty text
        ' and is disposed; in BtnNext_Click this runs before the texts are cleared, so the answer
        ' cells survive.
        For Each Cell As LabelEx In Cells
            '使わなかったラベルExを削除する
            If Cell.Text = "" Then Cell.Dispose()
        Next

    End Sub

End Class
