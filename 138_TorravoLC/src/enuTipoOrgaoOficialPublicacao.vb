''' <summary>
''' Publication media 1 to 11. The SC and SP lists give EDITALCONVOCACAO, RelacaoConvidados and PNCP
''' different numbers.
''' </summary>
Public Enum enuTipoOrgaoOficialPublicacao
    DiarioOficialUniao = 1
    OrgaoOficialEstado = 2
    OrgaoOficial = 3
    OrgaoOficialEletronico = 4
    JornalGrandeCirculacao = 5
    JornalLocal = 6
    MuralPublico = 7
    QuadroAvisos = 8
    EDITALCONVOCACAO = 9
    RelacaoConvidados = 10
    PNCP = 11

End Enum
