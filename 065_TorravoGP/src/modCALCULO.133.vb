' Reads previously recorded charges (BaseEncargos rows) for the current employee and one source
' pay code, and reduces them to a single amount that is either a sum or a maximum. Month windows
' are first derived from the reference and payment dates. One of several date and calculation-type
' filters is then picked according to the requested type, the running type in GlcTipoCalculo and
' the installation's IR regime. Rows come either from a fresh query or from a filter over
' snpBaseEncargos, and both paths walk them through glbSnapShot. It relies on shared state such as
' sncFuncionario, snpInstalacaoGeral and the Glc settings, and it writes Y, LoccdMatricula and
' locSqcontrato.
Imports GP.Comum
Imports GP.Comum.Criteria
Imports GP.Comum.Factories
Imports GP.Comum.Interfaces
Imports GP.Comum.Models
Imports VBExtensoes
Imports GARMETIX.GP.SULib.Data
Imports GP.Global
Imports SULibrary
Imports SULibrary.UtilV6
Imports GP.ModVerbas
Imports GARMETIX.GP.Utils
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.DAOEnums

Partial Module modCALCULO

	''' <summary>
	''' Rows are grouped by runs of equal tpCalculo. Within a group, vlEncargo values are summed
	''' when PSomaEncargos is nonzero and the largest is kept otherwise, and each finished group is
	''' folded into the total the same way. Example in sum mode: type 1 rows of 100 and 50, then a
	''' type 3 row of 30, give 150 and then 180. In max mode the same rows give 100. Returns 0 when
	''' no row passes or the query recordset can't be created.
	''' </summary>
	Public Function BuscaEncargosAnterior(PTipoCalculo As Short, PDataRef As String, PDataPgto As String, PVerbaOrigem As Short, PSomaEncargos As Short, PVerba As Short, Optional PMatriculaAnterior As Boolean = False, Optional PLeituraTabela As Boolean = False, Optional P13Anual_EhUltimaMatricula As Boolean = True) As Double
		Dim EhTipoSemPagto As Boolean
		Dim locTpCalc As Short
		Dim locTmp As Double
		Dim locEncTmp As Double
		Dim locDataRef As String
		Dim locDataPgto As String

		locTpCalc = 0
		locTmp = 0
		locEncTmp = 0

		' Normalizes the reference to the first day of its month. Every window below runs from
		' that day to DateAdd of one month minus one day, so it covers exactly that calendar
		' month, whether 28 or 31 days long.
		locDataRef = "01" & "/" & Format6(PDataRef, "mm/yyyy", 0, 0)
		Dim locDataRefAjustada As String = ""	'data encontrada

		locDataPgto = ""

		BuscaEncargosAnterior = 0

		' Module-level contract markers are cleared here and overwritten by the first row read.
		' After return they hold the contract of the last group started.
		LoccdMatricula = 0
		locSqcontrato = 0

		' The adjusted month is a second competence window OR-ed into some filters, and it falls
		' back to the calculation date when the reference month is later than the calculation
		' month. Comparing yyyy/mm text works because zero-padded year-month strings sort in date
		' order.
		If PTipoCalculo = 3 And GlcTipoCalculo = 1 Then
			locDataRefAjustada = locDataRef
		ElseIf Format6(PDataRef, "yyyy/mm", 0, 0) > Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
			locDataRefAjustada = glcDataCalculo
		Else
			locDataRefAjustada = locDataRef
		End If
		' Y acts as a boolean flag, -1 for true and 0 for false. For these source codes it
		' switches the filter below from competence-plus-payment-month matching to the looser
		' variants.
		Y = 0
		Select Case PVerbaOrigem
			Case 1114, 1115, 1116, 1165, 1184, 1188, 3120, 3121, 3122
				Y = -1
				EhTipoSemPagto = True
		End Select
		locDataPgto = "01" & "/" & Format6(PDataPgto, "mm/yyyy", 0, 0)
		' When the employee has a termination, in this contract or another one, during a type 1 or
		' type 9 run, a payment month later than the calculation month is pulled back to the
		' calculation date. This keeps the payment window from reaching past the run.
		If (IsDate6(glcDtRescisao) Or sncFuncionario("TemRescisaoOutras").Value = 1) And (GlcTipoCalculo = 1 Or GlcTipoCalculo = 9) And (Format6(locDataPgto, "yyyy/mm", 0, 0) > Format6(glcDataCalculo, "yyyy/mm", 0, 0)) Then
			locDataPgto = glcDataCalculo
		End If

		If (PVerbaOrigem = 1127 Or PVerbaOrigem = 1199) And (PVerba = 1187) Then
			Y = -1
		End If

		If PTipoCalculo = 10 And (GlcTipoCalculo = 9 Or
                                  GlcTipoCalculo = 10 Or
                                  ((PVerba = 1411) And GlcTipoCalculo = 1 And PTipoCalculo = 10)) And (PVerbaOrigem = 1127 Or PVerbaOrigem = 1110 Or PVerbaOrigem = 1178) Then
			Y = -1
		End If

		' Under regime C, the adjusted competence month moves one month back, taken either from
		' the complementary termination date or from the reference. The OR-ed competence window
		' then also catches the previous month.
		If Y And snpInstalacaoGeral("tpRegimeIR").Value = "C" Then
			If GlcOpcaoCalculo = 5 And locTpCalculoComplementar = 1 Then
				locDataRefAjustada = Format6(DateAdd6("m", -1, locDataRescisaoCompl), "dd/mm/yyyy", 0, 0)
			ElseIf GlcTipoCalculo = 10 Then
				locDataRefAjustada = Format6(DateAdd6("m", -1, locDataRef), "dd/mm/yyyy", 0, 0)
			ElseIf (GlcTipoCalculo <= 8) Then
				If (GlcTipoCalculo = 1 Or GlcTipoCalculo = 8) Then
					If (PTipoCalculo = 9 And Not ((Format6(locDataPgto, "yyyy/mm", 0, 0) > Format6(glcDataCalculo, "yyyy/mm", 0, 0)) And EhTipoSemPagto)) Then
						locDataRefAjustada = Format6(DateAdd6("m", -1, locDataRef), "dd/mm/yyyy", 0, 0)
					End If
				End If
			End If
		End If

		' With table reading or GPS apportionment recalculation, a full SELECT is built. Otherwise
		' only the WHERE text is built, to be used as a Filter on snpBaseEncargos, which is why
		' the leading part differs. Date literals use the #mm/dd/yyyy# form.
		If PLeituraTabela Or LocInRecalculoRateioGPS Then
			glbSQL = "Select * From BaseEncargos with (nolock) "
			glbSQL = glbSQL & " Where (cdPessoa =" & sncFuncionario("cdPessoa").Value & ")"
		Else
			glbSQL = " "
			glbSQL = glbSQL & "  (cdPessoa =" & sncFuncionario("cdPessoa").Value & ")"
		End If

		glbSQL = glbSQL & "   and (cdVerba =" & PVerbaOrigem & ")"

		If Y Then
			' For running types 3 to 7, a row must match both the competence month and the payment
			' month. The exception is source 3121 in a type 3 run, which is matched on the payment
			' month only.
			If (GlcTipoCalculo > 2 And GlcTipoCalculo < 8) Then  ' Ferias Ou 13 Ou PLR
				If (PVerbaOrigem = 3121 And GlcTipoCalculo = 3) Then
					glbSQL = glbSQL & "    and ((dtEncargo Between #" & Format6(locDataPgto, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataPgto)), "mm/dd/yyyy", 0, 0) & "#))"
				Else
					glbSQL = glbSQL & "   and ((dtCompetencia Between #" & Format6(locDataRef, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataRef)), "mm/dd/yyyy", 0, 0) & "#)"
					glbSQL = glbSQL & "    and (dtEncargo Between #" & Format6(locDataPgto, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataPgto)), "mm/dd/yyyy", 0, 0) & "#))"
				End If
			Else
				' A type 8 run requires the charge date in the reference month and the competence
				' in either the reference or the adjusted month.
				If GlcTipoCalculo = 8 Then
					glbSQL = glbSQL & "   and ((dtEncargo Between #" & Format6(locDataRef, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataRef)), "mm/dd/yyyy", 0, 0) & "#)"
					glbSQL = glbSQL & "   and ((dtCompetencia Between #" & Format6(locDataRef, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataRef)), "mm/dd/yyyy", 0, 0) & "#)"
					glbSQL = glbSQL & "     or (dtCompetencia Between #" & Format6(locDataRefAjustada, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataRefAjustada)), "mm/dd/yyyy", 0, 0) & "#)))"
				Else
					' Here only a charge date in the reference month counts, restricted to rows of
					' the requested calculation type.
					If (PTipoCalculo = 2 Or PTipoCalculo = 10) And (GlcTipoCalculo = 9 Or GlcTipoCalculo = 1) Then
						glbSQL = glbSQL & "   and ((dtEncargo Between #" & Format6(locDataRef, "mm/dd/yyyy", 0, 0) & "#"
						glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataRef)), "mm/dd/yyyy", 0, 0) & "#)"
						glbSQL = glbSQL & "     and tpCalculo = " & PTipoCalculo & ")"
					Else
						' Competence in the reference or adjusted month is combined with
						' charge-date windows that vary by type and regime. The parentheses opened
						' here are balanced by the line that follows this inner If.
						glbSQL = glbSQL & "   and (((dtCompetencia Between #" & Format6(locDataRef, "mm/dd/yyyy", 0, 0) & "#"
						glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataRef)), "mm/dd/yyyy", 0, 0) & "#)"
						glbSQL = glbSQL & "     or (dtCompetencia Between #" & Format6(locDataRefAjustada, "mm/dd/yyyy", 0, 0) & "#"
						glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataRefAjustada)), "mm/dd/yyyy", 0, 0) & "#)"
						If (PTipoCalculo = 10) And (snpInstalacaoGeral("tpRegimeIR").Value = "C") Then
							glbSQL = glbSQL & "    AND (dtEncargo Between #" & Format6(locDataPgto, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataPgto)), "mm/dd/yyyy", 0, 0) & "#) )"
							glbSQL = glbSQL & "    OR ( (dtEncargo Between #" & Format6(locDataPgto, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataPgto)), "mm/dd/yyyy", 0, 0) & "#) )"
						ElseIf (PTipoCalculo = 10) And (snpInstalacaoGeral("tpRegimeIR").Value <> "C") Then
							glbSQL = glbSQL & "   OR ((dtEncargo Between #" & Format6(locDataRef, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataRef)), "mm/dd/yyyy", 0, 0) & "#)"
							glbSQL = glbSQL & "     or (dtEncargo Between #" & Format6(locDataPgto, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataPgto)), "mm/dd/yyyy", 0, 0) & "#)))"
						Else
							glbSQL = glbSQL & "   AND ((dtEncargo Between #" & Format6(locDataRef, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataRef)), "mm/dd/yyyy", 0, 0) & "#)"
							glbSQL = glbSQL & "     or (dtEncargo Between #" & Format6(locDataPgto, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataPgto)), "mm/dd/yyyy", 0, 0) & "#)))"
						End If
						glbSQL = glbSQL & "  ) "
					End If
				End If
			End If
		Else
			' Without the flag, a row needs its competence in the reference month and its charge
			' date in the payment month.
			glbSQL = glbSQL & "   and ((dtCompetencia Between #" & Format6(locDataRef, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataRef)), "mm/dd/yyyy", 0, 0) & "#)"
			glbSQL = glbSQL & "    AND (dtEncargo Between #" & Format6(locDataPgto, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & "     and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDataPgto)), "mm/dd/yyyy", 0, 0) & "#)"
			If (PTipoCalculo = 2 Or PTipoCalculo = 10) And GlcTipoCalculo = 9 Then
				glbSQL = glbSQL & "     and tpCalculo = " & PTipoCalculo
			ElseIf GlcTipoCalculo = 3 And PVerba = 1411 Then
				glbSQL = glbSQL & "  and tpCalculo = " & PTipoCalculo
			End If
			glbSQL = glbSQL & ")"
		End If
		'IR Mensal souma Todos Contratos
		If PMatriculaAnterior And (GlcTipoCalculo = 1) Then
			' For earlier registrations in a type 1 run, rows are limited to types below 9, so the
			' monthly charges of all contracts are summed for IR.
			glbSQL = glbSQL & " and (tpCalculo =" & GlcTipoCalculo
			glbSQL = glbSQL & " or tpCalculo < 9)"
		End If
		' The loop depends on row order: grouping works on runs of equal tpCalculo, and the
		' contract checks compare each row against the contract of the current group.
		If PMatriculaAnterior And Not LocInRecalculoRateioGPS Then glbSQL = glbSQL & " order by dtRescisao Desc, TemFerias Desc, cdMatricula, sqContrato"
		If PLeituraTabela Or LocInRecalculoRateioGPS Then
			glbSQL = glbSQL & " order by cdMatricula, sqContrato, tpCalculo, vlEncargo"
			' If the recordset can't be created, the function exits with its initial 0. Otherwise
			' control jumps past the filter path and reads glbSnapShot the same way that path
			' does.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.traRecompute, glbPlataforma) Then
				Exit Function
			Else
				GoTo TextoComum
			End If
		Else
			snpBaseEncargos.Filter = glbSQL
			glbSnapShot = snpBaseEncargos.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
		End If
TextoComum:
		' The first row seeds the current group, so it doesn't count as a type change.
		If Not glbSnapShot.EOF Then
			locTpCalc = glbSnapShot("tpCalculo").Value
			LoccdMatricula = glbSnapShot("cdMatricula").Value
			locSqcontrato = glbSnapShot("Sqcontrato").Value
			locEncTmp = 0
		End If
		' Set to -1 once a type 1 row is seen in the current contract, after which later rows of
		' higher types from that same contract are skipped.
		Dim locAchouCalculoSobreFerias As Short = 0
		Do While Not glbSnapShot.EOF
			'Se a Instalacao For Calculo do IR de Folha e o Tipo de Calculo atual, for Rescisão por exemplo .NÃO trouxe o calculo de rescisão junto ao IR de mes
			If Not ((snpInstalacaoGeral("tpRegimeIR").Value = "C") And (GlcTipoCalculo = 1)) Then
				If Not ((sncFuncionario("TemRescisaoOutras").Value = 1) And (locinNaoTransitaRescFolha) And (GlcTipoCalculo = 1) And (PTipoCalculo = 1)) Then
					If Not (((PTipoCalculo = 10 And GlcOpcaoCalculo = 3) And (glbSnapShot("tpCalculo").Value = TipoCalculo.Rescisao)) And (sncFuncionario("TemMultiContrato").Value > 0) And sncFuncionario("TemRescisaoOutras").Value > 0) Then
						' Rows whose type falls on the other side of 8 from the running or called
						' calculation type are skipped, so the two families of types are not
						' mixed.
						If Not (PTipoCalculo = 10 And (GlcTipoCalculo = 1)) Then
							' Ou Calculo Chamado Limitado ao tipo ferias
							If (GlcTipoCalculo < 8 And glbSnapShot("tpCalculo").Value > 8) OrElse
								 (GlcTipoCalculo > 8 And glbSnapShot("tpCalculo").Value < 8) OrElse
								 (GlcTipoCalculoChamado > 8 And glbSnapShot("tpCalculo").Value < 8) Then
								GoTo Laco
							Else
								'Para o 13 Salario sem ferias, nao somo os descontos da provisao
								If (GlcTipoCalculo = 10) And (glbSnapShot("tpCalculo").Value = 9) Then
									' For a type 10 run reading type 9 rows, regime M skips them.
									' Regime C keeps them for INSS types C or T when the verba is
									' in the first list or outside the second list, and skips them
									' otherwise.
									If Not ((snpInstalacaoGeral("tpRegimeIR").Value = "M") And (PTipoCalculo = 10) And (GlcOpcaoCalculo = 2) And (glbSnapShot("tpCalculo").Value = TipoCalculo.FolhaMensal)) Then
										'Se for 13 Salario Integral pro labore nao pode deduzir os adiantamentos, conforme IN RFB 900 de 2008
										If (snpInstalacaoGeral("tpRegimeIR").Value = "M") Then
											GoTo Laco
										ElseIf (snpInstalacaoGeral("tpRegimeIR").Value = "C") Then
											If (sncFuncionario("TpInss").Value = "C" Or sncFuncionario("TpInss").Value = "T") Then
												If (PVerba = 1114 Or PVerba = 3120 Or PVerba = 3121 Or
													PVerba = 1115 Or PVerba = 3122 Or
													PVerba = 1116 Or PVerba = 1182 Or PVerba = 1187 Or PVerba = 1188) OrElse
													Not (
													  PVerba = 1343 Or PVerba = 1260 Or
													  PVerba = 1370 Or PVerba = 1367 Or PVerba = 1344) Then
													GoTo TextoComum1
												Else
													GoTo Laco
												End If
											ElseIf sncFuncionario("TpInss").Value = "E" Then
											End If
										End If
									End If
								End If
							End If
						End If
					End If
				End If
			End If
TextoComum1:
			' Rows that fail this test are not counted at all, because this If spans everything up
			' to Laco.
			If Not (
				 (GlcOpcaoCalculo = 5) AndAlso ((GlcTipoCalculo = 10) And
				 (glbSnapShot("tpCalculo").Value <> GlcTipoCalculo))
				) OrElse
				(
					(locTpCalculoComplementar = 1) AndAlso Not ((Format6(glbSnapShot("DtCompetencia").Value, "yyyy/mm", 0, 0) = Format6(locDataRef, "yyyy/mm", 0, 0)) And
					(glbSnapShot("tpCalculo").Value = 9))
				) Then
				' When the requested type is 3 to 7, only type 1 rows and rows of that same type
				' are kept.
				If (PTipoCalculo > 2 And PTipoCalculo < 8) Then ' Ferias Ou 13 Ou PLR Ou PA
					If Not ((glbSnapShot("tpCalculo").Value = 1) Or (glbSnapShot("tpCalculo").Value = PTipoCalculo)) Then
						GoTo Laco
					End If
				ElseIf (GlcTipoCalculo > 2 And GlcTipoCalculo < 8) Then ' no 13, as ferias tem que ser subtraidos junto
					If Not ((glbSnapShot("tpCalculo").Value = 1) Or
								 (glbSnapShot("tpCalculo").Value = GlcTipoCalculo)) Then
						GoTo Laco
					End If
				ElseIf _
					 (glbSnapShot("tpCalculo").Value > 2 And glbSnapShot("tpCalculo").Value < 8) AndAlso
					 Not (
						(GlcTipoCalculo = 1) And (glbSnapShot("tpCalculo").Value = 3) And (PVerbaOrigem = 1215) And (PVerba = 1311) And (Format6(locDataPgto, "YYYYMM", 0, 0) < Format6(locDataRef, "YYYYMM", 0, 0))
					 ) Then
					' Rows of types 3 to 7 in other runs are skipped. The exceptions are the type
					' 3 case listed above and verbas 1194 or 1029 when the termination is paid
					' with payroll for a single contract.
					If Not ((GlcTipoCalculo = 1) And (locRescInPagtoJuntoFolha = "S") And
						 (PVerba = 1194 Or PVerba = 1029) And (LocInMultiContrato = 0)) Then
						GoTo Laco
					End If
				End If

				'Se for contrato anterior e travou em um contrato da folha anterior, continua na proxima
				If (LoccdMatricula = glbSnapShot("cdMatricula").Value) And (locSqcontrato = glbSnapShot("Sqcontrato").Value) Then
					' For the same contract as the current group, higher types are skipped after a
					' type 1 row. A new contract resets the marker, and zeroing locTpCalc makes
					' the type check below start a new group.
					If (locAchouCalculoSobreFerias And glbSnapShot("tpCalculo").Value > 1) Then
						GoTo Laco
					End If
				Else
					locAchouCalculoSobreFerias = 0
					locTpCalc = 0
				End If

				If (glbSnapShot("tpCalculo").Value = 1) And (locAchouCalculoSobreFerias = 0) Then locAchouCalculoSobreFerias = -1
				' Without the flag, rows with a competence before the reference month are ignored.
				If (Y = 0) AndAlso (Format6(glbSnapShot("DtCompetencia").Value, "yyyy/mm", 0, 0) < Format6(locDataRef, "yyyy/mm", 0, 0)) Then GoTo Laco

				' These checks apply only when neither the requested type nor the running type is
				' in the 3 to 7 range.
				If Not ((PTipoCalculo > 2 And PTipoCalculo < 8) Or (GlcTipoCalculo > 2 And GlcTipoCalculo < 8)) Then
					If GlcTipoCalculo = 8 Then
						If (glbSnapShot("tpCalculo").Value > 8) AndAlso (Format6(glbSnapShot("DtCompetencia").Value, "yyyy/mm", 0, 0) >= Format6(locDataRef, "yyyy/mm", 0, 0)) Then GoTo Laco
					Else
						If (GlcTipoCalculo = 10 Or GlcTipoCalculo = 2) And (snpInstalacaoGeral("tpRegimeIR").Value <> "C") Then
							' Only rows from another contract are counted here, or every row in a
							' type 10 option 3 run under regime M in sum mode. GoToEnc1 bypasses
							' the remaining checks, and all other rows are skipped.
							If ((GlcTipoCalculo = 10 And GlcOpcaoCalculo = 3) And (snpInstalacaoGeral("tpRegimeIR").Value = "M") And (PSomaEncargos = -1)) OrElse Not ((glbSnapShot("cdMatricula").Value = sncFuncionario("cdMatricula").Value) And (glbSnapShot("Sqcontrato").Value = sncFuncionario("Sqcontrato").Value)) Then GoTo GoToEnc1
							GoTo Laco
						ElseIf (GlcTipoCalculo = 9) And (snpInstalacaoGeral("tpRegimeIR").Value = "C") And (glbSnapShot("tpCalculo").Value = 10) And (Format6(glbSnapShot("dtEncargo").Value, "yyyymmdd", 0, 0) = Format6(locDataRef, "yyyymmdd", 0, 0)) Then
							'somar os valores descontados na Provisão junto com o calculo de ferias
							If Not ((glbSnapShot("cdMatricula").Value = sncFuncionario("cdMatricula").Value) And (glbSnapShot("Sqcontrato").Value = sncFuncionario("Sqcontrato").Value)) Then GoTo GoToEnc1
							GoTo Laco
						ElseIf (glbSnapShot("tpCalculo").Value = 8) Then
							' Type 8 rows are dropped for verbas 1182, 1187 and 1188, and for 1189
							' when the row comes from another contract.
							If (PVerba = 1182 Or PVerba = 1188 Or PVerba = 1187) OrElse (PVerba = 1189 AndAlso Not ((glbSnapShot("cdMatricula").Value = sncFuncionario("cdMatricula").Value) And (glbSnapShot("Sqcontrato").Value = sncFuncionario("Sqcontrato").Value))) Then
								'Somou os encargos do mes do 13-inss de ferias
								GoTo Laco
							End If
						Else
							If (PVerba = 1189) Then
								GoTo Laco
							ElseIf (PVerba = 1187 Or PVerba = 1182) And (Format6(PDataPgto, "yyyy/mm", 0, 0) > Format6(locDataRef, "yyyy/mm", 0, 0)) Then
								' When the payment month is after the reference month, 1187 and
								' 1182 rows are kept only for type 1 runs or types 9 and up.
								Select Case GlcTipoCalculo
									Case 1, Is >= 9
										'calculo do vinculo anterior, talvez tenha 13
									Case Else
										GoTo Laco
								End Select
							End If
						End If
					End If
				End If
				'---------------------

GoToEnc1:
				' A change of tpCalculo closes the current group. Its amount is added to locTmp in
				' sum mode or compared against it in max mode, and the new group starts at zero.
				If glbSnapShot("tpCalculo").Value <> locTpCalc Then
					If PSomaEncargos Then
						locTmp = locTmp + locEncTmp
					Else
						If locEncTmp > locTmp Then locTmp = locEncTmp
					End If

					locTpCalc = glbSnapShot("tpCalculo").Value
					LoccdMatricula = glbSnapShot("cdMatricula").Value
					locSqcontrato = glbSnapShot("Sqcontrato").Value
					locEncTmp = 0
				End If

				If PSomaEncargos Then
					' For type 8 groups of sources above 3000, only rows from another contract
					' count, and each one replaces the group amount instead of adding to it.
					If locTpCalc = 8 And PVerbaOrigem > 3000 Then 'somou adiantamento de ferias do mes
						If Not ((glbSnapShot("cdMatricula").Value = sncFuncionario("cdMatricula").Value) And (glbSnapShot("Sqcontrato").Value = sncFuncionario("Sqcontrato").Value)) Then
							locEncTmp = glbSnapShot("vlEncargo").Value
						End If
					ElseIf locTpCalc = 5 Or locTpCalc = 6 Or locTpCalc = 7 Then
						If (glbSnapShot("cdMatricula").Value = sncFuncionario("cdMatricula").Value) And (glbSnapShot("Sqcontrato").Value = sncFuncionario("Sqcontrato").Value) Then
							If ((GlcTipoCalculo = 7) And (locTpCalc = 6)) Then
								locEncTmp = glbSnapShot("vlEncargo").Value
							End If
						Else
							locEncTmp = locEncTmp + glbSnapShot("vlEncargo").Value
						End If
					Else
						locEncTmp = locEncTmp + glbSnapShot("vlEncargo").Value
					End If
				Else
					' In max mode, each row can only raise the group amount.
					If glbSnapShot("vlEncargo").Value > locEncTmp Then locEncTmp = glbSnapShot("vlEncargo").Value
				End If
			End If
Laco:
			glbSnapShot.MoveNext()
		Loop
		' The last group is never closed inside the loop, so it is folded in here with the same
		' sum-or-max rule.
		If PSomaEncargos Then
			locTmp = locTmp + locEncTmp
		Else
			If locEncTmp > locTmp Then locTmp = locEncTmp
		End If
		BuscaEncargosAnterior = locTmp
		glbSnapShot.Close()
	End Function

End Module
