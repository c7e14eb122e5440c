' Creates five views over one process's pregão data in the open database. Each view is named by a
' fixed prefix plus the caller's suffix parNmView, and its SELECT comes from the matching
' clsViewsPregao builder. Every builder gets the year, number and type of the process now held in
' clsProcesso, so clsProcesso must hold the process before any of these run. The lot value and
' split builders also get its highest-discount-table and bid-by-lot flags. Each statement goes
' through supCreateRecordset on glbDatabase as a snapshot.
Imports SULibrary

Partial Public Module modAmbienteIntegradoViews

    ' The process's views of its suppliers, disqualified suppliers, qualification and lot values/split,
    ' named with the caller's suffix like the others, over the queries clsViewsPregao writes for them.

    Private Sub subCriaViewsPPFornecedores(ByVal parNmView As String)
        ' The view name is plain concatenation: suffix "_1" gives QueryPPFornecedores_1. If a view
        ' with that name already exists, CREATE VIEW fails on the database instead of replacing
        ' it.
        supCreateRecordset("CREATE VIEW QueryPPFornecedores" & parNmView & " AS " & clsViewsPregao.SqlViewQueryPPFornecedores(clsProcesso.DtAnoProcesso, clsProcesso.NrProcesso, clsProcesso.cdTipoProcesso), 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)
    End Sub

    Private Sub subCriaViewsPPInabilitados(ByVal parNmView As String)
        supCreateRecordset("CREATE VIEW QueryPPInabilitados" & parNmView & " AS " & clsViewsPregao.SqlViewQueryPPInabilitados(clsProcesso.DtAnoProcesso, clsProcesso.NrProcesso, clsProcesso.cdTipoProcesso), 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)
    End Sub

    Private Sub subCriaViewsPPHabilitacao(ByVal parNmView As String)
        supCreateRecordset("CREATE VIEW QueryPPHabilitacao" & parNmView & " AS " & clsViewsPregao.SqlViewQueryPPHabilitacao(clsProcesso.DtAnoProcesso, clsProcesso.NrProcesso, clsProcesso.cdTipoProcesso), 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)
    End Sub

    Private Sub subCriaViewsPPValorLotes(ByVal parNmView As String)
        ' Unlike the three views above, this one and the split view also depend on
        ' inMaiordescontoTabela and inLancePorLote, so those must be set along with the process
        ' key.
        supCreateRecordset("CREATE VIEW QueryPPValorLotes" & parNmView & " AS " & clsViewsPregao.SqlViewQueryPPValorLotes(clsProcesso.DtAnoProcesso, clsProcesso.NrProcesso, clsProcesso.cdTipoProcesso, clsProcesso.inMaiordescontoTabela, clsProcesso.inLancePorLote), 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)
    End Sub

    Private Sub subCriaViewsPPRateioLotes(ByVal parNmView As String)
        supCreateRecordset("CREATE VIEW QueryPPRateioLotes" & parNmView & " AS " & clsViewsPregao.SqlViewQueryPPRateioLotes(clsProcesso.DtAnoProcesso, clsProcesso.NrProcesso, clsProcesso.cdTipoProcesso, clsProcesso.inMaiordescontoTabela, clsProcesso.inLancePorLote), 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)
    End Sub

End Module
