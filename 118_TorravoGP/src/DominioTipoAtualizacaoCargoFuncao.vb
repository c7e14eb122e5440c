''' <summary>
''' The kinds of change the court's cargo/função file reports (tipoAtualizacao), as
''' AtualizacaoCargoFuncaoJSonController counts them: 2 updated, 3 extinct (1 are the created ones).
''' </summary>
Public Enum DominioTipoAtualizacaoCargoFuncao
    Atualizacao = 2
    Extincao = 3
End Enum
