''' <summary>
''' Empty common base that every record class here inherits; it declares no members.
''' </summary>
Public Class TceCsvBase
End Class
