''' <summary>
''' Institution types coded 1 through 9, from AdmDireta to OrgaoFederal.
''' </summary>
Public Enum enuTipoInstituicaoUG
    AdmDireta = 1
    CamaraMunicipal = 2
    Autarquia = 3
    Fundacao = 4
    EmpresaPublica = 5
    SocEconomiaMista = 6
    Fundo = 7
    OrgaoEstadual = 8
    OrgaoFederal = 9
End Enum
