' Loads concurso and processo seletivo events and builds the DTO tree sent for them.
' CarregarConcursoProcessoSeletivoDto yields one root per concurso. CarregarEspecialidades then
' yields its cargo/função specialties, each filled with approved candidates by CarregarResultados.
' CarregarDocumentos yields the edital file, with its content loaded by CarregarArquivo.
' TipoEdital is stored as cdTipoConcurso plus 1, so later queries subtract 1 to get back to the
' table value; both sides must change together.
Imports SUSQlAttributeLibrary
Imports GP
Imports VBLibrary
Imports Newtonsoft.Json
Imports SULibrary.modSUSQL

Public Class ConcursoProcessoSeletivoDao
    Inherits EventoEspecializadoDao(Of ConcursoProcessoSeletivo)

#Region "Carregar"

    ''' <summary>
    ''' The CASE labels type 0 and type 1; any other type yields a NULL label.
    ''' </summary>
    Public Overrides Sub Carregar(ByRef evento As ConcursoProcessoSeletivo)
        Dim strSQL As String = String.Format("
SELECT
    EVT.IdConcConcurso,
    C.cdTipoConcurso,
    CASE C.cdTipoConcurso
		WHEN 0 THEN 'Concurso Público'
		WHEN 1 THEN 'Processo Seletivo'
	END AS TipoConcurso,
	C.cdNroAno,
    C.dtHomologacao
FROM DORVOLIX_EVENTOCONCURSO EVT
    INNER JOIN CONC_CONCURSO C ON C.ID = Evt.IdConcConcurso
WHERE EventoUId = '{0}'", evento.UId)
        Dim rs As DAORecordset
        Try
            funConsultaSQLEx(strSQL, 512, glbDatabaseEmpresaODBC, rs)
            If Not rs.EOF Then
                evento.IdConcConcurso = rs("IdConcConcurso").Value
                evento.cdTipoConcurso = rs("cdTipoConcurso").Value
                evento.cdNroAno = rs("cdNroAno").Value
                ' The description joins cdNroAno, formatted with the "0000/0000" mask, and the
                ' type label.
                evento.Descricao = String.Format("{0} - {1}", Format6(rs("cdNroAno").Value, "0000/0000"), rs("TipoConcurso").Value)
                ' A null homologation date maps to Nothing.
                evento.DataHomologacaoResultado = If(IsNull(rs("dtHomologacao").Value), Nothing, rs("dtHomologacao").Value)
            End If
        Finally
            rs.FecharRecordSet()
        End Try
    End Sub

    ''' <summary>
    ''' Roots are fetched for all events at once through an IN list of IdConcConcurso values.
    ''' TipoEdital shifts the type up by one, so 0 becomes 1.
    ''' </summary>
    Public Shared Function CarregarConcursoProcessoSeletivoDto(eventos As List(Of ConcursoProcessoSeletivo)) As List(Of ConcursoProcessoSeletivoJSonRootDto)
        Dim SQL As String = "
SELECT
    A.ID AS Id,
	(A.cdTipoConcurso + 1) AS TipoEdital,
	A.dtHomologacao AS DataHomologacaoResultado,
	A.dtValidade AS DataValidadeConcurso,
    A.cdNroAno AS NroAno,
	A.ID_ARQUIVO AS IdArquivo
FROM CONC_CONCURSO A
	LEFT JOIN MOVIMENTOATOLEGALTABELA B ON B.cdTabela = 11 
                                       AND B.cdTipoMovimentoAto = 22 
                                       AND B.cdChave = CONVERT(VARCHAR, A.ID)
	LEFT JOIN DOCUMENTOLEGAL C ON C.CdTipoDocumentoLegal = B.CdTipoDocumentoLegal
                              AND C.nrDocumentoLegal = B.nrDocumentoLegal
	 			 			  AND C.DtAnoDocumentoLegal = B.DtAnoDocumentoLegal
WHERE A.ID IN ({0})"

        Dim result As List(Of ConcursoProcessoSeletivoJSonRootDto) = supEnumeraSQL(Of ConcursoProcessoSeletivoJSonRootDto)(String.Format(SQL, String.Join(",", eventos.Select(Function(evt) evt.IdConcConcurso))), 512, glbDatabaseEmpresaODBC).ToList()
        ' NumeroEdital is not a column; it is derived from NroAno with the same mask used in
        ' Carregar.
        result.ForEach(Sub(dto As ConcursoProcessoSeletivoJSonRootDto)
                           dto.NumeroEdital = Format6(dto.NroAno, "0000/0000")
                       End Sub)

        Return result
    End Function

    ''' <summary>
    ''' Specialties are selected by TipoEdital - 1 and NroAno. A cargo row without a função gets
    ''' NumeroEspecialidade 1 and the cargo name as its description. CadReserva 1 becomes 'S', and
    ''' anything else, null included, becomes 'N'. Escolaridade goes through the de-para table to
    ''' reach the DORVOLIX code.
    ''' </summary>
    Public Shared Function CarregarEspecialidades(concursoDto As ConcursoProcessoSeletivoJSonRootDto) As List(Of ConcursoProcessoSeletivoJSonEspecialidadeDto)
        Dim SQL As String = String.Format("
SELECT
	COALESCE(C.cdFuncao, 1) AS NumeroEspecialidade,
	A.TpQuadro AS TipoQuadro,
	A.cdCargo AS CodigoCargo,
	B.DtLeiCargo AS DataInicioVigenciaCargo,
	COALESCE(C.dsFuncao, B.nmCargo) AS DescricaoEspecialidade,
	A.dtHomologacao AS DataHomologacao,
	A.nrVagas AS QuantidadeVagasGeral,
	A.nrVagasDeficientes AS QuantidadeVagasDeficiente,
	A.NrVagasCotaRacial AS QuantidadeVagasAfrodescendente,
	D.nrVagasIndios AS QuantidadeVagasIndios,
	D.TipoDistribuicaoVaga AS TipoDistribuicaoVagas,
	D.LocalDistribuicaoVaga AS LocalDistribuicaoVagas,
	CASE WHEN D.CadReserva = 1
		THEN 'S'
		ELSE 'N'
	END AS IndicativoCadastroReserva,
	D.IdadeMaxima,
	D.NotaCorteAprovacao,
	F.cdEscolaridadeTC AS TipoEscolaridade
FROM CONC_CARGO A
	INNER JOIN CARGO B ON B.CdCargo = A.cdCargo
	LEFT JOIN CARGOFUNCAO C ON C.ID = A.ID_CARGOFUNCAO
	LEFT JOIN TCSCCONC_Cargo D ON D.IdCONC_Cargo = A.ID 
    LEFT JOIN DORVOLIX_EscolaridadeDePara E ON E.IdEscolaridadeGP = D.Escolaridade
    LEFT JOIN DORVOLIXEscolaridade F ON F.cdEscolaridadeTC = E.IdEscolaridadeDORVOLIX
WHERE A.cdTipoConcurso = {0}
  AND A.cdNroAno = {1}
  ", concursoDto.TipoEdital - 1, concursoDto.NroAno)
        Dim rs As DAORecordset
        Dim result As New List(Of ConcursoProcessoSeletivoJSonEspecialidadeDto)
        Try
            funConsultaSQLEx(SQL, 512, glbDatabaseEmpresaODBC, rs)
            While Not rs.EOF
                ' Passing concursoDto to the constructor gives each specialty its parent, which
                ' CarregarResultados reads for type and year. Null dates become Nothing.
                Dim especialidadeDto As New ConcursoProcessoSeletivoJSonEspecialidadeDto(concursoDto) With {
                    .NumeroEspecialidade = rs("NumeroEspecialidade").Value,
                    .TipoQuadro = rs("TipoQuadro").Value,
                    .CodigoCargo = rs("CodigoCargo").Value,
                    .DataInicioVigenciaCargo = If(Not IsNull(rs("DataInicioVigenciaCargo").Value), rs("DataInicioVigenciaCargo").Value, Nothing),
                    .DescricaoEspecialidade = rs("DescricaoEspecialidade").Value,
                    .DataHomologacao = If(Not IsNull(rs("DataHomologacao").Value), rs("DataHomologacao").Value, Nothing),
                    .QuantidadeVagasGeral = rs("QuantidadeVagasGeral").Value,
                    .QuantidadeVagasDeficiente = rs("QuantidadeVagasDeficiente").Value,
                    .QuantidadeVagasAfrodescendente = rs("QuantidadeVagasAfrodescendente").Value,
                    .QuantidadeVagasIndios = rs("QuantidadeVagasIndios").Value,
                    .TipoDistribuicaoVagas = rs("TipoDistribuicaoVagas").Value,
                    .LocalDistribuicaoVagas = rs("LocalDistribuicaoVagas").Value.ToString(),
                    .IndicativoCadastroReserva = rs("IndicativoCadastroReserva").Value.ToString(),
                    .IdadeMaxima = rs("IdadeMaxima").Value,
                    .NotaCorteAprovacao = rs("NotaCorteAprovacao").Value,
                    .TipoEscolaridade = rs("TipoEscolaridade").Value
                }

                ' Runs one extra query per specialty while the outer recordset stays open.
                CarregarResultados(especialidadeDto)

                result.Add(especialidadeDto)
                rs.MoveNext()
            End While
        Finally
            rs.FecharRecordSet()
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Approved candidates are filtered by type, year and cargo. The função must match, or, for
    ''' specialty 1, the candidate may have no função, mirroring COALESCE(C.cdFuncao, 1) above.
    ''' TipoReservaVaga checks disability (1) first, then afrodescendant (2), then indigenous (3),
    ''' else 0. A candidate both disabled and afrodescendant therefore gets 1. The reserve order is
    ''' kept only for reserved candidates, and rows come back in general classification order.
    ''' </summary>
    Private Shared Sub CarregarResultados(ByRef especialidade As ConcursoProcessoSeletivoJSonEspecialidadeDto)
        Dim SQL As String = String.Format("
SELECT
	A.nrCPF AS CpfAprovado,
	A.cdInscricao AS NumeroInscricao,
	A.dsNome AS NomeAprovado,
	A.nrClassificacao AS OrdemClassificacaoGeral,
	CASE WHEN A.cdTipoDeficiencia > 0
		THEN 1
		ELSE
			CASE WHEN A.inAfrodescendente = 1 
				THEN 2
				ELSE
					CASE WHEN inIndio = 1
						THEN 3
						ELSE 0
					END
			END
	END AS TipoReservaVaga,
	CASE WHEN (A.cdTipoDeficiencia > 0) or (A.inAfrodescendente = 1) or (inIndio = 1)
		THEN A.NrClassifReservaVaga
		ELSE NULL
	END AS OrdemClassificacaoReserva,
	A.nrNota AS NotaFinalAprovado
FROM CONC_CLASSIFICACAO A
LEFT JOIN CARGOFUNCAO C ON C.ID = A.ID_CARGOFUNCAO
WHERE A.cdTipoConcurso = {0}
  AND A.cdNroAno = {1}
  AND A.cdCargo = {2}
  AND (C.cdFuncao = {3} OR (C.cdFuncao IS NULL AND {4} = 1))
  AND A.inAprovado = 1
ORDER BY A.nrClassificacao", especialidade.ConcursoProcessoSeletivo.TipoEdital - 1, especialidade.ConcursoProcessoSeletivo.NroAno, especialidade.CodigoCargo, especialidade.NumeroEspecialidade, especialidade.NumeroEspecialidade)
        especialidade.ResultadosConcurso = supEnumeraSQL(Of ConcursoProcessoSeletivoJSonResultadoConcursoDto)(SQL, 512, glbDatabaseEmpresaODBC).ToList()
        especialidade.ResultadosConcurso.ForEach(Sub(aprovado As ConcursoProcessoSeletivoJSonResultadoConcursoDto)
                                                     ' Restores leading zeros to 11 digits, so
                                                     ' "1234567890" becomes "01234567890".
                                                     aprovado.CpfAprovado = aprovado.CpfAprovado.PadLeft(11, "0"c)
                                                 End Sub)
    End Sub

    ''' <summary>
    ''' Reads the metadata of the root's file with a fixed natureza code of 8, then fills each
    ''' result's content through CarregarArquivo. Filtering by ID yields at most one row per
    ''' distinct ID.
    ''' </summary>
    Public Shared Function CarregarDocumentos(concursoDto As ConcursoProcessoSeletivoJSonRootDto) As List(Of ConcursoProcessoSeletivoJSonDocumentoDto)
        Dim SQL As String = String.Format("
SELECT
    A.ID AS IdArquivo,
    A.DS_EXTENSAO AS ExtensaoArquivo,
	A.NM_ARQUIVO AS NomeArquivo,
    8 AS CodigoNaturezaArquivo
FROM ARQUIVO A
WHERE A.ID = '{0}'", concursoDto.IdArquivo)
        Dim result As List(Of ConcursoProcessoSeletivoJSonDocumentoDto) = supEnumeraSQL(Of ConcursoProcessoSeletivoJSonDocumentoDto)(SQL, 512, glbDatabaseEmpresaODBC).ToList()
        result.ForEach(Sub(doc As ConcursoProcessoSeletivoJSonDocumentoDto)
                           CarregarArquivo(doc)
                       End Sub)

        Return result
    End Function

    ''' <summary>
    ''' The blob is read as bytes and stored Base64-encoded. With no row, Arquivo is left unchanged.
    ''' </summary>
    Private Shared Sub CarregarArquivo(ByRef documento As ConcursoProcessoSeletivoJSonDocumentoDto)
        Dim SQL As String = String.Format("
SELECT 
    SB_ARQUIVO AS Arquivo
FROM ARQUIVO
WHERE ID = {0}
", documento.IdArquivo)
        Dim rs As DAORecordset
        Try
            funConsultaSQLEx(SQL, 512, glbDatabaseEmpresaODBC, rs)
            If Not rs.EOF Then
                Dim dados() As Byte = LerBytes(rs.Item("Arquivo"))
                documento.Arquivo = Convert.ToBase64String(dados)
            End If
        Finally
            rs.FecharRecordSet()
        End Try
    End Sub

#End Region

End Class
