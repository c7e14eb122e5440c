' Builds per-employee detail recordsets and stores each one in its own numbered slot of
' ArraySnapshot. The data covers CargoFuncao, fixed and variable movements, service-time history,
' legal acts and vacation periods. Each loader runs only when its ArrayHabilitaSnapshot slot is
' set, reads the employee keys from the current row of ArraySnapshot(0), and appends
' MontaFiltroGerador when parGerador is nonzero. It then opens a snapshot through
' supCreateRecordset. A failed open sets glbRelatorioCancelado, and most loaders raise
' glbMaiorOcorrencia to their row count, so it ends up holding the largest count seen.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Torravo.GP.GP.Global
Imports Torravo.GP.GP.Dominio
Imports GP.Dominio
Imports GP.Dominio.Enums
Imports GP.Calculo
Imports GP.Comum
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports GP.Toast.clsMensagem


Partial Public Module modFILTRO


	''' <summary>
	''' Loads slot 30 with the CargoFuncao row that matches the employee's cargo and cdFuncaoCargo,
	''' joined to its CBO group and CBO descriptions. PseCalculo is not read, and unlike the other
	''' loaders this one leaves glbMaiorOcorrencia unchanged.
	''' </summary>
	Sub CarregaSnapshot30(ByVal PseCalculo As Short, ByVal parGerador As Short) 'Cargo



		Dim SQL As String = ""

		' The enable flag gates all the work; when it is false the slot is left exactly as it was.
		If ArrayHabilitaSnapshot(30) Then

			' glbPlataforma picks the SQL text. Platform 2 compares cdCboCargo with cdCboFuncao
			' directly, while the other branch builds the same query and only varies the last
			' condition.
			If modSUSQL.glbPlataforma = 2 Then
				SQL = "SELECT CargoFuncao.*, CboCargo.dsCboCargo, GrupoCboCargo.DsGrupoCboCargo"
				SQL = SQL & " FROM CargoFuncao, Cbocargo, GrupoCboCargo"
				' cargo is concatenated without quotes, so it must hold a numeric value.
				' cdFuncaoCargo is wrapped in double quotes after supDuplicaAspas doubles any
				' embedded quotes.
				SQL = SQL & " WHERE CargoFuncao.cdCargo = " & ArraySnapshot(0).Fields.Item("cargo").Value
				SQL = SQL & " AND CargoFuncao.cdFuncao = """ & supDuplicaAspas(ArraySnapshot(0).Fields.Item("cdFuncaoCargo").Value) & """"
				SQL = SQL & " AND GrupoCboCargo.cdGrupoCboCargo = CargoFuncao.cdGrupoCboFuncao"
				' This opening parenthesis is closed by the cdCboCargo condition added at the end
				' of each branch.
				SQL = SQL & " AND (CboCargo.cdGrupoCboCargo = CargoFuncao.cdGrupoCboFuncao"
				SQL = SQL & " AND Cbocargo.cdCboCargo = CargoFuncao.cdCboFuncao)"
			Else


				SQL = "SELECT CargoFuncao.*, CboCargo.dsCboCargo, GrupoCboCargo.DsGrupoCboCargo"
				SQL = SQL & " FROM CargoFuncao, Cbocargo, GrupoCboCargo"
				SQL = SQL & " WHERE CargoFuncao.cdCargo = " & ArraySnapshot(0).Fields.Item("cargo").Value
				SQL = SQL & " AND CargoFuncao.cdFuncao = """ & supDuplicaAspas(ArraySnapshot(0).Fields.Item("cdFuncaoCargo").Value) & """"
				SQL = SQL & " AND GrupoCboCargo.cdGrupoCboCargo = CargoFuncao.cdGrupoCboFuncao"
				SQL = SQL & " AND (CboCargo.cdGrupoCboCargo = CargoFuncao.cdGrupoCboFuncao"

				' On platform 1, cdCboFuncao is passed through str() before it is compared with
				' cdCboCargo; other platforms compare the columns directly.
				If modSUSQL.glbPlataforma = 1 Then
					SQL = SQL & " AND Cbocargo.cdCboCargo = str(CargoFuncao.cdCboFuncao))"
				Else
					SQL = SQL & " AND Cbocargo.cdCboCargo = CargoFuncao.cdCboFuncao)"
				End If


			End If


			' parGerador is a Short, and under Option Strict Off any nonzero value counts as True.
			' The generator filter is built from the listed table names.
			If parGerador Then
				SQL = SQL & MontaFiltroGerador("CargoFuncao,Cbocargo,GrupoCboCargo")
			End If

			' The sub returns nothing, so setting the report-wide cancel flag is the only sign of
			' a failed open.
			If Not modSUSQL.supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma, ArraySnapshot(30)) Then
				modSUPRINT.glbRelatorioCancelado = True
			End If
		End If
	End Sub

	''' <summary>
	''' Loads slot 31 with every MovimentoFixo row for the employee's cdMatricula and sqContrato,
	''' each with its Verba description and abbreviation.
	''' </summary>
	Sub CarregaSnapshot31(ByVal PseCalculo As Short, ByVal parGerador As Short) 'Movimento Fixo



		Dim SQL As String = ""
		If ArrayHabilitaSnapshot(31) Then
			SQL = "SELECT MovimentoFixo.*, Verba.DsVerba, Verba.dsAbreviada From MovimentoFixo, Verba "
			SQL = SQL & " WHERE MovimentoFixo.cdVerba = Verba.cdVerba"

			' The parentheses group the matricula and contract conditions, so the clause is closed
			' before any generator filter is appended.
			SQL = SQL & " AND (MovimentoFixo.cdMatricula = " & ArraySnapshot(0).Fields.Item("cdMatricula").Value
			SQL = SQL & " AND  MovimentoFixo.sqContrato = " & ArraySnapshot(0).Fields.Item("sqContrato").Value & ")"

			If parGerador Then
				SQL = SQL & MontaFiltroGerador("MovimentoFixo,Verba")
			End If

			If Not modSUSQL.supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma, ArraySnapshot(31)) Then
				modSUPRINT.glbRelatorioCancelado = True
				' Leaving here skips the row count, because the recordset was not opened.
				Exit Sub
			End If
			' glbMaiorOcorrencia only ever grows. If it is 3 and this recordset has 5 rows, it
			' becomes 5; with 2 rows it stays 3. An empty recordset is skipped by the EOF test.
			If Not ArraySnapshot(31).EOF Then
				If glbMaiorOcorrencia < ArraySnapshot(31).RecordCount Then
					glbMaiorOcorrencia = ArraySnapshot(31).RecordCount
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Works the same way as slot 31, but reads MovimentoVariavel rows into slot 32.
	''' </summary>
	Sub CarregaSnapshot32(ByVal PseCalculo As Short, ByVal parGerador As Short) 'Movimento Variavel

		Dim SQL As String = ""

		If ArrayHabilitaSnapshot(32) Then
			SQL = "SELECT MovimentoVariavel.*, Verba.DsVerba, Verba.dsAbreviada From MovimentoVariavel, Verba "
			SQL = SQL & " WHERE MovimentoVariavel.cdVerba = Verba.cdVerba"

			SQL = SQL & " AND (MovimentoVariavel.cdMatricula = " & ArraySnapshot(0).Fields.Item("cdMatricula").Value
			SQL = SQL & " AND  MovimentoVariavel.sqContrato = " & ArraySnapshot(0).Fields.Item("sqContrato").Value & ")"

			If parGerador Then
				SQL = SQL & MontaFiltroGerador("MovimentoFixo,Verba")
			End If

			If Not modSUSQL.supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma, ArraySnapshot(32)) Then
				modSUPRINT.glbRelatorioCancelado = True
				Exit Sub
			End If
			If Not ArraySnapshot(32).EOF Then
				If glbMaiorOcorrencia < ArraySnapshot(32).RecordCount Then
					glbMaiorOcorrencia = ArraySnapshot(32).RecordCount
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Busca o histórico de reversão de licença prêmio.
	''' </summary>
	''' <param name="parGerador">Origem da chamada para o componente.</param>
	Sub CarregaSnapshot51(ByVal parGerador As Short) 'Histórico de Tempo de Serviço Reversão
		Dim SQL As String = ""

		Try
			Dim objHistoricoTSReversao As clsHistoricoTSReversao
			If ArrayHabilitaSnapshot(51) Then
				' The instance only supplies the label texts and inscription-type codes that are
				' written into the query.
				objHistoricoTSReversao = New clsHistoricoTSReversao()

				SQL = " SELECT HISTORICO_TEMPO_SERVICO_REVERSAO.*, TipoEmpresa.DsTipoEmpresa AS NM_EMPRESA, "
				' Each "alias = CASE" expression compares the code column with enum or property
				' values and returns the matching label, quoted by funSQLAjustaString. A code
				' outside the three listed values yields NULL.
				SQL &= "     DSTPMOVIMENTO = "
				SQL &= "     CASE CD_TIPO_MOVIMENTO"
				SQL &= "        WHEN " & TipoMovtoHistoricoTS.ReversaodeLicencaPremio & " THEN " & funSQLAjustaString(objHistoricoTSReversao.dsTpMovtoHistoricoTS(TipoMovtoHistoricoTS.ReversaodeLicencaPremio))
				SQL &= "        WHEN " & TipoMovtoHistoricoTS.AdicionaldeTransfdeEmpresaOrgao & " THEN " & funSQLAjustaString(objHistoricoTSReversao.dsTpMovtoHistoricoTS(TipoMovtoHistoricoTS.AdicionaldeTransfdeEmpresaOrgao))
				SQL &= "        WHEN " & TipoMovtoHistoricoTS.ReducaoPorTransfParaEmpresaOrgao & " THEN " & funSQLAjustaString(objHistoricoTSReversao.dsTpMovtoHistoricoTS(TipoMovtoHistoricoTS.ReducaoPorTransfParaEmpresaOrgao))
				SQL &= "     END, "
				SQL &= "     DS_TP_INSCRICAO = "
				SQL &= "     CASE TP_INSCRICAO"
				SQL &= "        WHEN " & objHistoricoTSReversao.TipoInscricaoTSCNPJ & " THEN " & funSQLAjustaString(objHistoricoTSReversao.dsTipoInscricaoTS(objHistoricoTSReversao.TipoInscricaoTSCNPJ))
				SQL &= "        WHEN " & objHistoricoTSReversao.TipoInscricaoTSCPF & " THEN " & funSQLAjustaString(objHistoricoTSReversao.dsTipoInscricaoTS(objHistoricoTSReversao.TipoInscricaoTSCPF))
				SQL &= "        WHEN " & objHistoricoTSReversao.TipoInscricaoTSCEI & " THEN " & funSQLAjustaString(objHistoricoTSReversao.dsTipoInscricaoTS(objHistoricoTSReversao.TipoInscricaoTSCEI))
				SQL &= "     END, "
				' DATEDIFF with D counts day boundaries, so adding 1 makes both ends inclusive.
				' For example, DT_DE on the 1st and DT_ATE on the 10th gives 9 + 1 = 10 days.
				SQL &= "    ( DATEDIFF( D, DT_DE, DT_ATE ) + 1 ) AS NR_DIAS "
				SQL &= " FROM HISTORICO_TEMPO_SERVICO_REVERSAO  "
				SQL &= " LEFT JOIN TipoEmpresa "
				SQL &= " ON HISTORICO_TEMPO_SERVICO_REVERSAO.CD_TIPO_EMPRESA = TipoEmpresa.CdTipoEmpresa "
				SQL &= " WHERE HISTORICO_TEMPO_SERVICO_REVERSAO.CD_MATRICULA = " & ArraySnapshot(0).Fields("cdMatricula").Value
				SQL &= " AND HISTORICO_TEMPO_SERVICO_REVERSAO.SQ_CONTRATO = " & ArraySnapshot(0).Fields("sqContrato").Value
				' All three keys must match here: matricula, contract and person.
				SQL &= " AND HISTORICO_TEMPO_SERVICO_REVERSAO.CD_PESSOA = " & ArraySnapshot(0).Fields("Pessoa").Value

				If parGerador Then
					SQL &= MontaFiltroGerador("HISTORICO_TEMPO_SERVICO_REVERSAO")
				End If

				' ORDER BY is appended after the generator filter so that the filter stays inside
				' the WHERE clause.
				SQL &= " ORDER BY DT_DE, PKID"

				' A failed open is handled with ElseIf rather than Exit Sub, so execution still
				' reaches the line that sets objHistoricoTSReversao to Nothing.
				If Not modSUSQL.supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma, ArraySnapshot(51)) Then
					modSUPRINT.glbRelatorioCancelado = True
				ElseIf (Not ArraySnapshot(51).EOF) AndAlso (glbMaiorOcorrencia < ArraySnapshot(51).RecordCount) Then
					glbMaiorOcorrencia = ArraySnapshot(51).RecordCount
				End If
			End If

			objHistoricoTSReversao = Nothing
		Catch ex As Exception
			' Any exception, including one raised while reading ArraySnapshot(0) fields, is shown
			' in a critical message box and then swallowed. glbRelatorioCancelado is not set on
			' this path.
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	End Sub

	''' <summary>
	''' Loads slot 33 with service-time history filtered only by cdPessoa, plus any generator
	''' filter, so the rows are not limited to one matricula or contract.
	''' </summary>
	Sub CarregaSnapshot33(ByVal PseCalculo As Short, ByVal parGerador As Short) 'Histórico Tempo de Serviço

		Dim SQL As String = ""
		Try
			If ArrayHabilitaSnapshot(33) Then
				Dim objHistoricoTSReversao = New clsHistoricoTSReversao()

				SQL = " SELECT HistoricoTempoServico.*, TipoEmpresa.CdTipoEmpresa , TipoEmpresa.DsTipoEmpresa, "
				SQL &= "     DSTPMOVIMENTO = "
				SQL &= "     CASE TPMOVIMENTO"
				' The TPMOVIMENTO labels are literal strings, and any value other than 1 or 2
				' gives NULL in DSTPMOVIMENTO.
				SQL &= "        WHEN 1 THEN 'Rescindido na Empresa/Órgão'"
				SQL &= "        WHEN 2 THEN 'Outra Empresa/Órgão'"
				SQL &= "     END "
				SQL &= " FROM HistoricoTempoServico  LEFT OUTER JOIN TipoEmpresa"
				SQL &= " ON HistoricoTempoServico.CdTipoEmpresa = TipoEmpresa.CdTipoEmpresa"
				SQL &= " WHERE HistoricoTempoServico.cdPessoa = " & ArraySnapshot(0).Fields.Item("Pessoa").Value

				If parGerador Then
					SQL &= MontaFiltroGerador("HistoricoTempoServico")
				End If

				SQL &= " order by dtde, nrSequencia"

				If Not modSUSQL.supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma, ArraySnapshot(33)) Then
					modSUPRINT.glbRelatorioCancelado = True
					' Exit Sub inside the Try block leaves the sub normally, and the Catch block
					' is not run.
					Exit Sub
				ElseIf (Not ArraySnapshot(33).EOF) AndAlso (glbMaiorOcorrencia < ArraySnapshot(33).RecordCount) Then
					glbMaiorOcorrencia = ArraySnapshot(33).RecordCount
				End If

			End If

		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	End Sub

	''' <summary>
	''' Loads slot 34 with contract-level service-time history for the person, matricula and
	''' contract. It adds month and year columns derived from nrDias and turns the flag columns into
	''' text.
	''' </summary>
	Sub CarregaSnapshot34(ByVal PseCalculo As Short, ByVal parGerador As Short) 'Histórico Tempo de Serviço Contrato

		' # Alterações
		'   - [05/03/2010] - Foi incluido o campo sqContrato para ao filtrar pelo contrato
		'                      corrente possa retornar as tempos averbados manualmente.

		Dim SQL As String = ""
		Try
			If ArrayHabilitaSnapshot(34) Then
				Dim objHistoricoTSReversao = New clsHistoricoTSReversao()

				SQL = "SELECT" & vbCrLf &
				" DtDe," & vbCrLf &
				" nrSequencia," & vbCrLf &
				" DtAte," & vbCrLf &
				" nrDias                                    AS nrDias," & vbCrLf &
				" CAST(ROUND(nrDias/365.25 * 12, 0) AS INT) AS nrMeses," & vbCrLf &
				" CAST(ROUND(nrDias/365.25, 0) AS INT)      AS nrAnos," & vbCrLf & vbCrLf &
				" CASE inFaixaTempo" & vbCrLf &
				"  WHEN 0  THEN 'NÃO'" & vbCrLf &
				"  WHEN -1 THEN 'SIM'" & vbCrLf &
				" END AS inFaixaTempo," & vbCrLf & vbCrLf &
				" CASE inTempoServico" & vbCrLf &
				"  WHEN 0  THEN 'NÃO'" & vbCrLf &
				"  WHEN -1 THEN 'SIM'" & vbCrLf &
				" END AS inTempoServico," & vbCrLf & vbCrLf &
				" CASE inRemocao" & vbCrLf &
				"  WHEN 0  THEN 'NÃO'" & vbCrLf &
				"  WHEN -1 THEN 'SIM'" & vbCrLf &
				" END AS inRemocao," & vbCrLf & vbCrLf &
				" CASE TPMOVIMENTO" & vbCrLf &
				"  WHEN 1 THEN 'Rescindido na Empresa/Órgão'" & vbCrLf &
				"  WHEN 2 THEN 'Outra Empresa/Órgão'" & vbCrLf &
				" END AS DSTPMOVIMENTO," & vbCrLf & vbCrLf &
				" CASE inSituacao" & vbCrLf &
				"  WHEN 0  THEN 'NÃO'" & vbCrLf &
				"  WHEN -1 THEN 'SIM'" & vbCrLf &
				" END AS inSituacao," & vbCrLf & vbCrLf &
				" CASE inCalculoAtuarial " & vbCrLf &
				"  WHEN 0 THEN 'NÃO'" & vbCrLf &
				"  WHEN 1 THEN 'SIM'" & vbCrLf &
				" END AS inCalculoAtuarial" & vbCrLf & vbCrLf &
				"FROM HistoricoTempoServicoContr" & vbCrLf

				' Each condition ends with vbCrLf so the query text stays on separate lines. The
				' parenthesis opened before cdMatricula is closed after sqContrato.
				SQL &= "WHERE HistoricoTempoServicoContr.cdPessoa = " & ArraySnapshot(0).Fields.Item("Pessoa").Value & vbCrLf

				SQL &= "AND (HistoricoTempoServicoContr.cdMatricula = " & ArraySnapshot(0).Fields.Item("cdMatricula").Value & vbCrLf

				SQL &= "AND  HistoricoTempoServicoContr.sqContrato = " & ArraySnapshot(0).Fields.Item("sqContrato").Value & ")" & vbCrLf

				If parGerador Then
					SQL &= MontaFiltroGerador("HISTORICOTEMPOSERVICOCONTR")
				End If

				SQL &= "ORDER BY DtDe, nrSequencia"

				If Not modSUSQL.supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma, ArraySnapshot(34)) Then
					modSUPRINT.glbRelatorioCancelado = True
					Exit Sub
				ElseIf (Not ArraySnapshot(34).EOF) AndAlso (glbMaiorOcorrencia < ArraySnapshot(34).RecordCount) Then
					glbMaiorOcorrencia = ArraySnapshot(34).RecordCount
				End If
			End If

		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	End Sub

	''' <summary>
	''' Loads slot 35 with legal-act movements for the matricula and contract, joined to the
	''' document, efetividade, act, publication-type and movement-type descriptions.
	''' </summary>
	Sub CarregaSnapshot35(ByVal PseCalculo As Short, ByVal parGerador As Short) 'Ato Legal
		Dim SQL As String = ""

		If ArrayHabilitaSnapshot(35) Then

			SQL = "SELECT MovimentoAtoLegal.* ,"
			SQL = SQL & " MovimentoAtoLegal.cdAtoPessoal,"
			SQL = SQL & " DocumentoLegal.dtPublicacao,"
			SQL = SQL & " DocumentoLegal.cdTipoPublicacao,"
			SQL = SQL & " DocumentoLegal.dtAnoOficial,"
			SQL = SQL & " DocumentoLegal.nrOficial,"
			SQL = SQL & " TipoEfetividade.dsTipoEfetividade,"
			SQL = SQL & " TipoEfetividade.sgTipoEfetividade,"
			SQL = SQL & " TipoEfetividade.inTempoServico,"
			SQL = SQL & " AtoPessoal.dsAtoPessoal,"
			SQL = SQL & " AtoPessoal.cdTipoMovimentoAto,"
			SQL = SQL & " TipoPublicacao.dsTipoPublicacao,"
			SQL = SQL & " AtoTipoMovimento.dsTipoMovimentoAto"
			' The joins are nested in parentheses, one level per LEFT JOIN, which is the form
			' Jet/Access SQL needs for several joins; other engines accept it as well.
			SQL = SQL & " From ((((MovimentoAtoLegal"
			SQL = SQL & " LEFT JOIN DocumentoLegal"
			SQL = SQL & " on MovimentoAtoLegal.cdTipoDocumentoLegal = DocumentoLegal.cdTipoDocumentoLegal"
			SQL = SQL & " and MovimentoAtoLegal.dtAnoDocumentoLegal = DocumentoLegal.dtAnoDocumentoLegal"
			SQL = SQL & " and MovimentoAtoLegal.nrDocumentoLegal = DocumentoLegal.nrDocumentoLegal"
			SQL = SQL & " ) LEFT JOIN TipoEfetividade"
			SQL = SQL & " on MovimentoAtoLegal.cdTipoEfetividade = TipoEfetividade.cdTipoEfetividade"
			SQL = SQL & " ) LEFT JOIN AtoPessoal"
			SQL = SQL & " on MovimentoAtoLegal.cdAtoPessoal = AtoPessoal.cdAtoPessoal"
			' TipoPublicacao is reached through DocumentoLegal, and AtoTipoMovimento through
			' AtoPessoal. When an earlier left join finds no row, these descriptions come back
			' NULL, but the MovimentoAtoLegal row is still returned.
			SQL = SQL & " ) LEFT JOIN TipoPublicacao on DocumentoLegal.CdTipoPublicacao = TipoPublicacao.CdTipoPublicacao"
			SQL = SQL & " ) LEFT JOIN AtoTipoMovimento on AtoPessoal.cdTipoMovimentoAto = AtoTipoMovimento.cdTipoMovimentoAto"

			SQL = SQL & " WHERE (MovimentoAtoLegal.cdMatricula = " & ArraySnapshot(0).Fields.Item("cdMatricula").Value
			SQL = SQL & " AND  MovimentoAtoLegal.sqContrato = " & ArraySnapshot(0).Fields.Item("sqContrato").Value & ")"

			If parGerador Then
				SQL = SQL & MontaFiltroGerador("ATOLEGAL,FUNCIONARIODOCUMENTOLEGAL,DOCUMENTOLEGAL,ATOPESSOAL,TIPOATO,TIPOPUBLICACAO,TIPODOCUMENTOLEGAL,FUNDAMENTACAOLEGAL,MovimentoAtoLegal,TipoEfetividade,AtoTipoMovimento")
			End If

			' Rows come back ordered by document year, then by document number.
			SQL = SQL & " Order By MovimentoAtoLegal.dtAnoDocumentoLegal, MovimentoAtoLegal.nrDocumentoLegal"

			If Not modSUSQL.supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma, ArraySnapshot(35)) Then
				modSUPRINT.glbRelatorioCancelado = True
				Exit Sub
			End If
			If Not ArraySnapshot(35).EOF Then
				If glbMaiorOcorrencia < ArraySnapshot(35).RecordCount Then
					glbMaiorOcorrencia = ArraySnapshot(35).RecordCount
				End If
			End If
		End If
	End Sub


	''' <summary>
	''' Loads slot 36 with the employee's acquisition periods, each left-joined to its concession
	''' periods.
	''' </summary>
	Sub CarregaSnapshot36(ByVal PseCalculo As Short, ByVal parGerador As Short) 'Férias
		Dim SQL As String = ""

		If ArrayHabilitaSnapshot(36) Then

			' Both tables have DtInicioPeriodo and NrPeriodo columns, and PeriodoConcessao's
			' copies are NULL when a period has no concession. The A-suffixed aliases keep the
			' acquisition values available under their own names.
			SQL = "SELECT PeriodoAquisicao.DtInicioPeriodo as DtInicioPeriodoA,"
			SQL = SQL & " PeriodoAquisicao.NrPeriodo as NrPeriodoA,"
			SQL = SQL & " PeriodoAquisicao.*, PeriodoConcessao.* "
			SQL = SQL & " FROM PeriodoAquisicao LEFT JOIN PeriodoConcessao "
			SQL = SQL & " ON PeriodoAquisicao.DtInicioPeriodo = PeriodoConcessao.DtInicioPeriodo "
			SQL = SQL & " AND PeriodoAquisicao.NrPeriodo = PeriodoConcessao.NrPeriodo "
			' The join matches on start date, period number, matricula and contract together. An
			' acquisition period with several concession rows appears once per concession, and
			' each of those rows adds to RecordCount.
			SQL = SQL & " AND (PeriodoAquisicao.cdMatricula = PeriodoConcessao.cdMatricula"
			SQL = SQL & " AND PeriodoAquisicao.sqContrato = PeriodoConcessao.sqContrato)"


			SQL = SQL & " Where (PeriodoAquisicao.cdMatricula = " & ArraySnapshot(0).Fields.Item("cdMatricula").Value
			SQL = SQL & " AND PeriodoAquisicao.sqContrato = " & ArraySnapshot(0).Fields.Item("sqContrato").Value & ")"

			If parGerador Then
				SQL = SQL & MontaFiltroGerador("FERIAS,PERIODOAQUISICAO,PERIODOCONCESSAO")
			End If

			SQL = SQL & " Order By PeriodoAquisicao.DtInicioPeriodo, PeriodoAquisicao.NrPeriodo"

			If Not modSUSQL.supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma, ArraySnapshot(36)) Then
				modSUPRINT.glbRelatorioCancelado = True
				Exit Sub
			End If
			If Not ArraySnapshot(36).EOF Then
				If glbMaiorOcorrencia < ArraySnapshot(36).RecordCount Then
					glbMaiorOcorrencia = ArraySnapshot(36).RecordCount
				End If
			End If
		End If
	End Sub

End Module
