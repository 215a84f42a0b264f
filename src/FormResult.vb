Imports System.IO

''' <summary>
''' Lists Parts\result.txt, one row per finished stage: its title, the correct answers and the
''' answer rows. FormStage appends each line as "stage,correct,rows" in Shift_JIS.
''' </summary>
Public Class FormResult

    Private Sub FormResult_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim SRead As New StreamReader(Application.StartupPath & "\Parts\result.txt", System.Text.Encoding.GetEncoding("shift_jis"))
        While SRead.EndOfStream = False
            Dim strAry As String() = SRead.ReadLine().Split(","c)
            LvResult.Items.Add(New ListViewItem({FormMain.StageTitle(CInt(strAry(0)) - 1), strAry(1), strAry(2)}))
        End While
        SRead.Close()
    End Sub

End Class
