''' <summary>
''' Result codes from 1 to 13 for checking an item. OK is 1 and NovoMaterial is 2. Members starting
''' with Aviso are warnings, and those starting with Erro are errors. Zero names no result.
''' </summary>
Public Enum enuTipoErroAvisoItem
    OK = 1
    NovoMaterial = 2
    AvisoUnidadeMedidaDivergente = 3
    AvisoDescricaoDivergente = 4
    ErroMaterialProprioNaoCadastrado = 5
    ErroMaterialProprioCodigoAlfa = 6
    ErroFonteNaoCadastrada = 7
    ErroItemRepetido = 8
    ErroItemAditivoDiferenteContrato = 9
    ErroSaldoAditivo = 10
    ErroQuantidadeAditivo = 11
    ErroFonteReferenciaCadastroDuplicado = 12
    ErroUnidadeMedidaNaoCadastrada = 13
End Enum
