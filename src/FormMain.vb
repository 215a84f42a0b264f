' Builds the stage-selection window of a fraction drill: eight clickable stage titles in a group
' box, each with a row of dots showing how many times that stage was attempted. Clicking a title
' sets NowStage, fills Question from the matching question class, hides this form, and shows
' FormExplanation (stages 7 and 8) and then FormStage as modal dialogs. Afterwards the dots are
' redrawn from ChallengeTimes. Attempt counts are loaded from Parts\ChallengeTimes.txt when the
' form is first shown, and they are rewritten as zeros when records are cleared. Sound and
' Marutsuke track the menu check marks and My.Settings.
Imports System.IO

Public Class FormMain
    ''' <summary>
    ''' Sizes every per-stage array and the group box height, so StageTitle must supply at least
    ''' this many titles.
    ''' </summary>
    Const StageCount As Integer = 8
    Public NowStage As Integer
    Dim Lbl(StageCount - 1) As Label
    Dim LblChallengeCount(StageCount - 1) As Label
    Dim GBox As GroupBox
    ''' <summary>
    ''' Zero-based: slot 0 holds the attempt count for stage 1, which is NowStage 1.
    ''' </summary>
    Public ChallengeTimes(StageCount - 1) As Integer
    Public Sound As Boolean = True
    Public Marutsuke As Boolean = True
    Public Question As New List(Of String)
    Public Tate As Integer
    Public Yoko As Integer
    Public StageTitle() As String

    Private Sub FormMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Puts the window back at the saved position whenever its size changes, including the
        ' change caused by the ClientSize assignment in FormMain_Load.
        Left = My.Settings.Left
        Top = My.Settings.Top
    End Sub

    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GBox = New GroupBox
        Controls.Add(GBox)
        'GroupBox
        GBox.Text = "ステージ"
        GBox.Location = New Point(25, 50)
        GBox.Font = New Font("メイリオ", 10.5)
        'Label
        StageTitle = {"１．分母が互いに素の真分数のたし算",
                        "２．分母が互いに素の真分数のひき算",
                        "３．分母の最大公約数が１でない真分数のたし算",
                        "４．分母の最大公約数が１でない真分数のひき算",
                        "５．３つの真分数のたし算",
                        "６．３つの真分数のひき算",
                        "７．帯分数のたし算",
                        "８．帯分数のひき算"}
        'Labelのインスタンス化
        For i = 0 To Lbl.Length - 1
            Lbl(i) = New Label
            With Lbl(i)
                .Parent = GBox
                .AutoSize = False
                .AutoEllipsis = True
                .Size = New Size(340, 20)
                .Text = StageTitle(i)
                ' Rows are 40 px apart starting at y=50, so label 0 sits at 50 and label 7 at 330.
                .Location = New Point(25, 50 + i * 40)
                ' StageClick picks the stage from this name ("Label0" to "Label7"), so the naming
                ' pattern and the Select Case there must stay in step.
                .Name = "Label" & i.ToString
            End With
        Next
        'ChallengeTimesの●を表示するLabel
        For i = 0 To LblChallengeCount.Length - 1
            LblChallengeCount(i) = New Label
            Controls.Add(LblChallengeCount(i))
            With LblChallengeCount(i)
                .Parent = GBox
                .BringToFront()
                .AutoSize = True
                ' Each dot label sits at x=49, just under its own title (title y plus its 20 px
                ' height).
                .Location = New Point(Lbl(0).Location.X + 24, Lbl(i).Location.Y + Lbl(i).Height)
            End With
        Next
        'GBoxのサイズ
        GBox.Size = New Size(25 + Lbl(0).Width + 25, (Lbl(1).Location.Y - Lbl(0).Location.Y) * StageCount + 75)
        'メイン画面のサイズ
        ClientSize = New Size(25 + GBox.Width + 25, GBox.Location.Y + GBox.Height + 25)
        'サイズ変更不可
        FormBorderStyle = FormBorderStyle.FixedSingle
        ' The group box is 25+340+25 = 390 wide and 40*8+75 = 395 high, which makes the client
        ' area 440 by 470. With FixedSingle, capping MaximumSize at the resulting outer Size stops
        ' the window from being enlarged.
        MaximumSize = Size
        'Labelに関する処理
        For i = 0 To Lbl.Length - 1
            AddHandler Lbl(i).MouseEnter, AddressOf Label_MouseEnter
        Next
        For i = 0 To Lbl.Length - 1
            AddHandler Lbl(i).MouseLeave, AddressOf Label_MouseLeave
        Next
        For i = 0 To Lbl.Length - 1
            AddHandler Lbl(i).Click, AddressOf StageClick
        Next
        '設定
        Sound = My.Settings.Sound
        ' The check mark is set only when the saved value is True; otherwise the menu item keeps
        ' its designer state.
        If Sound = True Then
            正誤音STSMI.Checked = True
        End If
        Marutsuke = My.Settings.Marutsuke
        If Marutsuke = True Then
            丸付けMTSMI.Checked = True
        End If
    End Sub

    Private Sub FormMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'ChallengeTimes.txtの読み込み
        If File.Exists(Application.StartupPath & "\Parts\ChallengeTimes.txt") = True Then
            ' Reads the file as Shift_JIS, one "name,count" pair per line, and closes the reader
            ' before parsing.
            Dim SRead As New StreamReader(Application.StartupPath & "\Parts\ChallengeTimes.txt", System.Text.Encoding.GetEncoding("shift_jis"))
            Dim ReadTxt As New List(Of String)
            While SRead.EndOfStream = False
                ReadTxt.Add(SRead.ReadLine())
            End While
            SRead.Close()
            '読み込んだデータをStageNameとChallengeTimesに入れる
            Dim StageName As New List(Of String)
            Dim Counts As New List(Of Integer)
            For Each line As String In ReadTxt
                Dim strAry As String() = line.Split(","c)
                StageName.Add(strAry(0))
                ' The second comma field is converted to Integer implicitly as it is added.
                Counts.Add(strAry(1))
            Next
            '成績格納
            Dim Order As Integer
            For Each Stage As String In StageName
                ' IndexOf returns the first line with that name, so a line's position in the file
                ' decides its slot. With the names "1" to "8" written by the clear routine, line n
                ' fills ChallengeTimes(n-1).
                Order = Array.IndexOf(StageName.ToArray, Stage)
                ChallengeTimes(Order) = Counts(Order)
            Next
            'ChallengeTimesの●を表示する
            ChallengeTimesMark()
        End If
    End Sub

    Private Sub Label_MouseEnter(sender As Object, e As EventArgs)
        Dim Lbl As Label = DirectCast(sender, Label)
        ' Hand cursor, blue text and bold font mark the title as clickable while the pointer is
        ' over it.
        Lbl.Cursor = Cursors.Hand
        Lbl.ForeColor = Color.Blue
        Lbl.Font = New Font(Lbl.Font, FontStyle.Bold)
    End Sub

    Private Sub Label_MouseLeave(sender As Object, e As EventArgs)
        Dim Lbl As Label = DirectCast(sender, Label)
        Lbl.ForeColor = SystemColors.ControlText
        ' A new Font is built from the current one, so Bold and Regular alternate without
        ' accumulating styles.
        Lbl.Font = New Font(Lbl.Font, FontStyle.Regular)
    End Sub

    Private Sub StageClick(sender As Object, e As EventArgs)
        Dim Lbl As Label = DirectCast(sender, Label)
        ' Maps the label name to a 1-based stage number. A name that is not listed leaves NowStage
        ' at its previous value.
        Select Case Lbl.Name
            Case "Label0"
                NowStage = 1
            Case "Label1"
                NowStage = 2
            Case "Label2"
                NowStage = 3
            Case "Label3"
                NowStage = 4
            Case "Label4"
                NowStage = 5
            Case "Label5"
                NowStage = 6
            Case "Label6"
                NowStage = 7
            Case "Label7"
                NowStage = 8
        End Select
        'クラスインスタンス化
        Select Case NowStage
            Case 1
                ' Each stage has its own generator class, and its ResultQuestion list replaces
                ' Question wholesale.
                Dim GetQues1 As New GetQues1
                Question = GetQues1.ResultQuestion
            Case 2
                Dim GetQues2 As New GetQues2
                Question = GetQues2.ResultQuestion
            Case 3
                Dim GetQues3 As New GetQues3
                Question = GetQues3.ResultQuestion
            Case 4
                Dim GetQues4 As New GetQues4
                Question = GetQues4.ResultQuestion
            Case 5
                Dim GetQues5 As New GetQues5
                Question = GetQues5.ResultQuestion
            Case 6
                Dim GetQues6 As New GetQues6
                Question = GetQues6.ResultQuestion
            Case 7
                Dim GetQues7 As New GetQues7
                Question = GetQues7.ResultQuestion
            Case 8
                Dim GetQues8 As New GetQues8
                Question = GetQues8.ResultQuestion
        End Select
        'Replace(“-”,“－”)
        For i = 0 To Question.Count - 1
            ' Turns every ASCII hyphen into a full-width minus (U+FF0D) so the subtraction sign
            ' displays full width.
            If Question(i).Contains("-") = True Then
                Question(i) = Question(i).Replace("-", "－")
            End If
        Next
        '画面遷移
        Hide()
        'ステージ７，８は説明する
        Select Case NowStage
            ' The titles show stages 7 and 8 are mixed-number problems, so an explanation dialog
            ' comes first. Dispose after ShowDialog means the next use of the default instance
            ' gets a fresh form.
            Case 7, 8
                With FormExplanation
                    .ShowDialog()
                    .Dispose()
                End With
        End Select
        'ステージ画面へ
        With FormStage
            ' Blocks until the stage form closes, so the dot redraw below reflects any counts
            ' updated during the stage.
            .ShowDialog()
            .Dispose()
        End With
        'ChallengeTimesの●を表示する
        ChallengeTimesMark()
    End Sub

    ''' <summary>
    ''' Rebuilds every dot label from ChallengeTimes. It is called after loading, after a stage, and
    ''' after clearing.
    ''' </summary>
    Private Sub ChallengeTimesMark()
        'Labelの初期化
        For i = 0 To LblChallengeCount.Length - 1
            LblChallengeCount(i).Text = ""
        Next
        'チャレンジ回数分●を表示する
        For i = 0 To StageCount - 1
            Dim Circle As Integer = ChallengeTimes(i)
            ' At most ten dots are drawn, so a large count cannot widen the label without limit.
            If Circle > 10 Then
                Circle = 10
            End If
            For j = 1 To Circle
                With LblChallengeCount(i)
                    .Text &= "●"
                    LblChallengeCount(i).ForeColor = Color.DodgerBlue
                    ' A space after every fifth dot groups them: a count of 7 shows "●●●●● ●●".
                    If j Mod 5 = 0 Then
                        .Text &= " "
                    End If
                End With
            Next
            ' At the cap, the real count is appended: 13 shows "●●●●● ●●●●● 13", and exactly 10
            ' shows "●●●●● ●●●●● 10". A count of 0 leaves the label empty.
            If Circle = 10 Then
                LblChallengeCount(i).Text &= ChallengeTimes(i)
            End If
        Next
    End Sub

#Region "ファイルST"
#Region "閉じるC"
    ''' <summary>
    ''' Has no Handles clause; the menu item's Click is attached to 閉じるCTSMI_Click_1 instead.
    ''' </summary>
    Private Sub 閉じるCTSMI_Click(sender As Object, e As EventArgs)
        Close()
    End Sub
#End Region
#Region "成績R"
    ''' <summary>
    ''' Runs when the results menu is clicked, so its sub-items are enabled according to which files
    ''' exist at that moment.
    ''' </summary>
    Private Sub 成績RTSMI_Click(sender As Object, e As EventArgs) Handles 成績RTSMI.Click
        'result.txtが存在するか
        If File.Exists(Application.StartupPath & "\Parts\result.txt") = True Then
            今までの成績RTSMI.Enabled = True
        Else
            今までの成績RTSMI.Enabled = False
        End If
        'ChallengeTimes.txtが存在するか
        If File.Exists(Application.StartupPath & "\Parts\ChallengeTimes.txt") = True Then
            成績のクリアCTSMI.Enabled = True
        Else
            成績のクリアCTSMI.Enabled = False
        End If
    End Sub

#Region "今までの成績R"
    Private Sub 今までの成績RTSMI_Click(sender As Object, e As EventArgs) Handles 今までの成績RTSMI.Click
        With FormResult
            .StartPosition = FormStartPosition.CenterScreen
            ' Shown modally with this form as owner and centred on screen.
            .ShowDialog(Me)
            .Dispose()
        End With
    End Sub
#End Region
#Region "成績のクリアC"
    Private Sub 成績のクリアCTSMI_Click(sender As Object, e As EventArgs) Handles 成績のクリアCTSMI.Click
        With FormConfirm
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)
            ' Only a Yes answer deletes anything, and the dialog is disposed in either case.
            If .DialogResult = DialogResult.Yes Then
                'result.txtとChallengeTimes.txtを削除する
                System.IO.File.Delete(Application.StartupPath & "\Parts\result.txt")
                System.IO.File.Delete(Application.StartupPath & "\Parts\ChallengeTimes.txt")
                'ChallengeTimes.txtの初期化
                Dim Writer As New StreamWriter(Application.StartupPath & "\Parts\ChallengeTimes.txt", False, System.Text.Encoding.GetEncoding("shift_jis"))
                ' Writes "1,0" through "8,0", the same name,count format the Shown handler parses.
                ' ReDim then zeroes the in-memory counts to match.
                For i = 0 To ChallengeTimes.Length - 1
                    Writer.WriteLine((i + 1).ToString & "," & "0")
                Next
                Writer.Close()
                'ChallengeTimesの配列を初期化する
                ReDim ChallengeTimes(StageCount - 1)
                'ChallengeTimesの●を表示する
                ChallengeTimesMark()
            End If
            .Dispose()
        End With
    End Sub
#End Region
#End Region
#End Region
#Region "ヘルプHT"
#Region "操作説明M"
    Private Sub 操作説明MTSMI_Click(sender As Object, e As EventArgs) Handles 操作説明MTSMI.Click
        ' Opens the local HTML manual through the shell's default handler for .html files.
        Process.Start(Application.StartupPath & "\Parts\操作説明書\index.html")
    End Sub
#End Region
#Region "バージョン情報A"
    Private Sub バージョン情報ATSMI_Click(sender As Object, e As EventArgs) Handles バージョン情報ATSMI.Click
        With AboutBox1
            .ShowDialog(Me)
            .Dispose()
        End With
    End Sub
#End Region
#End Region
#Region "設定ST"
#Region "正誤音S"
    Private Sub 正誤音STSMI_Click(sender As Object, e As EventArgs) Handles 正誤音STSMI.Click
        ' Toggles the flag, the saved setting and the check mark together so all three stay in
        ' agreement.
        If 正誤音STSMI.Checked = True Then
            Sound = False
            My.Settings.Sound = False
            正誤音STSMI.Checked = False
        Else
            Sound = True
            My.Settings.Sound = True
            正誤音STSMI.Checked = True
        End If
    End Sub
#End Region
#Region "丸付けM"
    Private Sub 丸付けMTSMI_Click(sender As Object, e As EventArgs) Handles 丸付けMTSMI.Click
        ' Same toggle pattern as the sound option, applied to Marutsuke.
        If 丸付けMTSMI.Checked = True Then
            Marutsuke = False
            My.Settings.Marutsuke = False
            丸付けMTSMI.Checked = False
        Else
            Marutsuke = True
            My.Settings.Marutsuke = True
            丸付けMTSMI.Checked = True
        End If
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' This is the handler actually attached to the close menu item's Click.
    ''' </summary>
    Private Sub 閉じるCTSMI_Click_1(sender As Object, e As EventArgs) Handles 閉じるCTSMI.Click
        Close()
    End Sub
End Class
