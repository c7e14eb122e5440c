' Loads data for public-employment ingress events from the payroll database over ODBC. Carregar
' fills a single event, found by its UId, with registration, contract, posting date and a readable
' description. CarregarIngressoEmpregoPublicoDto then turns a batch of events into report DTOs. It
' matches the registration and contract values that Carregar set against a concatenated key in
' SQL, so those values must already be set. After the query, the DTOs get two derived fields: the
' registration number and the legal-act number.
Imports System.Data.Odbc
Imports GP.Comum
Imports GP.DAO
Imports VBLibrary
Imports SULibrary

Public Class IngressoEmpregoPublicoDao
    Inherits EventoEspecializadoDao(Of IngressoEmpregoPublico)

    ''' <summary>
    ''' If no row matches, the event is left unchanged. This happens when the UId is absent or the
    ''' employee's position is marked political.
    ''' </summary>
    Public Overrides Sub Carregar(ByRef evento As IngressoEmpregoPublico)
        Dim consultaSQL As String
        Dim rs As DAORecordset

        ' Because the position table is LEFT JOINed, employees with no position row have a null
        ' flag and are kept; only flagged political positions are excluded.
        consultaSQL = String.Format("
SELECT
    EVTESP.cdMatricula,
    EVTESP.sqContrato,
    FUNC.inSituacaoFuncional,
    FUNC.DtPosseCargo,
    PESS.nmPessoa
FROM DORVOLIX_EVENTOFUNCIONARIO_INGRESSO EVTESP
    INNER JOIN FUNCIONARIO FUNC ON FUNC.cdMatricula = EVTESP.cdMatricula AND FUNC.sqContrato = EVTESP.sqContrato
    INNER JOIN PESSOA PESS ON PESS.cdPessoa = FUNC.cdPessoa
    LEFT JOIN DORVOLIXCargos TCSCC
       ON TCSCC.cdCargo = FUNC.CdCargo
WHERE EventoUId = '{0}'
AND (INCARGOPOLITICO = 0 or INCARGOPOLITICO is null) ", evento.UId)

        Try
            funConsultaSQLEx(consultaSQL, 512, glbDatabaseEmpresaODBC, rs)

            ' Only the first returned row is read.
            If Not rs.EOF Then
                ' Codes 1, 2 and 3 map to active, inactive and pensioner labels; any other code
                ' falls back to "Outros".
                Dim strInSituacaoFunc As String = "Outros"
                Select Case CInt(rs.Item("inSituacaoFuncional").Value)
                    Case 1
                        strInSituacaoFunc = "Ativo"
                    Case 2
                        strInSituacaoFunc = "Inativo"
                    Case 3
                        strInSituacaoFunc = "Pensionista"
                End Select

                evento.cdMatricula = CInt(rs.Item("cdMatricula").Value)
                evento.sqContrato = CInt(rs.Item("sqContrato").Value)
                ' A null posting date yields Nothing instead of letting CDate fail on DBNull.
                evento.DataPosse = If(IsNull(rs.Item("DtPosseCargo").Value), Nothing, CDate(rs.Item("DtPosseCargo").Value))

                ' Produces text like "Name (123-1 Ativo)": registration, contract and status in
                ' parentheses after the name.
                evento.Descricao = String.Format("{0} ({1}-{2} {3})", rs.Item("nmPessoa").Value, evento.cdMatricula, evento.sqContrato, strInSituacaoFunc)
            End If
        Finally
            ' Runs even when reading a field throws, so the recordset is always closed.
            rs.FecharRecordSet()
        End Try
    End Sub

    ''' <summary>
    ''' Builds one query for the whole batch and returns one DTO per matching row. An employee can
    ''' appear more than once when the LEFT JOINs to acts, function movements or contests match
    ''' several rows.
    ''' </summary>
    Public Shared Function CarregarIngressoEmpregoPublicoDto(eventos As List(Of IngressoEmpregoPublico)) As List(Of IngressoEmpregoPublicoJSonRootDto)
        ' The salary comes from the function header (TPREGISTRO 1) when present, otherwise from
        ' the band header (TPREGISTRO 0), both for the company's current payroll date. The
        ' health-report and asset-declaration dates fall back to the admission date. Electoral
        ' clearance defaults to 'S' when no register row exists. Hourly load is daily hours times
        ' 30 times 100, so 6 hours gives 18000. Position types 3 and 4 set the fixed-term flag to
        ' 1. EMPRESA is joined to every company with a positive code to supply DTFOLHA.
        Dim cmdTmp As String = "
SELECT 
     DL.NRDOCUMENTOLEGAL,
     DL.DTANODOCUMENTOLEGAL,
     MA.DTINICIOVALIDADE AS DATAINICIOVIGENCIAATO,
     F.DTFIMCONTRATO AS DATAFIMCONTRATO,
     DL.DTPUBLICACAO AS DATAPUBLICACAOATO,
     DL.DSDOCUMENTOLEGAL AS DESCRICAOFUNDAMENTOLEGAL,
     CONVERT(VARCHAR(7),F.CDMATRICULA) + CONVERT(VARCHAR(2),F.SQCONTRATO) AS NUMEROMATRICULA,
     TCSCC.TPQUADRO AS TIPOQUADRO,
     F.CDCARGO AS CODIGOCARGOEMPREGOFUNCAO,
     MAT.DTINICIOVALIDADE AS DATAINICIOVIGENCIACARGOEMPREGO,
     L.NMLOTACAO AS DESCRICAOLOTACAO,
     COALESCE(P.NRCARTEIRAPROF,' ') AS NUMEROCARTEIRATRABALHO,
     COALESCE(P.NRSERIECARTEIRAPROF, ' ') AS SERIECARTEIRATRABALHO,
     CF.CDNROANO AS NUMEROEDITAL,
     CF.CDINSCRICAO AS NUMEROINSCRICAOAPROVADO,
	 
     CASE WHEN FFHFUNCAO.CDMATRICULA IS NOT NULL THEN 
		FFHFUNCAO.VLSALARIOFAIXA + FFHFUNCAO.VLSALARIOFIXO
	 ELSE
		FFHFAIXA.VLSALARIOFAIXA + FFHFAIXA.VLSALARIOFIXO
	 END AS VALORVENCIMENTO,
	 
     COALESCE(TEXTJ.CDTPTEXTOJURIDICO,' ') TIPOATO,
     MA.DTINICIOVALIDADE AS DATAATO,
     COALESCE(TCSCFUN.DESCRICAOHABILITACAO,' ') AS DESCRICAOHABILITACAO,
     TCSCESC.IDESCOLARIDADETCSC AS ESCOLARIDADE,
	 
     CASE WHEN TCSCCADFUN.DTLAUDOSAUDE IS NOT NULL THEN
		TCSCCADFUN.DTLAUDOSAUDE
	 ELSE
		F.DTADMISSAO
     END  AS DATALAUDOSAUDE,
	 
     CASE WHEN TCSCCADFUN.INAPTIDAO = -1 THEN 
		'S'
	 ELSE 
		'N'
     END AS INDICATIVOAPTIDAO,
	 
     CASE WHEN MF.CDFUNCAO IS NOT NULL THEN 
		'S' 
	 ELSE 
		'N'
     END  INDICATIVOACUMULACAOCARGO,
	 
     CMF.DSCARGO AS NOMECARGOACUMULADO,
	 
     CASE WHEN MF.CDFUNCAO IS NOT NULL THEN 
		'2'
	 ELSE '0' 
	 END CODIGOESFERACARGOACUMULADO,
	 
     CASE WHEN MF.CDFUNCAO IS NOT NULL THEN 
		'2'
     ELSE '0' 
	 END TIPOCARGAHORARIA,
	 
     CASE WHEN MF.CDFUNCAO IS NOT NULL THEN 
		((ES.NRHORASDIA * 30)*100) 
	 ELSE 0 
	 END QUANTIDADECARGAHORARIA_I,
	 
     CASE WHEN TCSCCADFUN.CDMATRICULA IS NOT NULL THEN
		CASE WHEN TCSCCADFUN.INELEITORAL = -1 THEN 
			'S' 
		ELSE 
			'N'
		END
     ELSE 
		'S'
     END AS INDICATIVOQUITACAOELEITORAL,
	 
     CASE WHEN TCSCCADFUN.DTDECLARACAOBENS IS NOT NULL THEN
		TCSCCADFUN.DTDECLARACAOBENS 
	 ELSE
		F.DTADMISSAO
	 END AS DATADECLARACAOBENS,
	 
     CASE WHEN TCSCFUN.PENALIDADEDISCIPLINAR = -1 THEN 
		'S' 
	 ELSE
		'N' 
	 END AS INDICATIVOPENALIDADEDISCIPLINARESEXERCICIOFUNCAOPUBLICA,
	 
     TCSCFUN.NUMERODESCISAOJUDICIAL AS NUMERODECISAOJUDICIAL,
     TCSCFUN.DATADESCISAOJUDICIAL AS DATADECISAOJUDICIAL,
     F.CDMATRICULA,
     F.SQCONTRATO,
	 
     CASE WHEN TCSCCARGO.CDTPCARGOTC IN(3,4) THEN
    	 1 
	 ELSE
    	 0
	 END AS EMPREGOPUBLICOOUPRAZODETERMINADO
 FROM FUNCIONARIO F 
 INNER JOIN PESSOA P                        ON F.CDPESSOA = P.CDPESSOA
 LEFT  JOIN MOVIMENTOATOLEGAL MA            ON MA.CDMATRICULA = F.CDMATRICULA AND MA.SQCONTRATO = F.SQCONTRATO AND MA.CDTIPOMOVIMENTOATO IN (1,16)
 LEFT  JOIN DOCUMENTOLEGAL DL               ON DL.CDTIPODOCUMENTOLEGAL = MA.CDTIPODOCUMENTOLEGAL AND DL.DTANODOCUMENTOLEGAL = MA.DTANODOCUMENTOLEGAL AND DL.NRDOCUMENTOLEGAL = MA.NRDOCUMENTOLEGAL
 LEFT  JOIN TCSCCARGOS TCSCC                ON TCSCC.CDCARGO = F.CDCARGO
 LEFT  JOIN ESCALA E                        ON E.CDESCALA = TCSCC.TPQUADRO
 LEFT  JOIN MOVIMENTOATOLEGALTABELA  MAT    ON MAT.CDTABELA = 1 AND MAT.CDTIPOMOVIMENTOATO = 7 AND MAT.SQMOVIMENTO <= 1 AND MAT.CDCHAVE = F.CDCARGO
 LEFT  JOIN ATOPESSOAL AP                   ON MAT.CDATOPESSOAL = AP.CDATOPESSOAL
 INNER JOIN EMPRESA EMP   				    ON EMP.CDEMPRESA > 0
 LEFT  JOIN LOTACAO L 				        ON F.CDLOCAL = L.CDLOCAL AND L.CDORGANOGRAMA =  EMP.CDORGANOGRAMA
 LEFT  JOIN FICHAFINANCEIRAHEADER FFHFAIXA  ON FFHFAIXA.CDMATRICULA = F.CDMATRICULA AND FFHFAIXA.SQCONTRATO = F.SQCONTRATO AND FFHFAIXA.DTCOMPETENCIA = EMP.DTFOLHA AND FFHFAIXA.TPREGISTRO = 0
 LEFT  JOIN FICHAFINANCEIRAHEADER FFHFUNCAO ON FFHFUNCAO.CDMATRICULA = F.CDMATRICULA AND FFHFUNCAO.SQCONTRATO = F.SQCONTRATO AND FFHFUNCAO.DTCOMPETENCIA = EMP.DTFOLHA AND FFHFUNCAO.TPREGISTRO = 1
 LEFT  JOIN TCSCTXTJURDOCTOLEGAL TEXTJ      ON TEXTJ.CDTIPODOCUMENTOLEGAL = DL.CDTIPODOCUMENTOLEGAL
 LEFT  JOIN EVENTOFUNCIONAL EF              ON EF.CDPESSOA = F.CDPESSOA AND EF.CDEVENTO= EMP.CDEVENTOINSTRUCAO
 LEFT  JOIN DORVOLIX_ESCOLARIDADEDEPARA TCSCESC ON TCSCESC.IDESCOLARIDADEGP = EF.CDOCORRENCIA
 LEFT  JOIN DORVOLIX_FUNCIONARIO TCSCFUN        ON TCSCFUN.CDMATRICULA = F.CDMATRICULA AND TCSCFUN.SQCONTRATO = F.SQCONTRATO
 LEFT  JOIN TCSCCADASTRO TCSCCADFUN         ON TCSCCADFUN.CDMATRICULA = F.CDMATRICULA AND TCSCCADFUN.SQCONTRATO = F.SQCONTRATO
 LEFT  JOIN MOVIMENTOFUNCAO MF              ON MF.CDMATRICULA = F.CDMATRICULA AND MF.SQCONTRATO = F.SQCONTRATO AND DTFIM >= EMP.DTFOLHA
 LEFT  JOIN CARGO CMF                       ON CMF.CDCARGO = MF.CDFUNCAO
 LEFT  JOIN ESCALA ES                       ON ES.CDESCALA = F.CDESCALATRABALHO
 LEFT  JOIN CARGO C                         ON C.CDCARGO = F.CDCARGO
 LEFT  JOIN TCSCTIPOCARGOTC TCSCCARGO       ON TCSCCARGO.CDTPCARGO = C.TPCARGO
 LEFT  JOIN CONC_CONCURSOFUNCIONARIO CF     ON CF.CDMATRICULA = F.CDMATRICULA AND CF.SQCONTRATO = F.SQCONTRATO
 
 WHERE CONVERT(VARCHAR, F.CDMATRICULA) + CONVERT(VARCHAR, F.SQCONTRATO) IN ({0})
"

        ' Each event becomes a quoted key of registration then contract, so 123 and 1 give '1231'.
        ' These keys are comma-joined into the IN list, which is compared against the same
        ' concatenation in SQL.
        Dim resultado = supEnumeraSQL(Of IngressoEmpregoPublicoJSonRootDto)(String.Format(cmdTmp, String.Join(",", eventos.Select(Function(e) String.Format("'{0}{1}'", e.cdMatricula, e.sqContrato)))), 512, glbDatabaseEmpresaODBC).ToList

        resultado.ForEach(Sub(dto)
                              ' Overwrites the SQL NUMEROMATRICULA value with the concatenation of
                              ' the mapped registration and contract fields.
                              dto.NumeroMatricula = String.Format("{0}{1}", dto.CdMatricula, dto.SqContrato)
                              If Not String.IsNullOrWhiteSpace(dto.NrDocumentoLegal) Then
                                  ' The act number is the legal document number and its year, each
                                  ' formatted with the "0000" pattern and joined by a slash.
                                  dto.NumeroAto = String.Format("{0}/{1}", VB6Methods.Format6(dto.NrDocumentoLegal, "0000", 0, 0), VB6Methods.Format6(dto.DtAnoDocumentoLegal, "0000", 0, 0))
                              Else
                                  ' When there is no legal document, the act number is empty
                                  ' rather than a lone "/".
                                  dto.NumeroAto = String.Empty
                              End If
                          End Sub)


        Return resultado
    End Function
End Class
