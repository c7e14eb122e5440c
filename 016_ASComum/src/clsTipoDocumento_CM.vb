''' <summary>
''' Adds one document-type entry, for cancelling a transfer's receipt, through the inherited Insere.
''' </summary>
Public Class clsTipoDocumento_CM
    Inherits clsTipoDocumento_AS

    Public Sub CarregaCamposTipoDocumento006004()
        Insere("Cancelamento do Recebimento da Transferência", "A", 39, 2)
    End Sub

End Class
