''' <summary>
''' Holds only an integer ID, with no other members or behavior.
''' </summary>
Public Class RegistroESfinge
    Public Property ID As Integer
End Class
