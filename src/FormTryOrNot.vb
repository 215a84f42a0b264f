''' <summary>
''' The score dialog at the end of a stage. FormStage writes the score into LblMsg and reads the
''' answer from DialogResult: はい is Yes, いいえ is No.
''' </summary>
Public Class FormTryOrNot

End Class
