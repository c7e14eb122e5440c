''' <summary>
''' The screen a revenue deduction movement comes from (idTipoTela): the codes of
''' enumTipoTelaDeducao, which clsDeducaoReceita's VerificaArrecadacaoReceita takes the same field
''' as (a deduction is 1, as clsArrecadacaoReceita writes it; a forecast is 3).
''' </summary>
Public Enum enuTipoTelaMovimento
    DeducaoReceita = enumTipoTelaDeducao.enuTipoTelaDeducao_DevolucaoReceita
    EstornoDeducaoReceita = enumTipoTelaDeducao.enuTipoTelaDeducao_estornoDevolucaoReceita
    PrevisaoDeducaoReceita = enumTipoTelaDeducao.enuTipoTelaDeducao_ReceitaProvisoria
    EstornoPrevisaoDeducaoReceita = enumTipoTelaDeducao.enuTipoTelaDeducao_estornoReceitaProvisoria
End Enum
