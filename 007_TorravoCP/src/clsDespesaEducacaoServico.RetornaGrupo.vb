Option Strict Off
Option Explicit On

Partial Public Class clsDespesaEducacaoServico

    ''' <summary>
    ''' Builds the expense group that ObterIDEducacaoRestosPorGrupo reads back: the subgroup with
    ''' its parent group, and the teaching type (0 for the Pessoal and Outras groups, which never
    ''' read it).
    ''' </summary>
    Private Function RetornaGrupoDespesa(parGrupo As GARMETIX.Financeira.Dominio.GrupoDespesaEducacao,
                                         parSubgrupo As GARMETIX.Financeira.Dominio.SubgrupoDespesaEducacao,
                                         parTipoEnsino As Integer) As clsGrupoDespesa
        Return New clsGrupoDespesa With {
            .subGrupoDespesaEducacao = New clsSubGrupoDespesaEducacao With {
                .SubGrupoDespesaEducacaoId = CShort(parSubgrupo),
                .GrupoDespesaEducacao = New clsGrupoDespesaEducacao With {.GrupoId = parGrupo}},
            .tipoEnsino = New clsTipoEnsino With {.TipoEnsinoId = CShort(parTipoEnsino)}}
    End Function

End Class
