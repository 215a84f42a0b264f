''' <summary>
''' Builds five subtractions of two mixed numbers, the first larger; some need the borrowing step.
''' </summary>
Public Class GetQues8
    Inherits GetQues7

    Public Sub New()
        MyBase.New("-")
    End Sub

End Class
