' Reads prorrogação data from the company database. Carregar fetches one event row by its UId,
' joined to the concurso and its linked legal document. It fills the event's concurso id, act date
' and a display description. CarregarProrrogacaoConcursoDto runs one batch query for the concurso
' ids of many events and returns DTOs with edital and act numbers formatted. Both queries reach
' DOCUMENTOLEGAL through MOVIMENTOATOLEGALTABELA with the same fixed cdTabela and
' cdTipoMovimentoAto filters, so they resolve the same document.
Imports VBLibrary

Public Class ProrrogacaoConcursoPublicoDao
  Inherits EventoEspecializadoDao(Of ProrrogacaoConcursoPublico)

  Public Overrides Sub Carregar(ByRef evento As ProrrogacaoConcursoPublico)

    ' The LEFT JOINs keep the row when no legal document is linked; the document columns then come
    ' back null, which the branch below checks.
    Dim sql = String.Format("
SELECT
    EVT.IdConcConcurso, 
    CASE CONC.cdTipoConcurso
		WHEN 0 THEN 'Concurso Público'
		WHEN 1 THEN 'Processo Seletivo'
	END AS TipoConcurso,
	CONC.cdNroAno AS NumeroEdital,
    C.nrDocumentoLegal AS NumeroDocumentoLegal,
    C.DtAnoDocumentoLegal AS AnoDocumentoLegal,
    C.DtPublicacao,
	CONC.dtProrrogacao
FROM DORVOLIX_EVENTOCONCURSO_PRORROGACAO EVT
    INNER JOIN CONC_CONCURSO CONC ON CONC.ID = Evt.IdConcConcurso
    LEFT JOIN MOVIMENTOATOLEGALTABELA B ON B.cdTabela = 11 
                                       AND B.cdTipoMovimentoAto = 32 
                                       AND B.cdChave = CONVERT(VARCHAR, CONC.ID)
	LEFT JOIN DOCUMENTOLEGAL C ON C.CdTipoDocumentoLegal = B.CdTipoDocumentoLegal
                              AND C.nrDocumentoLegal = B.nrDocumentoLegal
	 						  AND C.DtAnoDocumentoLegal = B.DtAnoDocumentoLegal
WHERE EventoUId = '{0}'", evento.UId)

    Dim R As DAORecordset

    Try

      funConsultaSQLEx(sql, 0, glbDatabaseEmpresaODBC, R)

      ' With no matching row the event is left as it was.
      If Not R.EOF Then
        evento.IdConcConcurso = R("IdConcConcurso").Value
        ' A null dtProrrogacao keeps the previous DataAtoProrrogacao, and that value also feeds
        ' the description date.
        If Not IsNull(R.Fields("dtProrrogacao").Value) Then
          evento.DataAtoProrrogacao = R.Fields("dtProrrogacao").Value
        End If

        ' Both number and year must be present; if either is null, the description marks the legal
        ' document as not informed.
        If Not IsNull(R.Fields("NumeroDocumentoLegal").Value) AndAlso Not IsNull(R.Fields("AnoDocumentoLegal").Value) Then
          evento.Descricao = String.Format("{0} - {1} (Doc. Legal - {2}/{3} - {4:dd/MM/yyyy})", _
                                                 VB6Methods.Format6(R.Fields("NumeroEdital").Value, "0000/0000", 0, 0),
                                                 R.Fields("TipoConcurso").Value,
                                                 VB6Methods.Format6(R.Fields("NumeroDocumentoLegal").Value, "0000", 0, 0),
                                                 VB6Methods.Format6(R.Fields("AnoDocumentoLegal").Value, "0000", 0, 0),
                                                 evento.DataAtoProrrogacao
                                                 )
        Else
          evento.Descricao = String.Format("{0} - {1} (Doc. Legal - NÃO INFORMADO)", _
                                     VB6Methods.Format6(R.Fields("NumeroEdital").Value, "0000/0000", 0, 0),
                                     R.Fields("TipoConcurso").Value)
        End If
      End If
    Finally
      ' Runs even when reading a field throws, so the recordset is always closed after a query
      ' that returned it.
      R.FecharRecordSet()
    End Try

  End Sub

  ''' <summary>
  ''' Uses only the IdConcConcurso of each event and needs at least one event, because the ids form
  ''' the IN list.
  ''' </summary>
  Public Shared Function CarregarProrrogacaoConcursoDto(eventos As List(Of ProrrogacaoConcursoPublico)) As List(Of ProrrogacaoConcursoPublicoJSonRootDto)

    Dim sql = "
SELECT
    CONC.ID AS IdConcurso,
	CONC.cdNroAno AS NumeroEdital,
    C.nrDocumentoLegal AS NumeroDocumentoLegal,
    C.DtAnoDocumentoLegal AS AnoDocumentoLegal,
	C.DtPublicacao AS DataProrrogacao,
    CONC.DtProrrogacao AS DataValidade
FROM CONC_CONCURSO CONC
    LEFT JOIN MOVIMENTOATOLEGALTABELA B ON B.cdTabela = 11 
                                       AND B.cdTipoMovimentoAto = 32 
                                       AND B.cdChave = CONVERT(VARCHAR, CONC.ID)
	LEFT JOIN DOCUMENTOLEGAL C ON C.CdTipoDocumentoLegal = B.CdTipoDocumentoLegal
                              AND C.nrDocumentoLegal = B.nrDocumentoLegal
	 						  AND C.DtAnoDocumentoLegal = B.DtAnoDocumentoLegal
WHERE CONC.ID IN ({0})"

    ' For example, events with ids 4 and 9 give WHERE CONC.ID IN (4,9). The column aliases match
    ' the DTO property names, so DataProrrogacao receives the document's publication date.
    Dim ret = supEnumeraSQL(Of ProrrogacaoConcursoPublicoJSonRootDto)(String.Format(sql, String.Join(",", eventos.Select(Function(evt) evt.IdConcConcurso))), 512,
                                                                       glbDatabaseEmpresaODBC).ToList

    ret.ForEach(
    Sub(dto)
      ' Overwrites the raw edital number in place with the 0000/0000 mask.
      dto.NumeroEdital = VB6Methods.Format6(dto.NumeroEdital, "0000/0000", 0, 0)
      ' Combines the ignored number and year fields into the act number as number/year, each with
      ' the 0000 mask.
      dto.NumeroAtoProrrogacao = String.Format("{0}/{1}", VB6Methods.Format6(dto.NumeroDocumentoLegal, "0000", 0, 0), VB6Methods.Format6(dto.AnoDocumentoLegal, "0000", 0, 0))
    End Sub)

    Return ret
  End Function
End Class
