' Reads internal-control opinion events. Carregar fills one event from its UId with the contract
' keys, a description and the possession date. CarregarParecerControleInternoDto queries
' FUNCIONARIO directly for the listed contracts and builds each row's legal act number for the
' JSON output. Unlike the other batch loaders, this query matches contracts rather than event
' UIds.
Imports Newtonsoft.Json
Imports SULibrary
Imports SULibrary.BD.SQL

Public Class ParecerControleInternoDao
    Inherits EventoEspecializadoDao(Of ParecerControleInterno)

    Public Overrides Sub Carregar(ByRef evento As ParecerControleInterno)
        Dim lSQL As String = $"
SELECT 
    EVTFP.cdMatricula,
    EVTFP.sqContrato,
    PESS.nmPessoa,
    FUNC.DtPosseCargo
FROM DORVOLIX_EVENTOFUNCIONARIO_PARECER EVTFP
    INNER JOIN FUNCIONARIO FUNC 
            ON FUNC.cdMatricula = EVTFP.cdMatricula 
            AND FUNC.sqContrato  = EVTFP.sqContrato
    INNER JOIN PESSOA PESS 
            ON PESS.cdPessoa = FUNC.cdPessoa
WHERE EventoUId = '{evento.UId}'"

        Dim lRecordSet As VBLibrary.DAORecordset = Nothing
        Try
            funConsultaSQLEx(lSQL, dbSeeChanges, glbDatabaseEmpresaODBC, lRecordSet)
            If lRecordSet.EOF Then Exit Sub

            evento.sqContrato = CInt(lRecordSet("sqContrato").Value)
            evento.cdMatricula = CInt(lRecordSet("cdMatricula").Value)
            evento.Descricao = $"{lRecordSet("nmPessoa").Value} ({evento.cdMatricula}-{evento.sqContrato})"
            ' A null DtPosseCargo becomes Date.MinValue, so callers get that value instead of
            ' Nothing when no possession date is recorded.
            evento.DataPosse = If(IsNull(lRecordSet("DtPosseCargo").Value),
                                               Date.MinValue, CDate(lRecordSet("DtPosseCargo").Value))
        Finally
            lRecordSet.FecharRecordSet()
        End Try
    End Sub

    ''' <summary>
    ''' Each event becomes a text key of matricula and contract joined together, so 12 and 3 give
    ''' '123'. That key is compared with the same join of the FUNCIONARIO columns. Every left-joined
    ''' act of movement type 1 or 16 adds its own row.
    ''' </summary>
    Public Shared Function CarregarParecerControleInternoDto(eventos As List(Of ParecerControleInterno)) As List(Of ParecerControleInternoJSonRootDto)
        supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
        Dim lSQL As String = $"
SELECT
	FUNC.cdMatricula,
	FUNC.sqContrato,
	DL.NrDocumentoLegal,
	DL.DtAnoDocumentoLegal,
    TP.Codigo AS TipoParecer
FROM FUNCIONARIO FUNC
	LEFT JOIN DORVOLIX_FUNCIONARIO Parecer 
		ON Parecer.cdMatricula = FUNC.cdMatricula
		AND Parecer.sqContrato = FUNC.sqContrato
	LEFT JOIN DORVOLIXTipoParecerInterno TP
		ON TP.Id = Parecer.IdTipoParecerInterno
    LEFT JOIN MovimentoAtoLegal MA
        ON MA.CdMatricula = FUNC.cdMatricula
        AND MA.SqContrato = FUNC.SqContrato
        AND MA.cdTipoMovimentoAto in (1, 16)
	LEFT JOIN DocumentoLegal DL
	    ON DL.CdTipoDocumentoLegal = MA.CdTipoDocumentoLegal
		AND DL.DtAnoDocumentoLegal = MA.DtAnoDocumentoLegal
		AND DL.NrDocumentoLegal = MA.NrDocumentoLegal
WHERE CONVERT(VARCHAR, FUNC.cdMatricula) + CONVERT(VARCHAR, FUNC.SqContrato) IN ({String.Join(",", eventos.Select(Function(e) $"'{e.cdMatricula}{e.sqContrato}'"))})"

        Dim lRet = supEnumeraSQL(Of ParecerControleInternoJSonRootDto)(lSQL, dbSeeChanges, glbDatabaseEmpresaODBC).ToList()
        lRet.ForEach(Sub(dto)
                         dto.NumeroMatricula = String.Format("{0}{1}", dto.CdMatricula, dto.SqContrato)
                         If Not String.IsNullOrWhiteSpace(dto.NrDocumentoLegal) Then
                             ' Both parts use the "0000" pattern, so document 15 is written as
                             ' "0015/" followed by the year padded to four digits.
                             dto.NumeroAto = String.Format("{0}/{1}", VBLibrary.VB6Methods.Format6(dto.NrDocumentoLegal, "0000", 0, 0), VBLibrary.VB6Methods.Format6(dto.DtAnoDocumentoLegal, "0000", 0, 0))
                         Else
                             ' A row with no joined legal document gets an empty act number rather
                             ' than Nothing.
                             dto.NumeroAto = String.Empty
                         End If
                     End Sub)
        Return lRet
    End Function


End Class
