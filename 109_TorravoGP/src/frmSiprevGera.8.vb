' Writes two fixed-layout text exports for a pension-system remittance: a service-time file built
' from each employee's prior service history, with a computed count of days worked, and a link
' file listing the organs from SiprevOrgaoLotacao. Each generator opens its file with AbreArquivo
' using a three-letter code and calls GravaHeader first. It then builds each detail line in the
' shared locRegistro, writes it and counts it in LocTotalReg, and finishes with GravaTrailler
' before closing the file. The form-level snpWork, locNroArquivo, locRegistro, LocTotalReg and
' locCancela are shared by all these routines. Seleciona_Arquivo runs the common file dialog until
' the chosen name passes its extension and existence checks.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports SUControls
Imports SUControls.modSUControls
Imports GP.Comum
Imports SULibrary
Imports GP.modcomum

Partial Friend Class frmSiprevGera
	Inherits frmBase

	''' <summary>
	''' Returns -1 after the trailer is written and the file closed, and 0 if AbreArquivo returns -1
	''' or a history query fails. A cancel through locCancela leaves the loop early but still writes
	''' the trailer and returns -1.
	''' </summary>
	Private Function GeraTempos() As Short

		Dim WTratamento As VBLibrary.DAORecordset
		Dim WTp As Short
		Dim WQteD As Short
		Dim WCdC As Short
		Dim locMesIni As Short
		Dim locMesFim As Short
		Dim IndVez As Short
		Dim LocSaldoMeses As Short
		' One element per calendar year of the contract is appended after the initial ReDim, so
		' slot 0 is never filled and the sums start at index 1.
		Dim LocVetorDatas() As typQualquer
		Dim NaoEhVezAnterior As Short
		Dim LocUltimaPosicao As Short
		' Holds the CPF of the last processed row, starting at 0, so consecutive snpWork rows with
		' the same CPF are exported only once.
		Dim LocCPFAux As Object
		Dim LocDtAdm As String = ""
		pnlAviso.Caption = "Aguarde...Gerando Tempo Serviço Anterior "

		GeraTempos = 0
		locNroArquivo = AbreArquivo("TMP")
		If locNroArquivo <> -1 Then
			GravaHeader("TMP")
			' snpWork is rewound only when locSelecionou is set; otherwise the loop starts from
			' wherever the recordset currently stands.
			If locSelecionou Then
				snpWork.MoveFirst()
			End If
			LocCPFAux = 0

			Do While snpWork.EOF = False
				If locCancela Then Exit Do
				VB6Methods.DoEvents6()

				' Rows with a rescission date are skipped when that date, as mm/yyyy text,
				' compares below the competence typed in mskdtCompetencia as the same text.
				If VB6Methods.IsDate6(snpWork("dtRescisao").Value) AndAlso VB6Methods.Format6(snpWork("dtRescisao").Value, "mm/yyyy", 0, 0) < VB6Methods.Format6(VB6Methods.Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "mm/yyyy", 0, 0) Then
					'nada
				Else
					' Only the first row of a run of rows sharing a CPF queries history, so later
					' contracts of the same person in that run produce no records.
					If LocCPFAux <> snpWork("nrCPF").Value Then
						LocCPFAux = snpWork("nrCPF").Value

						'Seleciona Os Tempos de Serviço

						glbSQL = "Select HistoricoTempoServicoContr.cdMatricula, HistoricoTempoServicoContr.sqContrato, "
						glbSQL = glbSQL & " HistoricoTempoServico.dtDe, HistoricoTempoServico.dtAte, HistoricoTempoServico.cdAgenteNocivo, HistoricoTempoServico.nrDias, HistoricoTempoServico.nrInscricao, HistoricoTempoServico.nmEmpresa, HistoricoTempoServico.cdTipoEmpresa "
						glbSQL = glbSQL & " from HistoricoTempoServico, HistoricoTempoServicoContr "
						' Matricula and contract values are concatenated straight into the SQL
						' text.
						glbSQL = glbSQL & " where (HistoricoTempoServicoContr.cdMatricula =" & snpWork("cdMatricula").Value
						glbSQL = glbSQL & " and HistoricoTempoServicoContr.sqContrato =" & snpWork("Sqcontrato").Value & ")"
						glbSQL = glbSQL & " and HistoricoTempoServico.cdPessoa =  HistoricoTempoServicoContr.cdPessoa"
						glbSQL = glbSQL & " and HistoricoTempoServico.dtDe = HistoricoTempoServicoContr.dtDe"
						glbSQL = glbSQL & " and HistoricoTempoServico.nrSequencia = HistoricoTempoServicoContr.nrSequencia"
						glbSQL = glbSQL & " and inTempoServico =-1"
						glbSQL = glbSQL & " order by HistoricoTempoServicoContr.dtDe  "
						' On failure control jumps to LErro with the return value still 0.
						If Not SupCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenOdbcSnapshot, glbPlataforma, WTratamento) Then GoTo LErro

						Do While WTratamento.EOF = False

							'Linha 01 a 06 - CPF,nascimento,sexo

							locRegistro = " I"
							locRegistro = locRegistro & " " & VB6Methods.Format6(snpWork("nrCPF").Value, "00000000000", 0, 0)
							locRegistro = locRegistro & " " & VB6Methods.Format6(snpWork("DtNascimento").Value, "yyyymmdd", 0, 0)
							locRegistro = locRegistro & " " & Trim(snpWork("tpSexo").Value)

							'Linha 07-Inscricao do Orgao de Prev de Trabalho anterior

							locRegistro = locRegistro & " "
							' A positive inscription is written as 14 digits; otherwise only a
							' space separator is added, so the field count stays the same.
							If WTratamento("nrInscricao").Value > 0 Then
								locRegistro = locRegistro & " " & VB6Methods.Format6(WTratamento("nrInscricao").Value, "00000000000000", 0, 0)
							Else
								locRegistro = locRegistro & " " 'acrescenta espaço quando não tem a inscricao
							End If

							'Linha 08-Descricao do Orgao de Pre.Social Tb. de STrabalho Anterior

							If Trim(WTratamento("nmEmpresa").Value) <> "" Then
								' The company name has its accents removed, passes through
								' LimpaDados and is uppercased before it is appended.
								LocNome = funTiraAcentuacao(WTratamento("nmEmpresa").Value)
								LocNome = UCase(LimpaDados(LocNome, 0))
								locRegistro = locRegistro & " " & Trim(LocNome)
							Else
								locRegistro = locRegistro & " "
							End If

							'Linha 09-Dt.In.Serv.Trab.Ant.no Orgao de Previdencia

							If VB6Methods.IsDate6(WTratamento("dtDe").Value) Then
								locRegistro = locRegistro & " " & VB6Methods.Format6(WTratamento("dtDe").Value, "yyyymmdd", 0, 0)
							Else
								locRegistro = locRegistro & " "
							End If

							'Linha 10-Dt.Final de Prestacao do Serv.Trabalhista!
							If VB6Methods.IsDate6(WTratamento("dtAte").Value) Then
								locRegistro = locRegistro & " " & VB6Methods.Format6(WTratamento("dtAte").Value, "yyyymmdd", 0, 0)
							Else
								locRegistro = locRegistro & " "
							End If

							'Linha 11-Codigo do Orgao de S.Trabalhista

							glbItemSelect = ""
							' An empty result from BuscaTipoEmpresa leaves only the separator in
							' this field.
							glbItemSelect = BuscaTipoEmpresa(WTratamento("cdTipoEmpresa").Value)
							If Trim(CStr(glbItemSelect)) <> "" Then
								locRegistro = locRegistro & Space(1) & CStr(glbItemSelect)
							Else
								locRegistro = locRegistro & " "
							End If

							'Linha 12-Cod. no Orgao de Pre.Social-Codigo Sector Servidor

							locRegistro = locRegistro & " " & VB6Methods.Format6(locCdSiafi, "000000", 0, 0)

							'Linha 13-Data de Admissao do Servidor

							locRegistro = locRegistro & " " & VB6Methods.Format6(snpWork("dtAdmissao").Value, "yyyymmdd", 0, 0)

							'Linha 14-Data da Exoneracao

							If VB6Methods.IsDate6(snpWork("dtRescisao").Value) Then
								locRegistro = locRegistro & " " & VB6Methods.Format6(snpWork("dtRescisao").Value, "yyyymmdd", 0, 0)
							Else
								locRegistro = locRegistro & " "
							End If

							'======================================================================================
							'Linha 15 a 18 Tempos de Servicoo
							'======================================================================================

							If VB6Methods.IsDate6(snpWork("dtRescisao").Value) Then
								' The counting period ends at the rescission date, or at locDtRef
								' when there is none.
								LocDtAdm = snpWork("dtRescisao").Value
							Else
								LocDtAdm = locDtRef
							End If


							LocTotalDias = 0
							ReDim LocVetorDatas(0)
							NaoEhVezAnterior = -1

							' Loops over every year from the admission year to the end year. For
							' example, admission on 10/03/2020 and end on 15/05/2021 gives two
							' entries, 2020 and 2021.
							For indVez = Year(snpWork("dtAdmissao").Value) To Year(CDate(LocDtAdm))

								' Decorrencia do vetor de variaveis
								ReDim Preserve LocVetorDatas(VB6ArrayMethods.UBound6(LocVetorDatas, 1) + 1)

								'Aloca variaveis para calculo no vetor

								LocVetorDatas(VB6ArrayMethods.UBound6(LocVetorDatas, 1)).Campo1 = VB6Methods.Str6(snpWork("cdMatricula").Value)
								LocVetorDatas(VB6ArrayMethods.UBound6(LocVetorDatas, 1)).Campo2 = VB6Methods.Str6(snpWork("Sqcontrato").Value)
								LocVetorDatas(VB6ArrayMethods.UBound6(LocVetorDatas, 1)).Campo3 = VB6Methods.Format6(indVez, "0000", 0, 0)

								' Tratamento do Ano Inicial
								locMesIni = CShort(If(indVez = Year(snpWork("dtAdmissao").Value), Month(snpWork("dtAdmissao").Value), 1))

								' Tratamento do Mes Final
								locMesFim = CShort(If(indVez = Year(CDate(LocDtAdm)), Month(CDate(LocDtAdm)), 12))

								' When a rescission date exists, LocDtAdm already equals it, so
								' each branch counts from day 1 of locMesIni to the same period
								' end. The +1 makes the count inclusive: 01/01/2021 to 15/05/2021
								' gives 134 + 1 = 135.
								If VB6Methods.IsDate6(snpWork("dtRescisao").Value) Then
									' Tratamento do CalDate do mes inicial do Ano Final
									If Year(snpWork("dtRescisao").Value) = indVez Then
										LocSaldoMeses = VB6VariantMethods.DateDiff6("d", "01/" & VB6Methods.Format6(locMesIni, "00", 0, 0) & "/" & CStr(indVez), VB6Methods.Format6(snpWork("dtRescisao").Value, "dd/mm/yyyy", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
									Else
										If indVez = Year(CDate(LocDtAdm)) Then
											LocSaldoMeses = VB6VariantMethods.DateDiff6("d", "01/" & VB6Methods.Format6(locMesIni, "00", 0, 0) & "/" & CStr(indVez), LocDtAdm, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
										Else
											LocSaldoMeses = VB6VariantMethods.DateDiff6("d", "01/" & VB6Methods.Format6(locMesIni, "00", 0, 0) & "/" & CStr(indVez), CStr(UltimoDiaMes(locMesFim, indVez)) & "/" & VB6Methods.Format6(locMesFim, "00", 0, 0) & "/" & CStr(indVez), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
										End If
									End If

								Else
									If indVez = Year(CDate(LocDtAdm)) Then
										LocSaldoMeses = VB6VariantMethods.DateDiff6("d", "01/" & VB6Methods.Format6(locMesIni, "00", 0, 0) & "/" & CStr(indVez), LocDtAdm, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
									Else
										LocSaldoMeses = VB6VariantMethods.DateDiff6("d", "01/" & VB6Methods.Format6(locMesIni, "00", 0, 0) & "/" & CStr(indVez), CStr(UltimoDiaMes(locMesFim, indVez)) & "/" & VB6Methods.Format6(locMesFim, "00", 0, 0) & "/" & CStr(indVez), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
									End If
								End If

								If indVez = Year(CDate(LocDtAdm)) Then
									' Asks BuscaDias about the same month range. Only the WTp and
									' WCdC values it leaves behind are used below.
									BuscaDias(snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value, "01/" & VB6Methods.Format6(locMesIni, "00", 0, 0) & "/" & CStr(indVez), LocDtAdm, 2, WQteD, WTp, WCdC)
								Else
									BuscaDias(snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value, "01/" & VB6Methods.Format6(locMesIni, "00", 0, 0) & "/" & CStr(indVez), CStr(UltimoDiaMes(locMesFim, indVez)) & "/" & VB6Methods.Format6(locMesFim, "00", 0, 0) & "/" & CStr(indVez), 2, WQteD, WTp, WCdC)
								End If

								LocVetorDatas(VB6ArrayMethods.UBound6(LocVetorDatas, 1)).Campo4 = VB6Methods.Str6(LocSaldoMeses)
								LocVetorDatas(VB6ArrayMethods.UBound6(LocVetorDatas, 1)).Campo5 = VB6Methods.Str6(WCdC)
								LocVetorDatas(VB6ArrayMethods.UBound6(LocVetorDatas, 1)).Campo6 = VB6Methods.Str6(WTp)
								' The year's figure becomes the inclusive day count minus WCdC and
								' WTp.
								LocVetorDatas(VB6ArrayMethods.UBound6(LocVetorDatas, 1)).Campo4 = CStr(Val(LocVetorDatas(VB6ArrayMethods.UBound6(LocVetorDatas, 1)).Campo4) - (WCdC + WTp))

								'====================================================
								'Tratamento Plural nos CalDates
								' Verifica se esta vez eh apenas a primeira encontrada na lista que estou montando
								' Jau que so quero pegar uma unica vez as faltas anteriores a admissao do servidor
								' Do contrario vou copiar duas vezes os calDates do servidor, alterando o resultado
								'Final, que é o que interessa para a apuracao dos calDates!
								' Esta variavel so eh falsa quando faco a primeira vez....
								If NaoEhVezAnterior Then
									NaoEhVezAnterior = 0
									LocUltimaPosicao = VB6ArrayMethods.UBound6(LocVetorDatas, 1)
								End If
								'====================================================

							Next

							'=================================================================
							'Abate os calDates anteriores a Contratacao
							'=================================================================
							If LocUltimaPosicao > 0 Then
								' The admission year was counted from day 1 of its month, so the
								' days before admission are removed here. For 10/03/2020, 306 days
								' minus a DateDiff of 9 leaves 297.
								LocVetorDatas(LocUltimaPosicao).Campo4 = Val(LocVetorDatas(LocUltimaPosicao).Campo4) - VB6VariantMethods.DateDiff6("d", "01/" & CStr(Month(snpWork("dtAdmissao").Value)) & "/" & CStr(Year(snpWork("dtAdmissao").Value)), snpWork("dtAdmissao").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
								LocUltimaPosicao = 0
							End If

							'=============================================================================

							For indVez = 1 To VB6ArrayMethods.UBound6(LocVetorDatas, 1)
								' Sums the per-year figures. In the example that gives 297 + 135 =
								' 432.
								LocTotalDias = LocTotalDias + LocVetorDatas(indVez).Campo4
							Next
							' One day is taken off and negative totals are clamped to 0, so 432
							' becomes 431 and is written as 00431.
							LocTotalDias = LocTotalDias - 1
							If LocTotalDias < 0 Then LocTotalDias = 0

							' A total of zero leaves this field as a bare separator.
							If LocTotalDias > 0 Then
								locRegistro = locRegistro & " " & VB6Methods.Format6(LocTotalDias, "00000", 0, 0)
							Else
								locRegistro = locRegistro & " "
							End If

							' The retirement type is written as a two-digit number through Val, or
							' left blank when BuscaTipoAposentadoria returns nothing.
							glbItemSelect = BuscaTipoAposentadoria(snpWork("cdTipoAposentadoria").Value)
							If Trim(CStr(glbItemSelect)) <> "" Then
								locRegistro = locRegistro & " " & VB6Methods.Format6(Val(CStr(glbItemSelect)), "00", 0, 0)
							Else
								locRegistro = locRegistro & " "
							End If

							TiraEnter()
							' Each detail line is counted so the trailer can report the total.
							VB6FileMethods.FilePrintLine6(locNroArquivo, locRegistro)
							LocTotalReg = LocTotalReg + 1
							pnlAviso.Caption = "Aguarde... Gerando Tempo Serviço Anterior " & VB6Methods.Format6(LocTotalReg, "00000", 0, 0)
							WTratamento.MoveNext()
						Loop
						WTratamento.Close()
					End If
				End If
				' Moves to the next row whether this one was skipped, repeated or exported.
				snpWork.MoveNext()

			Loop

			' The trailer and close also run after a cancel.
			GravaTrailler()
			VB6FileMethods.FileClose6(locNroArquivo)
			GeraTempos = -1

		End If
LErro:

	End Function

	Private Function GeraVinculo() As Short

		pnlAviso.Caption = "Aguarde...Gerando Vínculo "
		GeraVinculo = 0
		locNroArquivo = AbreArquivo("VNC")
		If locNroArquivo <> -1 Then
			GravaHeader("VNC")
			glbSQL = "SELECT * from SiprevOrgaoLotacao order by cdOrgao2"
			' The query result is loaded into the shared snpWork, replacing whatever that
			' recordset held before.
			If Not SupCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenOdbcSnapshot, glbPlataforma, snpWork) Then GoTo LErro
			Do While snpWork.EOF = False
				If locCancela Then Exit Do
				VB6Methods.DoEvents6()

				locRegistro = " I"
				' The organ code is written as stored, without padding, followed by the form-level
				' plan code and the plan start date.
				locRegistro = locRegistro & Chr(32) & snpWork("cdOrgao2").Value
				locRegistro = locRegistro & " " & locCdPlano
				locRegistro = locRegistro & " " & VB6Methods.Format6(locDataInicioPlano, "yyyymmdd", 0, 0)
				TiraEnter()
				VB6FileMethods.FilePrintLine6(locNroArquivo, locRegistro)
				LocTotalReg = LocTotalReg + 1
				pnlAviso.Caption = "Aguarde...Gerando Vínculo " & VB6Methods.Format6(LocTotalReg, "0000000", 0, 0)
				snpWork.MoveNext()
			Loop

			GravaTrailler()
			VB6FileMethods.FileClose6(locNroArquivo)
			GeraVinculo = -1
		End If
LErro:
	End Function

	''' <summary>
	''' Writes the H line: file code, locCdSiafi, a two-digit send sequence, the competence date and
	''' the current date and time. Any error is passed over silently.
	''' </summary>
	Private Sub GravaHeader(ByVal PSiglaArquivo As Object)
		On Error Resume Next

		locRegistro = " H "
		locRegistro = locRegistro & PSiglaArquivo & Chr(32)
		locRegistro = locRegistro & CStr(locCdSiafi) & " "
		locRegistro = locRegistro & VB6Methods.Format6(locSqEnvio, "00", 0, 0) & " "
		locRegistro = locRegistro & VB6Methods.Format6(locDtCompetencia, "yyyymmdd", 0, 0) & " "
		locRegistro = locRegistro & VB6Methods.Format6(Now, "yyyymmdd", 0, 0) & " "
		locRegistro = locRegistro & VB6Methods.Format6(Now, "hhmmss", 0, 0) & " "
		' Index 0, 1 or 2 of cboTipoRemessa adds N, C or S; any other index adds no letter.
		If cboTipoRemessa.ListIndex = 0 Then
			locRegistro = locRegistro & "N"
		End If
		If cboTipoRemessa.ListIndex = 1 Then
			locRegistro = locRegistro & "C"
		End If
		If cboTipoRemessa.ListIndex = 2 Then
			locRegistro = locRegistro & "S"
		End If
		TiraEnter()
		VB6FileMethods.FilePrintLine6(locNroArquivo, locRegistro)
		' Resets the counter after the header, so the trailer counts only detail lines. Because of
		' this, the header must be written before any details.
		LocTotalReg = 0
	End Sub

	''' <summary>
	''' Writes the T line with the detail count from LocTotalReg as seven digits.
	''' </summary>
	Private Sub GravaTrailler()
		On Error Resume Next

		locRegistro = " T "
		locRegistro = locRegistro & VB6Methods.Format6(LocTotalReg, "0000000", 0, 0)
		TiraEnter()
		VB6FileMethods.FilePrintLine6(locNroArquivo, locRegistro)
	End Sub

	''' <summary>
	''' Returns True (-1) for an accepted file and False (0) when the dialog is cancelled or fails,
	''' the name is empty, or a required file is absent.
	''' </summary>
	Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object, ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object, ByVal pAction As Object) As Short
		Seleciona_Arquivo = -1
		Do While True

			On Error Resume Next

			' With CancelError on, pressing Cancel raises an error, which the Err.Number check
			' turns into a False result.
			cmd.CancelError = True
			cmd.Flags = pFlags
			cmd.DefaultExt = pDefaultExt
			cmd.FileName = pFilename
			cmd.DialogTitle = pDialogTitle
			cmd.FilterIndex = pFilterIndex
			cmd.Filter = pFilter
			cmd.InitDir = glbPathDatabase & "\" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0)
			cmd.Action = pAction
			If Err.Number Then
				Seleciona_Arquivo = False
				Exit Function
			End If
			If cmd.FileName = "" Then
				Seleciona_Arquivo = False
				Exit Function
			End If
			' The extension is accepted if it appears anywhere in the name, ignoring case.
			' Otherwise the user is warned and the dialog reopens.
			If (InStr(1, cmd.FileName, CStr(pDefaultExt), CompareMethod.Text) <= 0) Then
				supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, vbExclamation)
			Else
				Exit Do
			End If
		Loop

		On Error Resume Next
		' For pAction values above 1, the chosen file must already exist on disk.
		If pAction > 1 Then
			If VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
				Seleciona_Arquivo = False
				Exit Function
			End If
		End If

		Seleciona_Arquivo = True

	End Function
End Class
