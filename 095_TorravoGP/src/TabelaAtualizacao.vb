''' <summary>
''' The cdTabela of LogCadastroAtualizacao (modLOG.GravaLogCadastroAtualizacao): the register whose
''' change is logged, as the log screen (094 clrLogCadastro) lists them; the movement screens write
''' 7 for the fixed movement.
''' </summary>
Public Enum TabelaAtualizacao
    MovimentoFixo = 7
End Enum
