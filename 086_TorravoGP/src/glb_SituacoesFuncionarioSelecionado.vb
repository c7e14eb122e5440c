''' <summary>
''' The places of the selection's functional situations (Seleciona.inSituacaoFuncional, 1 to 4), as
''' the screens that read them name them: active, inactive, pensioners, court-ordered pension.
''' </summary>
Public Enum glb_SituacoesFuncionarioSelecionado
    Ativo = 1
    Inativo = 2
    Pensionista = 3
    PensaoJudicial = 4
End Enum
