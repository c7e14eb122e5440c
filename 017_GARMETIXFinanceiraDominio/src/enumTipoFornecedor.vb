''' <summary>
''' Fixed codes 1 to 7; the default 0 matches no supplier kind.
''' </summary>
Public Enum enumTipoFornecedor As Integer
    PESSOA_FISICA = 1
    PESSOA_JURIDICA = 2
    CTPS = 3
    Identidade = 4
    Outros = 5
    PESSOA_JURIDICA_ESTRANGEIRA = 6
    PESSOA_FISICA_ESTRANGEIRA = 7
    ' Foreign suppliers of the Ministry of Economy's rule (a fictitious CNPJ); they continue from 8.
    EstrangeiroOrgInternacional = 8
    EstrangeiroOrgInternacOutro = 9
    EstrangeiroOrgNaoGoverEdu = 10
    EstrangeiroOrgNaoGoverEduOutro = 11
    EstrangeiroOrgNaoGoverOutro = 12
    ' Other names callers give these members
    PessoaFisica = PESSOA_FISICA
    PessoaJuridica = PESSOA_JURIDICA
End Enum
