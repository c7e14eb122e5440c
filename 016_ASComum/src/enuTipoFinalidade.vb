''' <summary>
''' The purposes (finalidades) of a purchase, by the code the purposes table holds: material
''' purposes (01, 12, 14) and works and services purposes (02, 03, 04, 13, 20, 21, 24, 25).
''' </summary>
Public Enum enuTipoFinalidade As Short
    enuMaterialConsumo = 1
    enuObrasPublicas = 2
    enuServicosPessoFisica = 3
    enuServicosPessoaJuridica = 4
    enuOutrosBensPermanentes = 12
    enuOUtrasObrasEInstalacoes = 13
    enuTerrenosDePropriedade = 14
    enuObraPrivada = 20
    enuOutrosServicos = 21
    enuServicosDaAdministracaoPublica = 24
    enuServicosGerais = 25
End Enum
