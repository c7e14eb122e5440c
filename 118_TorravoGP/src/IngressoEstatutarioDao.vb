' Loads statutory-admission events and builds their payload DTOs. Carregar fills the registration,
' contract and description of one event, found by its UId. The shared
' CarregarIngressoEstatutarioDto takes a batch of events that already carry registration and
' contract. It selects one DTO per matching employee and then derives formatted fields on each
' DTO. Both methods read from the company ODBC database, joined through FUNCIONARIO.
Imports Newtonsoft.Json
Imports GP.DAO

Public Class IngressoEstatutarioDao
    Inherits EventoEspecializadoDao(Of IngressoEstatutario)
    Public Sub New()
    End Sub

  Public Overrides Sub Carregar(ByRef evento As IngressoEstatutario)

        If evento.Operacao <> "E" Then 'Se foi processado carrega informações reais
            ' Não é preciso carregar nada no processado
            Dim strSQL0 As String = String.Empty
        End If


        ' Joins the event to its employee and person. Rows where INCARGOPOLITICO is neither 0 nor
        ' null are filtered out, so such an event is left unchanged by Carregar. {0} becomes the
        ' event UId inside quotes.
        Const strSQL As String = "
SELECT 
	EVT.cdMatricula, 
	EVT.sqContrato, 
	p.nmPessoa
FROM DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO EVT
	INNER JOIN funcionario ON funcionario.cdMatricula = EVT.cdMatricula 
					      AND FUNCIONARIO.sqContrato = EVT.sqContrato
	INNER JOIN pessoa p ON p.CdPessoa = funcionario.CdPessoa
    LEFT JOIN DORVOLIXCargos TCSCC ON TCSCC.cdCargo = funcionario.CdCargo
		WHERE EVT.EventoUId = '{0}'
        AND (INCARGOPOLITICO = 0 or INCARGOPOLITICO is null) "

        Dim rs As VBLibrary.DAORecordset

        Try

            ' Doubling single quotes keeps the UId inside the quoted literal.
            Call funConsultaSQLEx(String.Format(strSQL, Replace(Convert.ToString(evento.UId), "'", "''")), 512, glbDatabaseEmpresaODBC, rs)

            If Not rs.EOF Then

                evento.CdMatricula = rs("CdMatricula").Value
                evento.SqContrato = rs("SqContrato").Value
                ' The description reads name, then registration and contract, so registration 123
                ' and contract 1 give "name (123-1)".
                evento.Descricao = String.Format("{0} ({1}-{2})", rs("nmPessoa").Value,
                                                                  evento.CdMatricula,
                                                                  evento.SqContrato)


            End If

        Finally

            ' Always closes the recordset, whether the read succeeded or threw.
            Call rs.FecharRecordSet

        End Try

     End Sub

    Public Shared Function CarregarIngressoEstatutarioDto(eventos As List(Of IngressoEstatutario)) As List(Of IngressoEstatutarioJsonRootDto)

        ' Each event row is joined to every Empresa row with cdEmpresa above zero. That company's
        ' organogram selects the lotacao, and its DtFolha selects the financial header that marks
        ' an accumulated post. When that header exists, indicativoAcumulacaoCargo is 'S',
        ' codigoEsferaCargoAcumulado is 02 and the accumulated post's name is looked up. dataPosse
        ' falls back to dtAdmissao. {0} and {1} filter MovimentoAtoLegal by movement type. {2} is
        ' matched against registration and contract concatenated as text, so 123 and 1 compare as
        ' '1231'.
        Const sqlSelectIngressoEstatutario As String = "
SELECT 
	FUNC.cdMatricula
	,FUNC.sqContrato
	,FUNC.CdCargo codigoCargo
	,case when FFHM.cdCargo is not null 
		then 02 
		else null 
	end codigoEsferaCargoAcumulado	
	,MOVATOLEGAL.DtInicioValidade dataAto
	,FUNCTCE.dataDescisaoJudicial dataDecisaoJudicial
	,DORVOLIXCadastro.dtDeclaracaoBens dataDeclaracaoBens
	,FUNC.dtAdmissao dataEfetivoExercicio
	,MOVATOLEGAL.DtInicioValidade dataInicioVigencia
	,CARGO.DtLeiCargo dataInicioVigenciaCargo
	,DORVOLIXCadastro.dtLaudoSaude dataLaudoSaude
	,COALESCE(FUNC.DtPosseCargo, FUNC.dtAdmissao) AS dataPosse	
	,ESCOLARIDADETCE.IdEscolaridadeDORVOLIX tipoEscolaridade
	,FUNCTCE.descricaoHabilitacao descricaoHabilitacao
	,L.nmLotacao descricaoLotacao
	,case when FFHM.cdCargo is not null 
		then 'S' 
		else 'N'  
	end indicativoAcumulacaoCargo
	,case when DORVOLIXCadastro.inAptidao = 0 
		then 'S' 
		else 'N' 
	end IndicativoAptidao
	,CASE WHEN FUNCTCE.penalidadeDisciplinar = 1 
		then 'S' 
		else 'N' 
	end indicativoPenalidadeDisciplinar
	,case when DORVOLIXCadastro.inEleitoral = 0 
		then 'S' 
		else 'N' 
	end indicativoQuitacaoEleitoral
	,case when FFHM.cdCargo is not null 
		then (select dscargo 
              from cargo c 
              where c.cdcargo = FFHM.cdCargo) 
		else  null 
	end nomeCargoAcumulado
	,DL.NrDocumentoLegal
	,DL.DtAnoDocumentoLegal
	,FUNCTCE.numeroDescisaoJudicial numeroDecisaoJudicial
	,CONCURSOFUNC.cdNroAno cdNroAnoConcurso
	,MOVATOLEGAL.DtInicioValidade dataPublicacao
	,CONCURSOFUNC.cdInscricao numeroInscricaoAprovado
	,CONCAT (
		FUNC.cdMatricula
		,FUNC.sqContrato
	) numeroMatricula
	,(ROUND(ESCALA.nrhorasdia * 30,1)*100) qtdCargaHoraria_I
	,TIPOTEXTOTCE.CdTipoDocumentoLegal tipoAto
	,2 tipoCargaHoraria
	,ESCOLARIDADETCE.IdEscolaridadeDORVOLIX tipoEscolaridade
	,CARGOTCE.tpQuadro tipoQuadro
	,CASE WHEN TC.cdTpCargoTC = 1
		THEN 1
		ELSE 0
	END AS CargoEfetivo
FROM DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO EVT
	INNER JOIN FUNCIONARIO FUNC ON FUNC.cdMatricula = EVT.cdMatricula
                               AND FUNC.SqContrato  = EVT.sqContrato
	INNER JOIN Empresa EMP ON EMP.cdEmpresa > 0
	INNER JOIN lotacao L ON FUNC.cdlocal = l.cdlocal
	                    AND l.cdorganograma = EMP.CdOrganograma
	INNER JOIN CARGO ON CARGO.CdCargo = FUNC.CdCargo
	INNER JOIN PESSOA P ON P.CdPessoa = FUNC.CdPessoa
	INNER JOIN ESCALA ON ESCALA.CdEscala = FUNC.CdEscalaTrabalho	
	LEFT JOIN DORVOLIX_FUNCIONARIO FUNCTCE ON FUNCTCE.cdMatricula = EVT.cdMatricula
								      AND FUNCTCE.sqContrato  = EVT.sqContrato		
	LEFT JOIN MovimentoAtoLegal MOVATOLEGAL ON MOVATOLEGAL.CdMatricula = EVT.cdMatricula
							               AND MOVATOLEGAL.SqContrato = EVT.sqContrato
							               AND MOVATOLEGAL.cdTipoMovimentoAto in({0},{1})
	LEFT JOIN DocumentoLegal DL ON DL.CdTipoDocumentoLegal = MOVATOLEGAL.CdTipoDocumentoLegal
								AND DL.DtAnoDocumentoLegal = MOVATOLEGAL.DtAnoDocumentoLegal
		AND DL.NrDocumentoLegal = MOVATOLEGAL.NrDocumentoLegal
	LEFT JOIN DORVOLIXCargos CARGOTCE ON CARGOTCE.cdCargo = FUNC.CdCargo
	LEFT JOIN DORVOLIXTxtJurDoctoLegal TIPOTEXTOTCE ON TIPOTEXTOTCE.CdTipoDocumentoLegal = MOVATOLEGAL.CdTipoDocumentoLegal	
	LEFT  JOIN EventoFuncional EVENTOFUNC  ON ((EVENTOFUNC.CdPessoa = p.CdPessoa ) 
  									           OR (EVENTOFUNC.CdMatricula = EVT.CdMatricula 
								                  AND EVT . SqContrato  =  func . SqContrato)
								               AND EVENTOFUNC.cdEvento  =  1)
	LEFT JOIN DORVOLIX_EscolaridadeDePara ESCOLARIDADETCE ON ESCOLARIDADETCE.IdEscolaridadeGP = EVENTOFUNC.cdOcorrencia
	LEFT JOIN DORVOLIXCadastro ON DORVOLIXCadastro.cdMatricula = FUNC.cdMatricula
						  AND DORVOLIXCadastro.sqContrato  = FUNC.sqContrato
	LEFT JOIN CONC_ConcursoFuncionario CONCURSOFUNC ON CONCURSOFUNC.cdMatricula = FUNC.cdMatricula	
							                       AND CONCURSOFUNC.sqContrato  = FUNC.SqContrato 
							                       AND CONCURSOFUNC.CdCargo     = FUNC.cdCargo
	LEFT JOIN CONC_Concurso CONCURSO ON CONCURSO.cdTipoConcurso = CONCURSOFUNC.cdTipoConcurso
	                                AND CONCURSO.cdNroAno = CONCURSOFUNC.cdNroAno
	LEFT JOIN FichaFinanceiraHeader FFHM ON FFHM.cdMatricula = FUNC.cdMatricula
					                    AND FFHM.sqContrato = FUNC.SqContrato
					                    AND FFHM.tpRegistro = 1
					                    AND FFHM.dtCompetencia = EMP.DtFolha
	LEFT JOIN DORVOLIXTipoCargoTC TC ON TC.cdTpCargo = CARGO.tpCargo
WHERE CONVERT(VARCHAR, EVT.cdmatricula) + CONVERT(VARCHAR, EVT.sqContrato) IN ({2})"

        ' Fills the movement types with 1 and 16. The IN list is built from quoted
        ' registration+contract strings, e.g. '1231','4562'.
        Dim dtos = supEnumeraSQL(Of IngressoEstatutarioJsonRootDto)(String.Format(
                                         sqlSelectIngressoEstatutario,
                                         1,
                                         16,
                                         String.Join(",", eventos.Select(Function(e) $"'{e.CdMatricula}{e.SqContrato}'"))),
                                         512,
                                         glbDatabaseEmpresaODBC).ToList()

        ' After the query, derives text fields on each DTO that SQL does not format.
        dtos.ToList().ForEach(Sub(dto)
                                  ' The contest number/year value is passed through the 0000/0000
                                  ' mask to give NumeroEdital.
                                  dto.NumeroEdital = VBLibrary.VB6Methods.Format6(dto.cdNroAnoConcurso, "0000/0000", 0, 0)
                                  ' Numero is built only when a legal document number exists. It
                                  ' is the document number and year, each masked with 0000 and
                                  ' joined by a slash. With no document, Numero is an empty
                                  ' string.
                                  If Not String.IsNullOrWhiteSpace(dto.NrDocumentoLegal) Then
                                      dto.Numero = $"{VBLibrary.VB6Methods.Format6(dto.NrDocumentoLegal, "0000", 0, 0)}/{VBLibrary.VB6Methods.Format6(dto.DtAnoDocumentoLegal, "0000", 0, 0)}"
                                  Else
                                      dto.Numero = String.Empty
                                  End If
                                  ' QtdCargaHoraria_I is ROUND(hours per day × 30, 1) × 100. D5
                                  ' pads it to five digits, so 8 hours a day gives 24000 and 0.5
                                  ' hours gives 15 × 100 = 1500, written as "01500".
                                  dto.QtdCargaHoraria = dto.QtdCargaHoraria_I.ToString("D5")
                              End Sub)

        Return dtos

    End Function

End Class
