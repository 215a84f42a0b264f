Imports System.IO
Imports App = 小５分数のたし算とひき算.My.MyProject

Public Class MenuTest

    <Fact>
    Public Sub ResultsListEachFinishedStageAndIsOfferedOnlyWhenKept()
        File.WriteAllLines(PartsFile("result.txt"), {"1,9,10", "8,12,15"})
        Try
            Dim Form As FormMain = StartMain()
            Form.成績RTSMI.PerformClick()
            Assert.True(Form.今までの成績RTSMI.Enabled)
            Dim Results As FormResult = App.Forms.FormResult
            Dim Rows As New List(Of String)
            WhenShown(Results, Sub()
                                   For Each Item As ListViewItem In Results.LvResult.Items
                                       Rows.Add(String.Join("|", Item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
                                   Next
                                   Results.btnClose.PerformClick()
                               End Sub)
            Form.今までの成績RTSMI.PerformClick()
            Assert.Equal({"１．分母が互いに素の真分数のたし算|9|10", "８．帯分数のひき算|12|15"}, Rows)

            File.Delete(PartsFile("result.txt"))
            Form.成績RTSMI.PerformClick()
            Assert.False(Form.今までの成績RTSMI.Enabled)
        Finally
            Main().Dispose()
            ClearParts()
        End Try
    End Sub

    ''' <summary>
    ''' Answers the confirm dialog of 成績のクリア with the given button.
    ''' </summary>
    Private Sub ClearResults(ByVal Form As FormMain, ByVal Yes As Boolean)
        Dim Confirm As FormConfirm = App.Forms.FormConfirm
        WhenShown(Confirm, Sub() Call If(Yes, Confirm.btnYes, Confirm.btnNo).PerformClick())
        Form.成績のクリアCTSMI.PerformClick()
    End Sub

    <Fact>
    Public Sub ClearingResultsAsksFirstAndYesResetsTheFilesAndMarks()
        WriteChallengeTimes(2, 0, 0, 0, 0, 0, 0, 4)
        File.WriteAllLines(PartsFile("result.txt"), {"1,9,10"})
        Try
            Dim Form As FormMain = StartMain()
            ClearResults(Form, Yes:=False)
            Assert.True(File.Exists(PartsFile("result.txt")))
            Assert.Equal("8,4", File.ReadAllLines(PartsFile("ChallengeTimes.txt"))(7))
            Assert.Equal("●●", Marks(Form)(0))

            ClearResults(Form, Yes:=True)
            Assert.False(File.Exists(PartsFile("result.txt")))
            Assert.Equal(Enumerable.Range(1, 8).Select(Function(i) $"{i},0"), File.ReadAllLines(PartsFile("ChallengeTimes.txt")))
            Assert.All(Marks(Form), Sub(m) Assert.Equal("", m))
        Finally
            Main().Dispose()
            ClearParts()
        End Try
    End Sub

    <Fact>
    Public Sub SettingsTogglesFlipTheCheckAndTheSavedSetting()
        Dim Settings As Global.My.MySettings = Global.My.MySettings.Default
        Try
            Dim Form As FormMain = StartMain()
            Assert.True(Form.正誤音STSMI.Checked AndAlso Form.丸付けMTSMI.Checked)
            Form.正誤音STSMI.PerformClick()
            Form.丸付けMTSMI.PerformClick()
            Assert.False(Form.正誤音STSMI.Checked OrElse Settings.Sound OrElse Form.Sound)
            Assert.False(Form.丸付けMTSMI.Checked OrElse Settings.Marutsuke OrElse Form.Marutsuke)
            Form.正誤音STSMI.PerformClick()
            Assert.True(Form.正誤音STSMI.Checked AndAlso Settings.Sound AndAlso Form.Sound)
        Finally
            Settings.Reload()
            Main().Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub HelpShowsTheVersionAndShipsTheManualAndCloseEndsTheProgram()
        Try
            Dim Form As FormMain = StartMain()
            Dim About As AboutBox1 = App.Forms.AboutBox1
            Dim Shown As New List(Of String)
            WhenShown(About, Sub()
                                 Shown.AddRange({About.LabelProductName.Text, About.LabelVersion.Text, About.LabelCopyright.Text})
                                 About.OKButton.PerformClick()
                             End Sub)
            Form.バージョン情報ATSMI.PerformClick()
            With App.Application.Info
                Assert.Equal({ .Title, "バージョン " & .Version.ToString, .Copyright}, Shown)
            End With
            Assert.True(File.Exists(PartsFile("操作説明書\index.html".Replace("\", Path.DirectorySeparatorChar))))

            Form.閉じるCTSMI.PerformClick()
            Assert.True(Form.IsDisposed)
        Finally
            Main().Dispose()
        End Try
    End Sub

End Class
