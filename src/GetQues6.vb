''' <summary>
''' Builds five questions a/b-c/d-e/f of three proper reduced fractions whose result is above zero.
''' </summary>
Public Class GetQues6
    Inherits GetQues5

    Public Sub New()
        MyBase.New("-")
    End Sub

End Class
