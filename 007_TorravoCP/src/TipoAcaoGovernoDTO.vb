''' <summary>
''' Carries one government action type: ID, sequential code and description.
''' </summary>
Public Class TipoAcaoGovernoDTO
    Public ID As Short
    Public CODIGO As Short
    Public DESCRICAO As String = ""
End Class
