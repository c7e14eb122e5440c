' Loads the data for a possession-change event in a contest classification. Carregar fills one
' event from its row in DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE, found by its UId. The shared
' CarregarAlteracaoPosseDto takes a batch of events that already carry their classification ids
' and reads one DTO row per matching id. Those rows come from the classification, contest, contest
' post, post, change type and optional post function.
Imports GP.DAO

Public Class AlteracaoPosseDao
    Inherits EventoEspecializadoDao(Of AlteracaoPosse)

    Public Overrides Sub Carregar(ByRef evento As AlteracaoPosse)

        'Se foi processado carrega informações reais
        If evento.Operacao <> "E" Then
            Dim strSQL0 As String = String.Empty
        End If

        ' Walks from the event to its classification and then to the contest, matched on both
        ' cdTipoConcurso and cdNroAno. {0} becomes the event UId inside quotes.
        Const strSql As String = "
SELECT
    DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId, 
    dsNome, 
    nrCPF,
    C.Id AS IdConcConcurso,
    C.cdTipoConcurso,
    C.cdNroAno
FROM DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE EVT
    INNER JOIN DORVOLIXTipoAlteracaoPosseConcursoClassificacao CONC ON CONC.ID = Evt.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId
    INNER JOIN CONC_Classificacao CONC_CLASS ON CONC_CLASS.ID = CONC.IdCONC_Classificacao
    INNER JOIN CONC_Concurso C ON C.cdTipoConcurso = CONC_CLASS.cdTipoConcurso AND C.cdNroAno = CONC_CLASS.cdNroAno
WHERE EVT.EventoUId = '{0}'"

        Dim rs As VBLibrary.DAORecordset
        Try
            ' Single quotes in the UId are doubled so the value stays inside the quoted literal,
            ' e.g. a'b becomes a''b.
            funConsultaSQLEx(String.Format(strSql, Replace(Convert.ToString(evento.UId), "'", "''")), 512, glbDatabaseEmpresaODBC, rs)

            ' With no matching row the event's fields are left as they were, and no error is
            ' raised.
            If rs.EOF = False Then
                evento.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId = rs("DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId").Value
                ' The description joins name and CPF with " - ".
                evento.Descricao = String.Format("{0} - {1}", rs("dsNome").Value, rs("nrCPF").Value)
                evento.IdConcConcurso = rs("IdConcConcurso").Value
                evento.cdTipoConcurso = rs("cdTipoConcurso").Value
                evento.cdNroAno = rs("cdNroAno").Value
            End If

        Finally
            ' Runs on success and on failure, so the recordset is closed even when the query or a
            ' field read throws.
            rs.FecharRecordSet()
        End Try


    End Sub

    Public Shared Function CarregarAlteracaoPosseDto(eventos As List(Of AlteracaoPosse)) As List(Of AltercaoPosseJsonAlteracaoDto)

        Dim dtos As List(Of AltercaoPosseJsonAlteracaoDto)

        ' The CONC_Cargo join also accepts classifications whose ID_CARGOFUNCAO is null, matching
        ' them to any post row with the same contest and cdcargo. When there is no CARGOFUNCAO
        ' row, NumeroEspecialidade falls back to 1. Rows come back ordered by classification id.
        Const sqlAlteracaoAto As String = "
SELECT EV_ALT_POSSE.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId,
	 CONC_CARGO.cdCargo as codigoCargo,
	 CARGO.DtLeiCargo as dataInicioVigencia,
	 CONC_CLASS.DtPrevistaPosse as dataPosse,
	 COALESCE(CF.cdFuncao, 1) as NumeroEspecialidade,
	 CONC_CLASS.cdInscricao as numeroInscricao,
	 TIP_ALTERACAO.Codigo as tipoAlteracaoPosse,
	 CONC_CARGO.TpQuadro as tipoQuadro,
	 CONC_CONCURSO.cdNroAno AS numeroEdital
FROM DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE EV_ALT_POSSE
INNER JOIN DORVOLIXTipoAlteracaoPosseConcursoClassificacao TIP_ALT_POSSE_CONC ON EV_ALT_POSSE.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId = TIP_ALT_POSSE_CONC.Id
INNER JOIN CONC_Classificacao CONC_CLASS ON CONC_CLASS.ID = TIP_ALT_POSSE_CONC.IdCONC_Classificacao
INNER JOIN Conc_Concurso CONC_CONCURSO ON ( CONC_CONCURSO.cdTipoConcurso = CONC_CLASS.cdTipoConcurso AND CONC_CONCURSO.cdNroAno = CONC_CLASS.cdNroAno )
INNER JOIN CONC_Cargo CONC_CARGO ON (
		CONC_CARGO.cdTipoConcurso = CONC_CONCURSO.cdTipoConcurso
		AND CONC_CARGO.cdNroAno = CONC_CONCURSO.cdNroAno
		AND CONC_CLASS.cdcargo = CONC_CARGO.cdcargo
		AND ( CONC_CLASS.ID_CARGOFUNCAO = CONC_CARGO.ID_CARGOFUNCAO OR CONC_CLASS.ID_CARGOFUNCAO IS NULL)
		)
INNER JOIN CARGO ON CONC_CARGO.cdCargo = CARGO.cdCargo
INNER JOIN DORVOLIXTipoAlteracaoPosse TIP_ALTERACAO ON TIP_ALTERACAO.Id = TIP_ALT_POSSE_CONC.IdDORVOLIXTipoAlteracaoPosse
LEFT JOIN CARGOFUNCAO CF ON CF.ID = CONC_CLASS.ID_CARGOFUNCAO
WHERE EV_ALT_POSSE.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId IN ({0})    
ORDER BY EV_ALT_POSSE.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId"

        ' The classification ids are joined with commas into the IN list, so ids 5 and 9 give IN
        ' (5,9). An empty event list produces the text IN ().
        dtos = supEnumeraSQL(Of AltercaoPosseJsonAlteracaoDto)(String.Format(sqlAlteracaoAto, String.Join(",", eventos.Select(Function(e) e.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId))), 512, glbDatabaseEmpresaODBC).ToList()

        Return dtos

    End Function

End Class
