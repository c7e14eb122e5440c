Public Enum TipoInstituicaoEnum
    ''' <summary>
    ''' Values run from 1 to 9 with no 0, so an unset field matches no member.
    ''' </summary>
    Prefeitura = 1
    CamaraMunicipal = 2
    Autarquia = 3
    Fundacao = 4
    EmpresaPublica = 5
    SocEconomiaMista = 6
    Fundo = 7
    OrgaoEstadual = 8
    OrgaoFederal = 9
    ' The central management unit, asked for by the data layer; it continues from 10.
    UGCentral = 10
    ' The federal union, as the contract checks name it.
    Uniao = OrgaoFederal
End Enum
