''' <summary>
''' This class declares no members, so it offers nothing to call.
''' </summary>
Public Class clsModalidadeTceRepository

End Class
