''' <summary>
''' Os nomes das tabelas e colunas que as telas de grupos de contas do plano (clsPlanoContaGrupo,
''' clsPlanoContaGrupoConta) leem em modTabelas, como as consultas das outras telas os escrevem
''' (PPAPlanoContaGrupos, PPAPlanoContaGruposContas, PPAGrupoAssunto).
''' </summary>
Partial Public Module modTabelas

    Public NotInheritable Class PPAPlanoContaGruposContas
        Public Const Table As String = "PPAPlanoContaGruposContas"
        Public Const cdContaContabil As String = "cdContaContabil"
    End Class

    Public NotInheritable Class PPAPlanoContaBase
        Public Const cdContaContabil As String = "cdContaContabil"
        Public Const cdNivelContabil As String = "cdNivelContabil"
        Public Const idTipoConta As String = "idTipoConta"
    End Class

    Public NotInheritable Class PPAPlanoContaSituacao
        Public Const idSituacao As String = "idSituacao"
    End Class

    Public NotInheritable Class PPAGrupoAssunto
        Public Const idGrupoAssunto As String = "idGrupoAssunto"
        Public Const cdGrupoAssunto As String = "cdGrupoAssunto"
        Public Const dsGrupoAssunto As String = "dsGrupoAssunto"
    End Class

End Module

Partial Public Structure typPPAPlanoContaGrupos
    Public Const Table As String = "PPAPlanoContaGrupos"
    Public Const idPlanoContaGrupos As String = "idPlanoContaGrupos"
    Public Const inPadrao As String = "inPadrao"
    Public Const replicarFilhas As String = "replicarFilhas"
    Public Const todasSinteticas As String = "todasSinteticas"
    Public Const todasAnaliticas As String = "todasAnaliticas"
End Structure
