''' <summary>
''' Holds one PNCP_MODO_DISPUTA row (key, code and description), as built by
''' clsPncpModoDisputaRepository.RetornaLista.
''' </summary>
Public Class clsPncpModoDisputaViewModel
    Public Property ID As Integer
    Public Property CODIGO As Integer
    Public Property DESCRICAO As String
    Public Sub New(ID As Integer,
                   CODIGO As Integer,
                   DESCRICAO As String)

        Me.ID = ID
        Me.CODIGO = CODIGO
        Me.DESCRICAO = DESCRICAO
    End Sub
End Class
