''' <summary>
''' Cause recorded for a failed licitation: PROPOSTA, HABILITACAO or OUTROS.
''' </summary>
Public Enum enuFatoMotivadorLicitacaoFrustrada
    PROPOSTA = 1
    HABILITACAO = 2
    OUTROS = 3
End Enum
