' Imports one employee contract from the current fixed-width input line in locLinha into the
' company database. IncluiFuncionario first either clears the contract's existing rows or rejects
' a duplicate. It then reads the line field by field, checks lookup tables, translates codes and
' appends one value per column to a single INSERT into Funcionario built in glbSQL. Problems are
' written to file number 2 as Erro or Aviso lines, and any Erro sets locErro, which stops that
' INSERT from running. After a successful INSERT the method adds any earlier service period and
' records lotação, cargo, vínculo, agente nocivo and bank history through glfHistorico, using
' class-level state such as ArrayBanco, LocMaiorNivelLot and the running counters LocLocalNumera
' and LocNrFichaRegistro.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports VBLibrary
Imports SULibrary
Imports SUControls.clsSUTextBox
Imports SUControls.clsSUOptionButton
Imports SUControls.clsSUComboBox
Imports SUControls.clsSUMaskedEdit
Imports SUControls.clsSUFileListBox
Imports SUControls.clsSUListBox
Imports SUControls.clsSUCheckBox
Imports GP.Comum

Partial Public Class clrConversaoDados : Inherits SUControlador

	''' <summary>
	''' Returns True only after the Funcionario INSERT succeeds, because that is the only place the
	''' result is set to True and every earlier exit keeps the default False. After that point,
	''' failures in the lotação or nível lookups for the history step set it back to False. A failed
	''' service-time insert or a failed history service leaves it True; the history failures set
	''' LocCancela instead.
	''' </summary>
	Private Function IncluiFuncionario() As Boolean

		' Stays False unless both an earlier admission month and an earlier dismissal month parse;
		' it decides whether a HistoricoTempoServicoContr row is inserted.
		Dim tem As Boolean
		' s and x hold the earlier admission and dismissal dates as dd/mm/yyyy text, or the
		' literal word "null" when the field is absent or does not parse.
		Dim s As String = ""
		Dim x As String = ""
		' These are passed as the last argument of supCreateRecordset, which fills them instead of
		' the shared glbSnapShot that is read after calls made without that argument.
		Dim locSnpAgencia, locSnpLotacao, locSnpCargo As DAORecordset
		' LocExcluiFuncionarios chooses the mode. When it is False, the contract (matrícula in
		' characters 1-7, contract sequence in characters 23-24) is removed from Funcionario and
		' its history tables so that this line replaces it. When it is True nothing is deleted and
		' an existing contract is reported as a duplicate.
		If Not LocExcluiFuncionarios Then
			glbSQL = "Select cdPessoa from Funcionario"
			' Val drops leading zeros and stops at the first non-digit, so "0001234" becomes 1234
			' and a blank field becomes 0 in the WHERE clause.
			glbSQL = glbSQL & " where cdMatricula = " & Val(Mid(locLinha, 1, 7))
			glbSQL = glbSQL & " and sqContrato = " & Val(Mid(locLinha, 23, 2))
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then GoTo Fim_Funcionario
			glbSnapShot.Close()
			' Each delete is built in glbSQL and run as a creatable (action) query. A failed
			' statement jumps to the end with the default False result, and no earlier delete is
			' undone here.
			glbSQL = "Delete * from Funcionario"
			glbSQL = glbSQL & "   where cdMatricula = " & Val(Mid(locLinha, 1, 7))
			glbSQL = glbSQL & "   and sqContrato = " & Val(Mid(locLinha, 23, 2))
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then GoTo Fim_Funcionario
			glbSQL = "Delete * from HistoricoFundoPrevidencia"
			glbSQL = glbSQL & "   where cdMatricula = " & Val(Mid(locLinha, 1, 7))
			glbSQL = glbSQL & "   and sqContrato = " & Val(Mid(locLinha, 23, 2))
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then GoTo Fim_Funcionario
			glbSQL = "Delete * from HistoricoAgenteNocivo"
			glbSQL = glbSQL & "   where cdMatricula = " & Val(Mid(locLinha, 1, 7))
			glbSQL = glbSQL & "   and sqContrato = " & Val(Mid(locLinha, 23, 2))
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then GoTo Fim_Funcionario
			glbSQL = "Delete * from HistoricoTempoServicoContr"
			glbSQL = glbSQL & "   where cdMatricula = " & Val(Mid(locLinha, 1, 7))
			glbSQL = glbSQL & "   and sqContrato = " & Val(Mid(locLinha, 23, 2))
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then GoTo Fim_Funcionario
			' The payroll header, cargo, vínculo, bank and payslip-location histories are cleared
			' as well, so the history written after the insert is all that remains for this
			' contract.
			glbSQL = "DELETE FROM FICHAFINANCEIRAHEADER "
			glbSQL = glbSQL & "   where cdMatricula = " & Val(Mid(locLinha, 1, 7))
			glbSQL = glbSQL & "   and sqContrato = " & Val(Mid(locLinha, 23, 2))
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then GoTo Fim_Funcionario
			glbSQL = "DELETE FROM HISTORICOCARGO "
			glbSQL = glbSQL & "   where cdMatricula = " & Val(Mid(locLinha, 1, 7))
			glbSQL = glbSQL & "   and sqContrato = " & Val(Mid(locLinha, 23, 2))
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then GoTo Fim_Funcionario
			glbSQL = "DELETE FROM HISTORICOVINCULO "
			glbSQL = glbSQL & "   where cdMatricula = " & Val(Mid(locLinha, 1, 7))
			glbSQL = glbSQL & "   and sqContrato = " & Val(Mid(locLinha, 23, 2))
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then GoTo Fim_Funcionario
			glbSQL = "DELETE FROM HistoricoAgenteNocivo "
			glbSQL = glbSQL & "   where cdMatricula = " & Val(Mid(locLinha, 1, 7))
			glbSQL = glbSQL & "   and sqContrato = " & Val(Mid(locLinha, 23, 2))
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then GoTo Fim_Funcionario
			glbSQL = "DELETE FROM HistoricoBancario "
			glbSQL = glbSQL & "   where cdMatricula = " & Val(Mid(locLinha, 1, 7))
			glbSQL = glbSQL & "   and sqContrato = " & Val(Mid(locLinha, 23, 2))
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then GoTo Fim_Funcionario
			glbSQL = "DELETE FROM HistoricoLocalContraCheque "
			glbSQL = glbSQL & "   where cdMatricula = " & Val(Mid(locLinha, 1, 7))
			glbSQL = glbSQL & "   and sqContrato = " & Val(Mid(locLinha, 23, 2))
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then GoTo Fim_Funcionario
		Else
			' In the no-delete mode only existence matters: any Funcionario row with the same
			' matrícula and contract sequence makes this line an error.
			glbSQL = "Select cdPessoa from Funcionario"
			glbSQL = glbSQL & " where cdMatricula = " & Val(Mid(locLinha, 1, 7))
			glbSQL = glbSQL & " and sqContrato = " & Val(Mid(locLinha, 23, 2))
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then GoTo Fim_Funcionario
			If Not glbSnapShot.EOF Then
				' Log lines go to file number 2, each starting with Erro or Aviso and the raw
				' matrícula/contract text, so they can be traced back to the input line.
				VB6FileMethods.FilePrintLine6(2, "Erro - Matr. " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Matrícula em Duplicidade")
				IncluiFuncionario = False
				' locErro is reset a little further down, so a duplicate has to leave the method
				' here instead of falling through.
				locErro = True
				glbSnapShot.Close()
				GoTo Fim_Funcionario
			End If
			glbSnapShot.Close()
		End If

		' Reused as scratch text for each account field, and later for the FGTS account digits.
		Dim loccpftermo As String = ""
		Dim locCCTermo As String = ""
		Dim locDgCCTermo As String = ""
		' Holds the lotação code being looked up, not a person's name.
		Dim locSobrenome As String = ""
		Dim locCdBanco As Short = 0
		' Holds the existence checks that run before a history entry is queued, so that an entry
		' is not queued twice for the same date.
		Dim locSQLHist As String = ""

		' Starts the per-line error flag. From here every Erro sets it, and the INSERT near the
		' end runs only while it is still False. Aviso messages leave it unchanged.
		locErro = False

		' The column list fixes the order of the VALUES clause. Every branch below must append
		' exactly one value per column, in this order (133 columns), or the values no longer match
		' the columns. Branches that log an Erro may skip values, because the statement is not
		' executed in that case.
		glbSQL = "INSERT INTO Funcionario ("
		glbSQL = glbSQL & "CdMatricula, "
		glbSQL = glbSQL & "sqContrato, "
		glbSQL = glbSQL & "cdPessoa, "
		glbSQL = glbSQL & "dtadmissao, "
		glbSQL = glbSQL & "cd_matricula_esocial, "
		glbSQL = glbSQL & "DtPosseCargo, "
		glbSQL = glbSQL & "NrBancoContaCorrente, "
		glbSQL = glbSQL & "NrAgenciaContaCorrente, "
		glbSQL = glbSQL & "NrBancoCheque, "
		glbSQL = glbSQL & "NrAgenciaCheque, "
		glbSQL = glbSQL & "cdTipoContaCorrente, "
		glbSQL = glbSQL & "NrContaCorrente, "
		glbSQL = glbSQL & "dgContaCorrente, "
		glbSQL = glbSQL & "InPagamentoLiquido, "
		glbSQL = glbSQL & "InOpcaoFgts, "
		glbSQL = glbSQL & "DtOpcaoFgts, "
		glbSQL = glbSQL & "NrBancoContaFgts, "
		glbSQL = glbSQL & "NrAgenciaContaFgts, "
		glbSQL = glbSQL & "NrContaFGTS, "
		glbSQL = glbSQL & "CdSindicato, "
		glbSQL = glbSQL & "CdVinculoEmpregaticio, "
		glbSQL = glbSQL & "inContribuiINSS, "
		glbSQL = glbSQL & "inContribuiFundoPrev, "
		glbSQL = glbSQL & "CdFilial, "
		glbSQL = glbSQL & "CdLocal, "
		glbSQL = glbSQL & "CdLocalCCheque, "
		glbSQL = glbSQL & "CdCargo, "
		glbSQL = glbSQL & "CdFuncaoCargo, "
		glbSQL = glbSQL & "cdEstruturaSalarial, "
		glbSQL = glbSQL & "cdGrupoFaixaSalarial, "
		glbSQL = glbSQL & "nrSequenciaFaixa, "
		glbSQL = glbSQL & "nrSequenciaFaixaLimite, "
		glbSQL = glbSQL & "nrNivelCargo,"
		glbSQL = glbSQL & "PcAdiantSalario, "
		glbSQL = glbSQL & "InCartaoPonto, "
		glbSQL = glbSQL & "SqCartaoPonto, "
		glbSQL = glbSQL & "InFolhaPonto, "
		glbSQL = glbSQL & "tpFolha, "
		glbSQL = glbSQL & "InConcurso, "
		glbSQL = glbSQL & "DtConcurso, "
		glbSQL = glbSQL & "CdTurno, "
		glbSQL = glbSQL & "CdHorario, "
		glbSQL = glbSQL & "CdEscalaTrabalho, "
		glbSQL = glbSQL & "cdEscalaRepouso, "
		glbSQL = glbSQL & "CdAdmissao, "
		glbSQL = glbSQL & "tpPagamento, "
		glbSQL = glbSQL & "InContribuicaoSindical, "
		glbSQL = glbSQL & "dtRescisao, "
		glbSQL = glbSQL & "dtCalcRescisao, "
		glbSQL = glbSQL & "dtAvisoPrevio, "
		glbSQL = glbSQL & "DsDescansoRemunerado, "
		glbSQL = glbSQL & "InParticipaCipa, "
		glbSQL = glbSQL & "InFormaPagamento, "
		glbSQL = glbSQL & "DsCargoCipa, "
		glbSQL = glbSQL & "cdDesligamento, "
		glbSQL = glbSQL & "DtReintegracao, "
		glbSQL = glbSQL & "inIR, "
		glbSQL = glbSQL & "In13Sal, "
		glbSQL = glbSQL & "InRais, "
		glbSQL = glbSQL & "inConcedeAdtoSalario, "
		glbSQL = glbSQL & "InFerias, "
		glbSQL = glbSQL & "CdTipoFerias, "
		glbSQL = glbSQL & "cdTabelaIR,"
		glbSQL = glbSQL & "InAposentado, "
		glbSQL = glbSQL & "DtAposentadoria, "
		glbSQL = glbSQL & "cdTipoAposentadoria, "
		glbSQL = glbSQL & "DtBaseAqFerias, "
		glbSQL = glbSQL & "NrFichaRegistro, "
		glbSQL = glbSQL & "cdAgenteNocivo, "
		glbSQL = glbSQL & "cdCI, "
		glbSQL = glbSQL & "pcSat, "
		glbSQL = glbSQL & "PcInsalubridade, "
		glbSQL = glbSQL & "PcPericulosidade, "
		glbSQL = glbSQL & "inSituacaoFuncional, "
		glbSQL = glbSQL & "cdEmpresaDestino,"
		glbSQL = glbSQL & "cdEmpresaOrigem,"
		glbSQL = glbSQL & "cdMatriculaDestino,"
		glbSQL = glbSQL & "cdMatriculaOrigem,"
		glbSQL = glbSQL & "inServicoDestino,"
		glbSQL = glbSQL & "inServicoOrigem,"
		glbSQL = glbSQL & "sqContratoDestino,"
		glbSQL = glbSQL & "sqContratoOrigem,"
		glbSQL = glbSQL & "cdMatriculaTitular,"
		glbSQL = glbSQL & "sqContratoTitular,"
		glbSQL = glbSQL & "cdEntidade,"
		glbSQL = glbSQL & "inPensaoJudicial,"
		glbSQL = glbSQL & "cdVerbaSalario,"
		glbSQL = glbSQL & "sqVaga,"
		glbSQL = glbSQL & "nrCartaoValeTransp, "
		glbSQL = glbSQL & "nrGrupoPagamento,"
		glbSQL = glbSQL & "nrConcurso,"
		glbSQL = glbSQL & "nrInscricaoConcurso,"
		glbSQL = glbSQL & "cdGrupoFuncional,"
		glbSQL = glbSQL & "DtUltimoExame,"
		glbSQL = glbSQL & "DtProximoExame,"
		glbSQL = glbSQL & "dtFimContrato,"
		glbSQL = glbSQL & "cdTipoCargoEmprego,"
		glbSQL = glbSQL & "dsConselhoRegional,"
		glbSQL = glbSQL & "cdSituacaoContrato,"
		glbSQL = glbSQL & "in14Sal, "
		glbSQL = glbSQL & "inGeraNrFichaRegistro, "
		glbSQL = glbSQL & "dtInclusao, "
		glbSQL = glbSQL & "inPossuiSeguroDesemprego , "
		glbSQL = glbSQL & "inPossuiAcaoFiscal, "
		glbSQL = glbSQL & "dtInicioCipa, "
		glbSQL = glbSQL & "dtFimCipa, "
		glbSQL = glbSQL & "NrBancoContaCorrenteBanco2, "
		glbSQL = glbSQL & "NrAgenciaContaCorrenteBanco2, "
		glbSQL = glbSQL & "cdTipoContaCorrenteBanco2, "
		glbSQL = glbSQL & "NrContaCorrenteBanco2, "
		glbSQL = glbSQL & "dgContaCorrenteBanco2, "
		glbSQL = glbSQL & "cdTipoContaSalario, "
		glbSQL = glbSQL & "TpReabilitacao, "
		glbSQL = glbSQL & "inPagaDiaDesligamento, "
		glbSQL = glbSQL & "inSuspendeFaixa, "
		glbSQL = glbSQL & "inSuspendeCargo, "
		glbSQL = glbSQL & "dtInicioCargo, "
		glbSQL = glbSQL & "dtInicioNivel, "
		glbSQL = glbSQL & "dtInicioFaixa, "
		glbSQL = glbSQL & "dtInicioPeriodo13S, "
		glbSQL = glbSQL & "nrProcessoJudicialAdmissao, "
		glbSQL = glbSQL & "indAdmissao, "
		glbSQL = glbSQL & "indProvimento, "
		glbSQL = glbSQL & "tpContrato, "
		glbSQL = glbSQL & "cdMotivoContratoTemporario, "
		glbSQL = glbSQL & "cdNaturezaAtividade, "
		glbSQL = glbSQL & "dsSalarioVariavel, "
		glbSQL = glbSQL & "dtNomeacao, "
		glbSQL = glbSQL & "cdTipoReintegracao, "
		glbSQL = glbSQL & "nrProcessoJudicialReintegracao, "
		glbSQL = glbSQL & "nrLeiAnistia, "
		glbSQL = glbSQL & "inReintegracaoPagaJuizo, "
		glbSQL = glbSQL & "inClauAssec "
		glbSQL = glbSQL & ")"
		glbSQL = glbSQL & " VALUES ("
		' CdMatricula is written zero-padded to seven digits, so a field of "0001234" is written
		' as 0001234.
		glbSQL = glbSQL & VB6Methods.Format6(Val(Mid(locLinha, 1, 7)), "0000000", 0, 0)
		glbSQL = glbSQL & ", " & Val(Mid(locLinha, 23, 2))
		' Loccdpessoa is class state and must already hold this line's person code before the
		' method is called.
		glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Loccdpessoa)
		' The admission date in characters 111-118 is read as ddmmyyyy. For example, "15031998" is
		' masked to "15/03/1998", parsed by DateValue with the current culture and rewritten
		' month-first as #03/15/1998#, the hash-delimited date literal used throughout this SQL.
		glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
		' The eSocial registration number comes from RecuperarMatriculaEsocial and is inserted as
		' a single-quoted string.
		glbSQL = glbSQL & ", '" & RecuperarMatriculaEsocial() & "'"
		' DtPosseCargo receives the same admission date.
		glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"

		' Sets the payment account's bank and agency. A zero bank code in characters 135-137 means
		' the line gives the bank and agency directly in characters 1532-1534 and 1535-1538. Any
		' other code is translated through ArrayBanco.
		If Val(Mid(locLinha, 135, 3)) = 0 Then
			' The numeric checks run only when the direct bank field is not blank; a blank field
			' reaches Val and is written as 0.
			If Trim(Mid(locLinha, 1532, 3)) <> "" Then
				If Not VB6Methods.IsNumeric6(Mid(locLinha, 1532, 3)) Then
					VB6FileMethods.FilePrintLine6(2, "Erro - Matr. " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Número do Banco não Numérico = " & Mid(locLinha, 1532, 3))
					IncluiFuncionario = False
					locErro = True
					GoTo Fim_Funcionario
				End If
				If Not VB6Methods.IsNumeric6(Mid(locLinha, 1535, 4)) Then
					VB6FileMethods.FilePrintLine6(2, "Erro - Matr. " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Número da Agência não Numérico = " & Mid(locLinha, 1535, 4))
					IncluiFuncionario = False
					locErro = True
					GoTo Fim_Funcionario
				End If
			End If
			glbSQL = glbSQL & ", " & Val(Mid(locLinha, 1532, 3))
			glbSQL = glbSQL & ", " & Val(Mid(locLinha, 1535, 4))
			' Missing master data is created on the fly: an unknown bank gets a Banco row whose
			' name is its own number, with zeroed check-digit settings.
			locSQL = "Select * from Banco"
			locSQL = locSQL & " where NrBanco =" & Val(Mid(locLinha, 1532, 3))
			If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
				IncluiFuncionario = False
				GoTo Fim_Funcionario
			End If
			' glbSnapShot here is the result of the Banco lookup just above, which was run without
			' a target recordset.
			If glbSnapShot.EOF Then
				locSQL = "INSERT INTO Banco "
				locSQL = locSQL & "(NrBanco, NmBanco,InModuloCalculoDigito,nrPesosCalculoDigito,InDvResto) VALUES ("
				locSQL = locSQL & Val(Mid(locLinha, 1532, 3)) & ", "
				' NmBanco is the bank number written as text, for example '341' for bank 341.
				locSQL = locSQL & "'" & Val(Mid(locLinha, 1532, 3)) & "',0,0,0)"
				If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then
					IncluiFuncionario = False
					GoTo Fim_Funcionario
				End If
			End If
			glbSnapShot.Close()
			locSQL = "Select * from Agencia"
			locSQL = locSQL & " where NrBanco =" & Val(Mid(locLinha, 1532, 3))
			locSQL = locSQL & " and   NrAgencia =" & Val(Mid(locLinha, 1535, 4))
			If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
				IncluiFuncionario = False
				GoTo Fim_Funcionario
			End If
			' A new agency also gets an EnderecoAgencia row with the same bank, agency and digit,
			' and blank or zero placeholders in every address field.
			If glbSnapShot.EOF Then
				locSQL = "INSERT INTO Agencia "
				locSQL = locSQL & "(NrBanco, NrAgencia, DgAgencia, NmAgencia) VALUES ("
				locSQL = locSQL & Val(Mid(locLinha, 1532, 3)) & ", "
				locSQL = locSQL & Val(Mid(locLinha, 1535, 4)) & ", "
				' DgAgencia is the single character at 1539, passed through TrataNulo with single
				' quotes doubled.
				locSQL = locSQL & "'" & Replace(TrataNulo(Mid(locLinha, 1539, 1), "S"), "'", "''") & "', "
				locSQL = locSQL & "'" & Val(Mid(locLinha, 1535, 4)) & "')"
				If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then
					IncluiFuncionario = False
					GoTo Fim_Funcionario
				End If
				locSQL = "INSERT INTO EnderecoAgencia "
				locSQL = locSQL & "(NrBanco, NrAgencia, DgAgencia, DsEndereco, DsComplemento, cdMunicipio, CdCep, CdLogradouro, NrSegmento, CdPais, cdUF, cdBairro, NrEndereco) VALUES ("
				locSQL = locSQL & Val(Mid(locLinha, 1532, 3)) & ", "
				locSQL = locSQL & Val(Mid(locLinha, 1535, 4)) & ", "
				locSQL = locSQL & "'" & Replace(TrataNulo(Mid(locLinha, 1539, 1), "S"), "'", "''") & "', "
				locSQL = locSQL & "' ', "
				locSQL = locSQL & "' ', "
				locSQL = locSQL & 0 & ", "
				locSQL = locSQL & 0 & ", "
				locSQL = locSQL & 0 & ", "
				locSQL = locSQL & 0 & ", "
				locSQL = locSQL & 0 & ", "
				locSQL = locSQL & 0 & ", "
				locSQL = locSQL & 0 & ", "
				locSQL = locSQL & 0 & ")"
				If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then
					IncluiFuncionario = False
					GoTo Fim_Funcionario
				End If
			End If
			glbSnapShot.Close()
		Else
			' ArrayBanco is scanned from index 1. campo1 is compared with the three-digit code,
			' campo2 gives the bank number that is written, and campo3 gives the agency. Exit For
			' leaves locContador on the matching entry, and the agency query below depends on
			' that.
			locBanco = False
			For locContador = 1 To VB6ArrayMethods.UBound6(ArrayBanco, 1)
				If ArrayBanco(locContador).campo1 = VB6Methods.Format6(Mid(locLinha, 135, 3), "000", 0, 0) Then
					glbSQL = glbSQL & ", " & ArrayBanco(locContador).campo2
					' locCdBanco keeps the mapped bank for the account-type rule that follows; it
					' stays 0 when the direct-bank branch was taken.
					locCdBanco = Val(ArrayBanco(locContador).campo2)
					locBanco = True
					Exit For
				End If
			Next
			' An unmapped code writes 0 for both bank and agency and is not treated as an error.
			If Not locBanco Then
				glbSQL = glbSQL & ", 0"
				glbSQL = glbSQL & ", 0"
			Else
				locSQL = "Select * from Agencia"
				locSQL = locSQL & " where nrBanco =" & Val(ArrayBanco(locContador).campo2)
				locSQL = locSQL & " and nrAgencia =" & Val(ArrayBanco(locContador).campo3)
				If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, locSnpAgencia) Then
					IncluiFuncionario = False
					GoTo Fim_Funcionario
				End If
				' The agency is written only if Agencia holds the mapped bank/agency pair,
				' otherwise 0. For example, campo2 "1" and campo3 "3456" with a matching row give
				' the values 1 and 3456.
				If Not locSnpAgencia.EOF Then
					glbSQL = glbSQL & ", " & locSnpAgencia!NrAgencia.Value
				Else
					glbSQL = glbSQL & ", " & 0
				End If
			End If
		End If

		' Sets the cheque bank and agency from characters 141-143 with the same ArrayBanco
		' translation but without the direct-bank fallback. A code of "000" writes 0 and 0.
		If Mid(locLinha, 141, 3) = "000" Then
			glbSQL = glbSQL & ", " & 0
			glbSQL = glbSQL & ", " & 0
		Else
			locBanco = False
			For locContador = 1 To VB6ArrayMethods.UBound6(ArrayBanco, 1)
				If ArrayBanco(locContador).campo1 = VB6Methods.Format6(Mid(locLinha, 141, 3), "000", 0, 0) Then
					glbSQL = glbSQL & ", " & ArrayBanco(locContador).campo2
					locBanco = True
					Exit For
				End If
			Next
			If Not locBanco Then
				glbSQL = glbSQL & ", 0"
				glbSQL = glbSQL & ", 0"
			Else
				locSQL = "Select * from Agencia"
				locSQL = locSQL & " where nrBanco =" & Val(ArrayBanco(locContador).campo2)
				locSQL = locSQL & " and nrAgencia =" & Val(ArrayBanco(locContador).campo3)
				If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, locSnpAgencia) Then
					IncluiFuncionario = False
					GoTo Fim_Funcionario
				End If
				If Not locSnpAgencia.EOF Then
					glbSQL = glbSQL & ", " & locSnpAgencia!NrAgencia.Value
				Else
					glbSQL = glbSQL & ", " & 0
				End If
			End If
		End If
		' Sets cdTipoContaCorrente. For mapped bank 38 the type comes from characters 152-160: a
		' value from 1 to 999999997 gives 1, "000000000" gives 3, "999999999" gives 5, and
		' anything else, such as "999999998", gives 0.
		If locCdBanco = 38 Then
			If Mid(locLinha, 1468, 2) = "0001" _
			Or Mid(locLinha, 1468, 2) = "0003" _
			Or Mid(locLinha, 1468, 2) = "0005" Then
				glbSQL = glbSQL & ", " & Val(Mid(locLinha, 1466, 4))
			Else
				If Val(Mid(locLinha, 152, 9)) > 0 And Val(Mid(locLinha, 152, 9)) < 999999998 Then
					glbSQL = glbSQL & ", 1"
				Else
					If Mid(locLinha, 152, 9) = "000000000" Then
						glbSQL = glbSQL & ", 3"
					Else
						If Mid(locLinha, 152, 9) = "999999999" Then
							glbSQL = glbSQL & ", 5"
						Else
							glbSQL = glbSQL & ", 0"
						End If
					End If
				End If
			End If
		Else
			' For any other bank, characters 1466-1469 hold the type directly. A positive value is
			' written, and if TipoContaCorrente does not have it, a row described by its own
			' number is added. Zero writes 0.
			If Val(Mid(locLinha, 1466, 4)) > 0 Then
				glbSQL = glbSQL & ", " & Val(Mid(locLinha, 1466, 4))
				locSQL = "Select * from TipoContaCorrente"
				locSQL = locSQL & " where cdTipoContaCorrente =" & Val(Mid(locLinha, 1466, 4))
				If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
					IncluiFuncionario = False
					GoTo Fim_Funcionario
				End If
				If glbSnapShot.EOF Then
					locSQL = "INSERT INTO TipoContaCorrente "
					locSQL = locSQL & "(cdTipoContaCorrente, dsTipoContaCorrente) VALUES ("
					locSQL = locSQL & Val(Mid(locLinha, 1466, 4)) & ", "
					locSQL = locSQL & "'" & Val(Mid(locLinha, 1466, 4)) & "')"
					If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then
						IncluiFuncionario = False
						GoTo Fim_Funcionario
					End If
				End If
				glbSnapShot.Close()
			Else
				glbSQL = glbSQL & ", 0"
			End If
		End If
		' Splits the account text in characters 40-53 into number and check digit. The first "-"
		' or "/" separates them, so "12345-6" gives "12345" and "6". With no separator the last
		' character is the digit, so "123456" gives the same result. A blank field gives a single
		' space for both.
		loccpftermo = Trim(Mid(locLinha, 40, 14))
		If InStr(loccpftermo, "-") > 0 Then
			locCCTermo = Mid(loccpftermo, 1, InStr(loccpftermo, "-") - 1)
			' Up to nine characters after the separator are kept, so "12" passes the length check
			' below but "123" does not.
			locDgCCTermo = Mid(loccpftermo, InStr(loccpftermo, "-") + 1, 9)
		Else
			If InStr(loccpftermo, "/") > 0 Then
				locCCTermo = Mid(loccpftermo, 1, InStr(loccpftermo, "/") - 1)
				locDgCCTermo = Mid(loccpftermo, InStr(loccpftermo, "/") + 1, 9)
			Else
				If Trim(loccpftermo) = "" Then
					locCCTermo = " "
					locDgCCTermo = " "
				Else
					locCCTermo = Mid(loccpftermo, 1, VB6Methods.Len6(loccpftermo) - 1)
					locDgCCTermo = Right(Trim(loccpftermo), 1)
				End If
			End If
		End If
		' An account longer than 12 characters or a digit longer than 2 is an Erro. Because the
		' rest of the method sits in the Else branch, no other field of this line is checked or
		' logged after that.
		If VB6Methods.Len6(locDgCCTermo) > 2 Then
			VB6FileMethods.FilePrintLine6(2, "Erro - Matr. " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Dígito da Conta Corrente > 2 dígitos ")
			IncluiFuncionario = False
			locErro = True
		ElseIf VB6Methods.Len6(locCCTermo) > 12 Then
			VB6FileMethods.FilePrintLine6(2, "Erro - Matr. " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Tamanho Conta Corrente Maior que 12 Caracteres = " & locCCTermo)
			IncluiFuncionario = False
			locErro = True
		ElseIf VB6Methods.Len6(locDgCCTermo) > 2 Then
			VB6FileMethods.FilePrintLine6(2, "Erro - Matr. " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Tamanho Dígito Conta Corrente Maior que 2 Caracteres = " & locDgCCTermo)
			IncluiFuncionario = False
			locErro = True
		Else
			' Text values are wrapped in Chr(34) double quotes after supDuplicaAspas, so the SQL
			' relies on double-quoted string literals. An empty account is written as a single
			' space.
			If Trim(locCCTermo) <> "" Then
				glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(locCCTermo, "S")) & Chr(34)
				glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(locDgCCTermo, "S")) & Chr(34)
			Else
				glbSQL = glbSQL & ", ' '"
				glbSQL = glbSQL & ", ' '"
			End If

			' Sets InPagamentoLiquido. "D" means both the payment and cheque bank codes are "000".
			' Otherwise "B" is used whenever a payment bank is present, even if a cheque bank is
			' also present, and "C" when only the cheque bank is present.
			If (Mid(locLinha, 135, 3) = "000") And (Mid(locLinha, 141, 3) = "000") Then
				glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("D") & Chr(34)
			Else
				If (Mid(locLinha, 135, 3) <> "000") Then
					glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("B") & Chr(34)
				Else
					If Mid(locLinha, 141, 3) <> "000" Then
						glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("C") & Chr(34)
					Else
						glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
					End If
				End If
			End If
			' InOpcaoFgts is "X" whenever the FGTS option date in characters 127-134 is not all
			' zeros.
			If Mid(locLinha, 127, 8) <> "00000000" Then
				glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("X") & Chr(34)
			Else
				glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
			End If
			' An option date that does not parse is an Erro and skips all remaining checks. A
			' valid date is compared as yyyy/mm/dd text so that string order matches date order.
			If Mid(locLinha, 127, 8) <> "00000000" AndAlso Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 127, 8), "00/00/0000", 0, 0)) Then
				VB6FileMethods.FilePrintLine6(2, "Erro - Matr. " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Data Opção FGTS Inválida ")
				IncluiFuncionario = False
				locErro = True
			Else
				If Mid(locLinha, 127, 8) <> "00000000" Then
					' A date earlier than 1967 is replaced by 01/01/1967. For example, "15061965"
					' becomes "1965/06/15", which sorts below "1967/01/01" and is therefore
					' replaced.
					If VB6Methods.Format6(VB6Methods.Format6(Mid(locLinha, 127, 8), "00/00/0000", 0, 0), "yyyy/mm/dd", 0, 0) < "1967/01/01" Then
						glbSQL = glbSQL & ", " & "#01/01/1967#"
					Else
						glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 127, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
					End If
				Else
					glbSQL = glbSQL & ", null"
				End If
				' Sets the FGTS account bank and agency from characters 138-140, translated
				' through ArrayBanco in the same way as the cheque bank.
				If Mid(locLinha, 138, 3) = "000" Then
					glbSQL = glbSQL & ", " & 0
					glbSQL = glbSQL & ", " & 0
				Else
					locBanco = False
					For locContador = 1 To VB6ArrayMethods.UBound6(ArrayBanco, 1)
						If ArrayBanco(locContador).campo1 = VB6Methods.Format6(Mid(locLinha, 138, 3), "000", 0, 0) Then
							glbSQL = glbSQL & ", " & ArrayBanco(locContador).campo2
							locBanco = True
							Exit For
						End If
					Next
					If Not locBanco Then
						glbSQL = glbSQL & ", 0"
						glbSQL = glbSQL & ", 0"
					Else
						locSQL = "Select * from Agencia"
						locSQL = locSQL & " where nrBanco =" & Val(ArrayBanco(locContador).campo2)
						locSQL = locSQL & " and nrAgencia =" & Val(ArrayBanco(locContador).campo3)
						If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, locSnpAgencia) Then
							IncluiFuncionario = False
							GoTo Fim_Funcionario
						End If
						If Not locSnpAgencia.EOF Then
							glbSQL = glbSQL & ", " & locSnpAgencia!NrAgencia.Value
						Else
							glbSQL = glbSQL & ", " & 0
						End If
					End If
				End If

				' NrContaFGTS keeps only the digits of characters 144-151, so "12.345-6" becomes
				' "123456". It is then padded to at least seven digits ("0123456") and written as
				' a number. A field with no digits writes 0.
				loccpftermo = Mid(locLinha, 144, 8)
				locCCTermo = ""
				locContador = 1
				Do
					If VB6Methods.IsNumeric6(Mid(loccpftermo, locContador, 1)) Then
						locCCTermo = locCCTermo & Mid(loccpftermo, locContador, 1)
					End If
					locContador = locContador + 1
				Loop While locContador <= 8

				If Trim(locCCTermo) <> "" Then
					loccpftermo = VB6Methods.Format6(Mid(locCCTermo, 1, 8), "0000000", 0, 0)
					glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(loccpftermo)
				Else
					glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0.0)
				End If
				' Sets CdSindicato from characters 202-203. A non-zero code must exist in
				' Sindicato; a missing one is logged as an Erro, but the code is still appended so
				' the value list keeps its order.
				If Val(Mid(locLinha, 202, 2)) > 0 Then
					locSQL = "Select * from Sindicato"
					locSQL = locSQL & " where cdSindicato =" & Val(Mid(locLinha, 202, 2))
					If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, snpWork) Then
						IncluiFuncionario = False
						GoTo Fim_Funcionario
					End If
					If snpWork.EOF Then
						VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Sindicato não Cadastrado => " & Mid(locLinha, 202, 2))
						IncluiFuncionario = False
						locErro = True
					End If
					snpWork.Close()
				End If
				glbSQL = glbSQL & ", " & VB6Methods.Format6(Val(Mid(locLinha, 202, 2)), "00", 0, 0)

				' Sets the employment bond. A non-zero code in characters 236-237 is used
				' directly. Otherwise the bond comes from the letter pair at characters 204 and
				' 1173: "E"/"I" gives 2, "T"/"C" gives 3, and "C"/"C" gives 10 when the FGTS bank
				' is "000", or 1 otherwise. A pair not listed gives 0, which is logged as an Erro.
				If Val(Mid(locLinha, 236, 2)) > 0 Then
					locCdVinculoEmpregaticio = Val(Mid(locLinha, 236, 2))
				Else
					If Mid(locLinha, 204, 1) = "C" And Mid(locLinha, 1173, 1) = "C" Then
						If Mid(locLinha, 138, 3) = "000" Then
							locCdVinculoEmpregaticio = 10
						Else
							locCdVinculoEmpregaticio = 1
						End If
					Else
						If Mid(locLinha, 204, 1) = "C" And Mid(locLinha, 1173, 1) = "I" Then
							locCdVinculoEmpregaticio = 8
						Else
							If Mid(locLinha, 204, 1) = "E" And Mid(locLinha, 1173, 1) = "C" Then
								locCdVinculoEmpregaticio = 5
							Else
								If Mid(locLinha, 204, 1) = "E" And Mid(locLinha, 1173, 1) = "I" Then
									locCdVinculoEmpregaticio = 2
								Else
									If Mid(locLinha, 204, 1) = "E" And Mid(locLinha, 1173, 1) = "T" Then
										locCdVinculoEmpregaticio = 9
									Else
										If Mid(locLinha, 204, 1) = "T" And Mid(locLinha, 1173, 1) = "I" Then
											locCdVinculoEmpregaticio = 6
										Else
											If Mid(locLinha, 204, 1) = "S" And Mid(locLinha, 1173, 1) = "I" Then
												locCdVinculoEmpregaticio = 7
											Else
												If Mid(locLinha, 204, 1) = "T" And Mid(locLinha, 1173, 1) = "C" Then
													locCdVinculoEmpregaticio = 3
												Else
													locCdVinculoEmpregaticio = 0
												End If
											End If
										End If
									End If
								End If
							End If
						End If
					End If
				End If
				If locCdVinculoEmpregaticio = 0 Then
					VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Não Converteu Vínculo Empregatício = (" & Mid(locLinha, 204, 1) & "-" & Mid(locLinha, 1173, 1) & ")")
					IncluiFuncionario = False
					locErro = True
				End If
				' A non-zero bond code must also exist in VinculoEmpregaticio, and the code is
				' appended either way.
				If locCdVinculoEmpregaticio > 0 Then
					locSQL = "Select * from VinculoEmpregaticio"
					locSQL = locSQL & " where cdVinculoEmpregaticio =" & locCdVinculoEmpregaticio
					If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, snpWork) Then
						IncluiFuncionario = False
						GoTo Fim_Funcionario
					End If
					If snpWork.EOF Then
						VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Vínculo Empregatício não Cadastrado => " & locCdVinculoEmpregaticio)
						IncluiFuncionario = False
						locErro = True
					End If
					snpWork.Close()
				End If
				glbSQL = glbSQL & ", " & locCdVinculoEmpregaticio
				If locCdVinculoEmpregaticio > 0 Then
					' glbParametro receives the bond's TpINSS through BuscaDescricao. The two
					' blocks below may change TpINSS in VinculoEmpregaticio, but glbParametro is
					' not read again, so the contribution flags further down use the value read
					' here.
					glbParametro = BuscaDescricao("VinculoEmpregaticio", locCdVinculoEmpregaticio, "cdVinculoEmpregaticio", "TpINSS", "")
					' When character 1173 is "C", a bond whose TpINSS is "E" is updated to "T";
					' the values C, 1, T and 2 are left as they are.
					If Mid(locLinha, 1173, 1) = "C" Then
						If Not ((glbParametro = "C") Or (glbParametro = "1") Or (glbParametro = "T") Or (glbParametro = "2")) Then
							If glbParametro = "1" Then
								locSQL = "Update VinculoEmpregaticio" & _
										" set tpINSS = '2' where cdVinculoEmpregaticio = " & locCdVinculoEmpregaticio
								supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma)
							Else
								If glbParametro = "E" Then
									locSQL = "Update VinculoEmpregaticio" & _
											" set tpINSS = 'T' where cdVinculoEmpregaticio = " & locCdVinculoEmpregaticio
									supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma)
								End If
							End If
						End If
					End If
					' A positive amount in characters 539-551 means a pension-fund contribution.
					' TpINSS "C" is then updated to "T" and "1" to "2", while E, T and 2 stay
					' unchanged.
					If Val(Mid(locLinha, 539, 13)) > 0 Then
						If Not ((glbParametro = "E") Or (glbParametro = "T") Or (glbParametro = "2")) Then
							If glbParametro = "C" Then
								locSQL = "Update VinculoEmpregaticio" & _
										" set tpINSS = 'T' where cdVinculoEmpregaticio = " & locCdVinculoEmpregaticio
								supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma)
							Else
								If glbParametro = "1" Then
									locSQL = "Update VinculoEmpregaticio" & _
											" set tpINSS = '2' where cdVinculoEmpregaticio = " & locCdVinculoEmpregaticio
									supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma)
								End If
							End If
						End If
					End If

					' inContribuiINSS is True for TpINSS C, 1, T or 2, and inContribuiFundoPrev is
					' True for E, T or 2, so T and 2 set both flags. The flags are appended as the
					' words True and False.
					If glbParametro = "C" Or glbParametro = "1" _
					Or glbParametro = "T" Or glbParametro = "2" Then
						glbSQL = glbSQL & ", " & True
						' Before queuing fund history, the code looks for a
						' HistoricoFundoPrevidencia row for this contract, the admission date and
						' fund 0. A new clsHistorico is created and an ImportaArquivo service call
						' is made only when no such row is found. If the lookup itself fails, the
						' history is skipped without any log line.
						locSQLHist = "Select * from HistoricoFundoPrevidencia"
						locSQLHist = locSQLHist & " Where (cdMatricula = " & VB6Methods.Format6(Val(Mid(locLinha, 1, 7)), "0000000", 0, 0) & "/" & Val(Mid(locLinha, 23, 2))
						locSQLHist = locSQLHist & " and sqContrato = " & Val(Mid(locLinha, 23, 2))
						locSQLHist = locSQLHist & ") and dtInicio = #" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
						locSQLHist = locSQLHist & "  and cdFundoPrevidencia = 0"
						If supCreateRecordset(locSQLHist, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
							If glbSnapShot.EOF Then
								glfHistorico = New clsHistorico
								glfHistorico.matricula = VB6Methods.Format6(Mid(locLinha, 1, 7), "0000000", 0, 0)
								glfHistorico.Seq_Contrato = Val(Mid(locLinha, 23, 2))
								glfHistorico.DataInicioHistorico = VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0)
								locString = ""
								locString = locString & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0)
								' The service argument is pipe-delimited: admission date, "NULO",
								' fund 0, and the amount text from characters 539-551, or "0" if
								' that text is not numeric. For example:
								' "03/15/1998|NULO|0|0000000150000".
								locString = locString & "|NULO|0|"

								If VB6Methods.IsNumeric6(Mid(locLinha, 539, 13)) Then
									locString = locString & Mid(locLinha, 539, 13)
								Else
									locString = locString & "0"
								End If

								glfHistorico.Servico(enuTipoHistorico.H_FundoPrevidencia & "|" & enuH_ServicoClasseHistorico.Servico_ImportaArquivo & "|" & locString, Nothing)
							End If
							glbSnapShot.Close()
						End If
					Else
						glbSQL = glbSQL & ", " & False
					End If
					If glbParametro = "E" Or glbParametro = "T" _
					Or glbParametro = "2" Then
						' Runs the same existence check and history call for fund 1, with the
						' history dates formatted day-first.
						glbSQL = glbSQL & ", " & True
						locSQLHist = "Select * from HistoricoFundoPrevidencia"
						locSQLHist = locSQLHist & " Where (cdMatricula = " & VB6Methods.Format6(Val(Mid(locLinha, 1, 7)), "0000000", 0, 0) & "/" & Val(Mid(locLinha, 23, 2))
						locSQLHist = locSQLHist & " and sqContrato = " & Val(Mid(locLinha, 23, 2))
						locSQLHist = locSQLHist & ") and dtInicio = #" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
						locSQLHist = locSQLHist & "  and cdFundoPrevidencia = 1"
						If supCreateRecordset(locSQLHist, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
							If glbSnapShot.EOF Then
								glfHistorico = New clsHistorico
								glfHistorico.matricula = VB6Methods.Format6(Mid(locLinha, 1, 7), "0000000", 0, 0)
								glfHistorico.Seq_Contrato = Val(Mid(locLinha, 23, 2))
								glfHistorico.DataInicioHistorico = VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0)
								locString = ""
								locString = VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0)
								locString = locString & "|NULO|1|"

								If VB6Methods.IsNumeric6(Mid(locLinha, 539, 13)) Then
									locString = locString & Mid(locLinha, 539, 13)
								Else
									locString = locString & "0"
								End If

								glfHistorico.Servico(enuTipoHistorico.H_FundoPrevidencia & "|" & enuH_ServicoClasseHistorico.Servico_ImportaArquivo & "|" & locString, Nothing)
							End If
							glbSnapShot.Close()
						End If
					Else
						glbSQL = glbSQL & ", " & False
					End If
				Else
					' With no bond code, both contribution flags are False.
					glbSQL = glbSQL & ", " & False
					glbSQL = glbSQL & ", " & False
				End If
				' The filial in characters 25-27 must exist. A failed or empty lookup ends the
				' method here, because every later step, including the INSERT, is inside the Else
				' branch.
				locSQL = "Select * from Filial"
				locSQL = locSQL & " where cdFilial =" & Val(Mid(locLinha, 25, 3))
				If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, snpWork) Then
					IncluiFuncionario = False
				ElseIf snpWork.EOF Then
					VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Filial não Cadastrada => " & Mid(locLinha, 25, 3))
					IncluiFuncionario = False
					locErro = True
				Else
					snpWork.Close()
					' CShort converts the filial text directly and throws on non-numeric text,
					' whereas the lookup above used Val.
					glbSQL = glbSQL & ", " & CShort(Mid(locLinha, 25, 3))
					' Finds the payroll location by looking up characters 2359-2408 as a Lotacao
					' code at level LocMaiorNivelLot, in organogram 99 when LocExcluiFuncionarios
					' is set and in organogram 1 otherwise.
					locSobrenome = Trim(Mid(locLinha, 2359, 50))
					locSQL = "Select * from Lotacao "
					If LocExcluiFuncionarios Then
						locSQL = locSQL & " where cdOrganograma = 99"
					Else
						locSQL = locSQL & " where cdOrganograma = 1"
					End If
					locSQL = locSQL & " and cdLotacao ='" & Replace(locSobrenome, "'", "''") & "'"
					locSQL = locSQL & " and nrNivel =" & LocMaiorNivelLot
					If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, locSnpLotacao) Then
						IncluiFuncionario = False
					Else
						If Not locSnpLotacao.EOF Then
							' A lotação that has no local yet gets the next number from the shared
							' LocLocalNumera counter, stored as both CdLocal and CdLocalContabil.
							' For example, with the counter at 41 the lotação becomes local 42,
							' and later lines reuse 42.
							If locSnpLotacao!cdlocal.Value = 0 Then
								LocLocalNumera = LocLocalNumera + 1
								glbParametro = LocLocalNumera
								locSQL = "UPDATE Lotacao SET "
								locSQL = locSQL & "CdLocal = " & LocLocalNumera
								locSQL = locSQL & ",CdLocalContabil = " & LocLocalNumera
								locSQL = locSQL & " WHERE "
								locSQL = locSQL & "cdOrganograma = " & locSnpLotacao!cdOrganograma.Value
								locSQL = locSQL & " AND cdLotacao = '" & Replace(locSnpLotacao!cdLotacao.Value, "'", "''") & "'"
								If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then
									' A failed renumbering update leaves the method with False,
									' and the INSERT is not sent.
									GoTo Fim_Funcionario
								End If
							Else
								glbParametro = locSnpLotacao!cdlocal.Value
							End If
							glbSQL = glbSQL & ", " & glbParametro
						Else
							glbSQL = glbSQL & ", 0"
							VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Lotação não Cadastrada => " & locSobrenome)
							IncluiFuncionario = False
							locErro = True
						End If
						' Sets CdLocalCCheque. Characters 2180-2229 name a separate payslip
						' lotação, numbered in the same way when needed; if it does not exist only
						' an Aviso is logged and 0 is written. When the field is blank, the
						' cdlocal from the payroll lotação snapshot is used.
						If Trim(Mid(locLinha, 2180, 50)) <> "" Then
							locSnpLotacao.Close()
							locSobrenome = Mid(locLinha, 28, 3)
							locSQL = "Select * from Lotacao "

							If LocExcluiFuncionarios Then
								locSQL = locSQL & " where cdOrganograma = 99"
							Else
								locSQL = locSQL & " where cdOrganograma = 1"
							End If

							locSQL = locSQL & " and cdLotacao ='" & Replace(Trim(Mid(locLinha, 2180, 50)), "'", "''") & "'"
							locSQL = locSQL & " and nrNivel =" & LocMaiorNivelLot
							If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, locSnpLotacao) Then
								IncluiFuncionario = False
								GoTo Fim_Funcionario
							End If
							If Not locSnpLotacao.EOF Then
								If locSnpLotacao!cdlocal.Value = 0 Then
									LocLocalNumera = LocLocalNumera + 1
									glbParametro = LocLocalNumera
									locSQL = "UPDATE Lotacao SET "
									locSQL = locSQL & "CdLocal = " & LocLocalNumera
									locSQL = locSQL & ",CdLocalContabil = " & LocLocalNumera
									locSQL = locSQL & " WHERE "
									locSQL = locSQL & "cdOrganograma = " & locSnpLotacao!cdOrganograma.Value
									locSQL = locSQL & " AND cdLotacao = '" & Replace(locSnpLotacao!cdLotacao.Value, "'", "''") & "'"
									If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then
										GoTo Fim_Funcionario
									End If
								Else
									glbParametro = locSnpLotacao!cdlocal.Value
								End If
								glbSQL = glbSQL & ", " & glbParametro
							Else
								glbSQL = glbSQL & ", 0 "
								VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Lotação do contracheque não Cadastrada => " & Trim(Mid(locLinha, 2180, 50)) & " gerou = Local ")
							End If
							locSnpLotacao.Close()
						Else
							If Not locSnpLotacao.EOF Then
								glbSQL = glbSQL & ", " & locSnpLotacao!cdlocal.Value
							Else
								glbSQL = glbSQL & ", 0"
							End If
							locSnpLotacao.Close()
						End If
						' CdCargo comes from characters 212-215, zero-padded to four digits; an
						' unknown cargo is an Erro.
						glbSQL = glbSQL & ", " & VB6Methods.Format6(Val(Mid(locLinha, 212, 4)), "0000", 0, 0)
						locSQL = "Select * from Cargo"
						locSQL = locSQL & " where cdCargo =" & VB6Methods.Format6(Val(Mid(locLinha, 212, 4)), "0000", 0, 0)
						If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, locSnpCargo) Then
							IncluiFuncionario = False
						Else
							If locSnpCargo.EOF Then
								VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Cargo não Cadastrado => " & Mid(locLinha, 212, 4))
								IncluiFuncionario = False
								locErro = True
							End If
							' A function code in characters 1590-1595 must exist in CargoFuncao
							' for that cargo; the raw six characters are written either way.
							If Not Trim(Mid(locLinha, 1590, 6)) = "" Then
								locSQL = "Select * from CargoFuncao"
								locSQL = locSQL & " where cdCargo =" & Val(Mid(locLinha, 212, 4))
								locSQL = locSQL & "   and cdFuncao =" & Chr(34) & supDuplicaAspas(Mid(locLinha, 1590, 6)) & Chr(34)
								If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
									IncluiFuncionario = False
									GoTo Fim_Funcionario
								End If
								If glbSnapShot.EOF Then
									VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Funcao não Cadastrada => Cargo = " & Mid(locLinha, 212, 4) & " Função = " & Mid(locLinha, 1590, 6))
									IncluiFuncionario = False
									locErro = True
								End If
							End If
							glbSQL = glbSQL & "," & Chr(34) & supDuplicaAspas(TrataNulo(Mid(locLinha, 1590, 6), "S")) & Chr(34)
							' Structure, group, sequence and limit start at 0 and stay 0 when the
							' line gives no salary band.
							Dim locestruturaSalarial, locCdGrupoFaixaSalarial As Short
							Dim locCdSequenciaFaixaSalarial, loccdSequenciaFaixaSalarialLimite As Short
							locestruturaSalarial = 0
							locCdGrupoFaixaSalarial = 0
							locCdSequenciaFaixaSalarial = 0
							loccdSequenciaFaixaSalarialLimite = 0
							Dim locestruturaSalarialLimite, locCdGrupoFaixaSalarialLimite As Short
							Dim locCdSequenciaFaixaSalarialNV As Short
							' The band code in characters 1540-1589 is looked up in SalarioFaixa,
							' narrowed by the structure in characters 2663-2664 when that is
							' non-zero. A found band supplies structure, group and sequence, and
							' the Limite and NV copies keep them for the level check and the cargo
							' history.
							If Trim(Mid(locLinha, 1540, 50)) <> "" Then
								locSQL = "Select * from SalarioFaixa"
								locSQL = locSQL & " where cdFaixaSalarial =" & Chr(34) & supDuplicaAspas(Trim(Mid(locLinha, 1540, 50))) & Chr(34)
								If Val(Trim(Mid(locLinha, 2663, 2))) <> 0 Then
									locSQL = locSQL & " and cdEstruturaSalarial = " & Val(Trim(Mid(locLinha, 2663, 2)))
								End If
								If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, snpWork) Then
									IncluiFuncionario = False
									GoTo Fim_Funcionario
								End If
								If snpWork.EOF Then
									VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Faixa Salarial não Cadastrada  Cargo => " & Val(Mid(locLinha, 212, 4)) & " Faixa => " & Mid(locLinha, 1540, 50))
									IncluiFuncionario = False
									locErro = True
								Else
									If snpWork!nrSequenciaFaixa.Value = 0 Then
										VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Sequência da Faixa Salarial não Informada  Cargo => " & Val(Mid(locLinha, 212, 4)) & " Faixa => " & Mid(locLinha, 1540, 50))
										IncluiFuncionario = False
										locErro = True
									End If
									locestruturaSalarial = snpWork!cdEstruturaSalarial.Value
									locCdGrupoFaixaSalarial = snpWork!cdGrupoFaixaSalarial.Value
									locCdSequenciaFaixaSalarial = snpWork!nrSequenciaFaixa.Value
									locestruturaSalarialLimite = snpWork!cdEstruturaSalarial.Value
									locCdGrupoFaixaSalarialLimite = snpWork!cdGrupoFaixaSalarial.Value
									locCdSequenciaFaixaSalarialNV = snpWork!nrSequenciaFaixa.Value
									' The limit is the highest nrSequenciaFaixa in the same
									' structure and group, taken as the first row of a descending
									' sort. For example, a group with sequences 1 to 5 gives limit
									' 5 whatever the employee's own sequence is.
									locSQL = "Select * from SalarioFaixa"
									locSQL = locSQL & " where cdEstruturaSalarial = " & snpWork!cdEstruturaSalarial.Value
									locSQL = locSQL & "   and cdGrupoFaixaSalarial = " & snpWork!cdGrupoFaixaSalarial.Value
									locSQL = locSQL & " order by nrSequenciaFaixa desc"
									If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
										IncluiFuncionario = False
										GoTo Fim_Funcionario
									End If
									If Not glbSnapShot.EOF Then
										loccdSequenciaFaixaSalarialLimite = glbSnapShot!nrSequenciaFaixa.Value
									End If
									glbSnapShot.Close()
								End If
								snpWork.Close()
							End If
							' When no band supplied a value, structure and group fall back to the
							' raw fields at characters 2663-2664 and 2665-2668.
							If Val(Trim(Mid(locLinha, 2663, 2))) <> 0 And _
										locestruturaSalarial = 0 Then
								locestruturaSalarial = Val(Trim(Mid(locLinha, 2663, 2)))
							End If
							If Val(Trim(Mid(locLinha, 2665, 4))) <> 0 And _
									locCdGrupoFaixaSalarial = 0 Then
								locCdGrupoFaixaSalarial = Val(Trim(Mid(locLinha, 2665, 4)))
							End If
							glbSQL = glbSQL & ", " & locestruturaSalarial
							glbSQL = glbSQL & ", " & locCdGrupoFaixaSalarial
							glbSQL = glbSQL & ", " & locCdSequenciaFaixaSalarial
							glbSQL = glbSQL & ", " & loccdSequenciaFaixaSalarialLimite
							locSnpCargo.Close()
							' nrNivelCargo from characters 2781-2783 is accepted only when
							' CargoSalarioFaixa has that cargo, band and level. An unknown
							' combination writes 0 and is an Erro; a non-numeric field writes 0
							' without any log line.
							If VB6Methods.IsNumeric6(Mid(locLinha, 2781, 3)) Then
								locSQL = "Select * from CargoSalarioFaixa"
								locSQL = locSQL & " where cdCargo =" & Val(Mid(locLinha, 212, 4))
								locSQL = locSQL & "   and cdEstruturaSalarial =" & locestruturaSalarialLimite
								locSQL = locSQL & "   and cdGrupoFaixaSalarial =" & locCdGrupoFaixaSalarialLimite
								locSQL = locSQL & "   and nrSequenciaFaixa =" & locCdSequenciaFaixaSalarialNV
								locSQL = locSQL & "   and nrNivelCargo =" & Val(Trim(Mid(locLinha, 2781, 3)))
								If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
									IncluiFuncionario = False
									GoTo Fim_Funcionario
								End If
								If Not glbSnapShot.EOF Then
									glbSQL = glbSQL & ", " & Val(Mid(locLinha, 2781, 3))
								Else
									glbSQL = glbSQL & ", 0 "
									VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Nível do Cargo não Cadastrado => Nível = " & Mid(locLinha, 2781, 3))
									IncluiFuncionario = False
									locErro = True
								End If
								glbSnapShot.Close()
							Else
								glbSQL = glbSQL & ", 0 "
							End If
							' PcAdiantSalario takes characters 293-295 as a whole-number
							' percentage only when character 1310 is "S"; otherwise it is 0.
							If Mid(locLinha, 1310, 1) = "S" Then
								glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(VB6Methods.Format6(Mid(locLinha, 293, 3), "000", 0, 0)))
							Else
								glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0.0)
							End If
							' Time-card use is "S" with the card number from characters 232-235
							' when that number is non-zero; otherwise it is "N" with a space.
							If Not Val(Mid(locLinha, 232, 4)) = 0 Then
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(Mid(locLinha, 232, 4), "S")) & Chr(34)
							Else
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
								glbSQL = glbSQL & ", " & "' '"
							End If
							' The TrataCampoNulo result is appended without added quotes, so it is
							' expected to be a complete SQL literal.
							glbSQL = glbSQL & ", " & TrataCampoNulo(Mid(locLinha, 2179, 1), "T")
							' tpFolha is written as "F" for every row, and InConcurso copies
							' character 299.
							glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("F") & Chr(34)
							glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(locLinha, 299, 1)) & Chr(34)
							' A concurso date is written only when character 299 is "S". It comes
							' from characters 2245-2252 when they are filled, and otherwise from
							' the admission date.
							If Mid(locLinha, 299, 1) = "S" Then
								If Not Trim(Mid(locLinha, 2245, 8)) = "" And Not Trim(Mid(locLinha, 2245, 8)) = "00000000" Then
									glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 2245, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
								Else
									glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
								End If
							Else
								glbSQL = glbSQL & ", null"
							End If
							' The turno is 99 for every row. A zero horário in characters 206-208
							' writes 999 without a lookup; any other horário must exist in
							' Horario.
							If Val(Mid(locLinha, 206, 3)) = 0 Then
								glbSQL = glbSQL & ", " & 99
								glbSQL = glbSQL & ", " & 999
							Else
								glbSQL = glbSQL & ", " & 99
								glbSQL = glbSQL & ", " & Val(Mid(locLinha, 206, 3))
								locSQL = "Select * from Horario"
								locSQL = locSQL & " where cdHorario =" & Val(Mid(locLinha, 206, 3))
								If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, snpWork) Then
									IncluiFuncionario = False
									GoTo Fim_Funcionario
								End If
								If snpWork.EOF Then
									VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Horário não Cadastrado => " & Mid(locLinha, 206, 3))
									IncluiFuncionario = False
									locErro = True
								End If
								snpWork.Close()
							End If
							'Escala Trabalho
							glbSQL = glbSQL & ", " & 0
							glbSQL = glbSQL & ", " & 0
							' Missing monthly hours in characters 296-298 produce only an Aviso
							' and do not block the insert.
							If Mid(locLinha, 296, 3) = "000" Or Mid(locLinha, 296, 3) = "  " Then
								VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Funcionário sem Qtde Horas Mensais ")
							End If
							' CdAdmissao comes from characters 227-228 and is checked against
							' TipoAdmissao when non-zero.
							glbSQL = glbSQL & ", " & VB6Methods.Format6(Val(Mid(locLinha, 227, 2)), "00", 0, 0)
							If Val(Mid(locLinha, 227, 2)) > 0 Then
								locSQL = "Select * from TipoAdmissao"
								locSQL = locSQL & " where cdAdmissao =" & Val(Mid(locLinha, 227, 2))
								If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, snpWork) Then
									IncluiFuncionario = False
									GoTo Fim_Funcionario
								End If
								If snpWork.EOF Then
									VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Tipo Admissão não Cadastrado => " & Mid(locLinha, 227, 2))
									IncluiFuncionario = False
									locErro = True
								End If
								snpWork.Close()
							End If
							' tpPagamento is the raw character 1185; a blank one produces only an
							' Aviso.
							If Trim(Mid(locLinha, 1185, 1)) = "" Then
								VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Funcionário sem Tipo de Pagto ")
							End If
							glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(locLinha, 1185, 1)) & Chr(34)
							If Mid(locLinha, 1187, 1) = "S" Then
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
							Else
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
							End If
							' The termination date in characters 338-345 fills both dtRescisao and
							' dtCalcRescisao. All zeros or blanks give null, and a date that does
							' not parse is an Erro.
							If Mid(locLinha, 338, 8) = "00000000" Or Trim(Mid(locLinha, 338, 8)) = "" Then
								glbSQL = glbSQL & ", null"
								glbSQL = glbSQL & ", null"
							Else
								If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 338, 8), "00/00/0000", 0, 0)) Then
									VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Data Rescisão Inválida ")
									IncluiFuncionario = False
									locErro = True
								Else
									glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 338, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
									glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 338, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
								End If
							End If
							' dtAvisoPrevio comes from characters 346-353 and follows the same
							' null and Erro rules.
							If Mid(locLinha, 346, 8) = "00000000" Or Trim(Mid(locLinha, 346, 8)) = "" Then
								glbSQL = glbSQL & ", null"
							Else
								If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 346, 8), "00/00/0000", 0, 0)) Then
									VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Data Aviso Prévio Inválida ")
									IncluiFuncionario = False
									locErro = True
								Else
									glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 346, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
								End If
							End If
							' Chooses the paid rest day from the flags in characters 1301-1307,
							' Sunday to Saturday. Sunday is chosen when both 1301 and 1307 are
							' "N". Otherwise the first "N" among 1302-1307 names the day; for
							' example, "NSNSSSS" gives "Terca-Feira". If none of those is "N", a
							' space is written.
							If Mid(locLinha, 1301, 1) = "N" And Mid(locLinha, 1307, 1) = "N" Then
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("Domingo") & Chr(34)
							Else
								If Mid(locLinha, 1302, 1) = "N" Then
									glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("Segunda-Feira") & Chr(34)
								Else
									If Mid(locLinha, 1303, 1) = "N" Then
										glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("Terca-Feira") & Chr(34)
									Else
										If Mid(locLinha, 1304, 1) = "N" Then
											glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("Quarta-Feira") & Chr(34)
										Else
											If Mid(locLinha, 1305, 1) = "N" Then
												glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("Quinta-Feira") & Chr(34)
											Else
												If Mid(locLinha, 1306, 1) = "N" Then
													glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("Sexta-Feira") & Chr(34)
												Else
													If Mid(locLinha, 1307, 1) = "N" Then
														glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("Sábado") & Chr(34)
													Else
														glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
													End If
												End If
											End If
										End If
									End If
								End If
							End If
							' CIPA participation "N", payment form "M" and a blank CIPA role are
							' written the same way for every imported row.
							glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
							glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("M") & Chr(34)
							glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
							' cdDesligamento comes from characters 336-337 and is checked against
							' TipoDesligamento when non-zero.
							glbSQL = glbSQL & ", " & VB6Methods.Format6(Val(Mid(locLinha, 336, 2)), "00", 0, 0)

							If Val(Mid(locLinha, 336, 2)) > 0 Then
								locSQL = "Select * from TipoDesligamento"
								locSQL = locSQL & " where cdDesligamento =" & Val(Mid(locLinha, 336, 2))
								If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, snpWork) Then
									IncluiFuncionario = False
									GoTo Fim_Funcionario
								End If
								If snpWork.EOF Then
									VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Tipo Desligamento não Cadastrado => " & Mid(locLinha, 336, 2))
									IncluiFuncionario = False
									locErro = True
								End If
								snpWork.Close()
							End If
							' The reintegration month in characters 17-22 is mmyyyy and is
							' prefixed with day 01, so "031998" becomes #03/01/1998#. "000000"
							' gives null and also switches off the eSocial reintegration fields
							' further down.
							If Mid(locLinha, 17, 6) <> "000000" Then
								glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6("01" & Mid(locLinha, 17, 6), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
							Else
								glbSQL = glbSQL & ", null"
							End If
							' inIR, In13Sal and InRais mirror characters 868, 311 and 1363: "S"
							' stays "S", and anything else is written as "N".
							If Mid(locLinha, 868, 1) = "S" Then
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
							Else
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
							End If
							If Mid(locLinha, 311, 1) = "S" Then
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
							Else
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
							End If
							If Mid(locLinha, 1363, 1) = "S" Then
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
							Else
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
							End If
							' inConcedeAdtoSalario is the comparison result itself, written as
							' True or False.
							glbSQL = glbSQL & ", " & (Mid(locLinha, 1310, 1) = "S")
							' Holidays are enabled ("S" with type 1) only when LocUtilizaFerias is
							' "S" and character 204 is not "S"; otherwise "N" with 0 is written.
							If LocUtilizaFerias.Value = "S" Then
								If Not Mid(locLinha, 204, 1) = "S" Then
									glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
									glbSQL = glbSQL & ", " & 1
								Else
									glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
									glbSQL = glbSQL & ", " & 0
								End If
							Else
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
								glbSQL = glbSQL & ", " & 0
							End If

							' cdTabelaIR comes from characters 390-392, with no lookup.
							glbSQL = glbSQL & ", " & Val(Mid(locLinha, 390, 3))

							' A date in characters 393-400 sets InAposentado to "S" with that
							' date. Zeros or blanks give "N" and null, and a date that does not
							' parse is an Erro.
							If Mid(locLinha, 393, 8) = "00000000" Or Trim(Mid(locLinha, 393, 8)) = "" Then
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
								glbSQL = glbSQL & ", null"
							Else
								If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 393, 8), "00/00/0000", 0, 0)) Then
									VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Data Aposentadoria Inválida ")
									IncluiFuncionario = False
									locErro = True
								Else
									glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
									glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 393, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
								End If
							End If

							'tipo de aposentadoria
							glbSQL = glbSQL & ",0"

							' DtBaseAqFerias comes from characters 1382-1389. A value that does
							' not parse is an Erro, and dates on or before 01/01/1900 are written
							' as null.
							If Mid(locLinha, 1382, 8) <> "00000000" And Trim(Mid(locLinha, 1382, 8)) <> "" Then
								If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 1382, 8), "00/00/0000", 0, 0)) Then
									VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Data Base Aq. Férias Inválida")
									IncluiFuncionario = False
									locErro = True
								End If
							End If
							If Mid(locLinha, 1382, 8) <> "00000000" And Trim(Mid(locLinha, 1382, 8)) <> "" Then
								If VB6Methods.CDate6(VB6Methods.Format6(Mid(locLinha, 1382, 8), "00/00/0000", 0, 0)) > VB6Methods.CDate6("01/01/1900") Then
									glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 1382, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
								Else
									glbSQL = glbSQL & ", null"
								End If
							Else
								glbSQL = glbSQL & ", null"
							End If

							' NrFichaRegistro comes from the class-level counter. The counter
							' advances for every line that reaches this point, including lines
							' whose INSERT is later skipped because locErro is set.
							LocNrFichaRegistro = LocNrFichaRegistro + 1
							glbSQL = glbSQL & ", " & LocNrFichaRegistro
							glbSQL = glbSQL & ", " & Val(Mid(locLinha, 402, 2))
							' pcSat comes from characters 458-461 divided by 100, so "0250" gives
							' 2.5. When it is zero or not numeric and an agente nocivo is given,
							' the agent's pcSAT is used instead.
							Dim sat, insalubridade, periculosidade As Double
							sat = 0
							If VB6Methods.IsNumeric6(Mid(locLinha, 458, 4)) _
							Then
								sat = VB6Methods.Format6(Mid(locLinha, 458, 4), "000", 0, 0) / 100
							End If
							insalubridade = 0
							periculosidade = 0
							' A non-zero agent in characters 402-403 is read from the shared
							' snpAgenteNocivo table; its insalubridade and periculosidade
							' percentages are copied, and an unknown agent is an Erro.
							If Val(Mid(locLinha, 402, 2)) > 0 Then
								snpAgenteNocivo.Filter = "cdAgenteNocivo =" & Val(Mid(locLinha, 402, 2))
								' DAO's Filter affects only recordsets opened afterwards from
								' snpAgenteNocivo, which is why OpenRecordset is called right
								' after setting it.
								snpWork = snpAgenteNocivo.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
								If snpWork.EOF Then
									VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Agente Nocivo não Cadastrado => " & Mid(locLinha, 402, 2))
									IncluiFuncionario = False
									locErro = True
								Else
									If sat = 0 Then
										' The agent's rate is used only when the line gave no rate
										' of its own.
										sat = snpWork!pcSAT.Value
									End If
									insalubridade = snpWork!PcInsalubridade.Value
									periculosidade = snpWork!PcPericulosidade.Value
								End If
								snpWork.Close()
								' When no HistoricoAgenteNocivo row exists for the admission date,
								' a history entry is queued with the same pipe-delimited argument
								' layout as the fund-0 history above.
								locSQLHist = "Select * from HistoricoAgenteNocivo"
								locSQLHist = locSQLHist & " Where (cdMatricula = " & VB6Methods.Format6(Val(Mid(locLinha, 1, 7)), "0000000", 0, 0) & "/" & Val(Mid(locLinha, 23, 2))
								locSQLHist = locSQLHist & " and sqContrato = " & Val(Mid(locLinha, 23, 2))
								locSQLHist = locSQLHist & ") and DtHistorico = #" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
								If supCreateRecordset(locSQLHist, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
									If glbSnapShot.EOF Then

										glfHistorico = New clsHistorico
										glfHistorico.matricula = VB6Methods.Format6(Mid(locLinha, 1, 7), "0000000", 0, 0)
										glfHistorico.Seq_Contrato = Val(Mid(locLinha, 23, 2))
										glfHistorico.DataInicioHistorico = VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0)
										locString = ""
										locString = locString & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0)
										locString = locString & "|NULO|0|"
										If VB6Methods.IsNumeric6(Mid(locLinha, 539, 13)) Then
											locString = locString & Mid(locLinha, 539, 13)
										Else
											locString = locString & "0"
										End If

										glfHistorico.Servico(enuTipoHistorico.H_FundoPrevidencia & "|" & enuH_ServicoClasseHistorico.Servico_ImportaArquivo & "|" & locString, Nothing)
									End If
									glbSnapShot.Close()
								End If
							End If
							' cdCI comes from characters 404-414 when numeric, otherwise 0.
							If VB6Methods.IsNumeric6(Mid(locLinha, 404, 11)) Then
								glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Mid(locLinha, 404, 11))
							Else
								glbSQL = glbSQL & ", 0"
							End If
							glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(sat)
							glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(insalubridade)
							glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(periculosidade)
							' inSituacaoFuncional is 2 when characters 393-400 form a valid date
							' and 1 otherwise, which includes "00000000".
							If Not VB6Methods.IsDate6(VB6Methods.Format6(Mid(locLinha, 393, 8), "00/00/0000", 0, 0)) Then
								glbSQL = glbSQL & ", 1"
							Else
								glbSQL = glbSQL & ", 2"
							End If
							' The transfer, titular, entity and similar columns that follow
							' receive fixed 0 or space placeholders for every row.
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",' '"
							glbSQL = glbSQL & ",' '"
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",0"
							' nrCartaoValeTransp is read from characters 2230-2244 through
							' TrataCampoNulo with "V" and then converted to the numeric format
							' used in the SQL.
							glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(TrataCampoNulo(Mid(locLinha, 2230, 15), "V"))
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",0"
							' The last exam, next exam and contract end dates come from characters
							' 2163, 2171 and 2253, each eight characters long and converted by
							' TrataCampoNulo with "D".
							glbSQL = glbSQL & "," & TrataCampoNulo(Mid(locLinha, 2163, 8), "D")
							glbSQL = glbSQL & "," & TrataCampoNulo(Mid(locLinha, 2171, 8), "D")
							glbSQL = glbSQL & "," & TrataCampoNulo(Mid(locLinha, 2253, 8), "D")
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",' '"
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",0"
							glbSQL = glbSQL & ",0"
							' dtInclusao is the admission date, not the date the import runs.
							glbSQL = glbSQL & ", #" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"

							'inSeguroDesemprego
							If Trim(Mid(locLinha, 2930, 1)) = "S" Then
								' Yes flags are written as -1, the numeric value VB and Access use
								' for True; anything else is 0.
								glbSQL = glbSQL & ", -1"
							Else
								glbSQL = glbSQL & ",0"
							End If
							'inPossuiAcaoFiscal
							If Trim(Mid(locLinha, 2931, 1)) = "S" Then
								glbSQL = glbSQL & ", -1"
							Else
								glbSQL = glbSQL & ",0"
							End If
							'dtInicioCipa
							glbSQL = glbSQL & "," & TrataCampoNulo(Mid(locLinha, 2699, 8), "D")
							'dtFimCipa
							glbSQL = glbSQL & "," & TrataCampoNulo(Mid(locLinha, 2707, 8), "D")

							' locCdBanco is reset here, so from now on it reflects only the second
							' account; the bank-history block at the end reads it after this
							' point.
							locCdBanco = 0
							' Resolves the second account's bank (characters 2729-2731) and agency
							' (2732-2735) with the same scheme as the first: a zero code uses the
							' fields directly and creates any missing Banco, Agencia and
							' EnderecoAgencia rows, and any other code is translated through
							' ArrayBanco.
							If Val(Mid(locLinha, 2729, 3)) = 0 Then
								If Trim(Mid(locLinha, 1532, 3)) <> "" Then
									If Not VB6Methods.IsNumeric6(Mid(locLinha, 1532, 3)) Then
										VB6FileMethods.FilePrintLine6(2, "Erro - Matr. " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Número do Banco não Numérico = " & Mid(locLinha, 1532, 3))
										IncluiFuncionario = False
										locErro = True
										GoTo Fim_Funcionario
									End If
									If Not VB6Methods.IsNumeric6(Mid(locLinha, 1535, 4)) Then
										VB6FileMethods.FilePrintLine6(2, "Erro - Matr. " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Número da Agência não Numérico = " & Mid(locLinha, 1535, 4))
										IncluiFuncionario = False
										locErro = True
										GoTo Fim_Funcionario
									End If
								End If
								glbSQL = glbSQL & ", " & Val(Mid(locLinha, 2729, 3))
								glbSQL = glbSQL & ", " & Val(Mid(locLinha, 2732, 4))
								locSQL = "Select * from Banco"
								locSQL = locSQL & " where NrBanco =" & Val(Mid(locLinha, 2729, 3))
								If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
									IncluiFuncionario = False
									GoTo Fim_Funcionario
								End If
								If glbSnapShot.EOF Then
									locSQL = "INSERT INTO Banco "
									locSQL = locSQL & "(NrBanco, NmBanco,InModuloCalculoDigito,nrPesosCalculoDigito,InDvResto) VALUES ("
									locSQL = locSQL & Val(Mid(locLinha, 2729, 3)) & ", "
									locSQL = locSQL & "'" & Val(Mid(locLinha, 2729, 3)) & "',0,0,0)"
									If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then
										IncluiFuncionario = False
										GoTo Fim_Funcionario
									End If
								End If
								glbSnapShot.Close()
								locSQL = "Select * from Agencia"
								locSQL = locSQL & " where NrBanco =" & Val(Mid(locLinha, 2729, 3))
								locSQL = locSQL & " and   NrAgencia =" & Val(Mid(locLinha, 2732, 4))
								If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
									IncluiFuncionario = False
									GoTo Fim_Funcionario
								End If
								If glbSnapShot.EOF Then
									locSQL = "INSERT INTO Agencia "
									locSQL = locSQL & "(NrBanco, NrAgencia, DgAgencia, NmAgencia) VALUES ("
									locSQL = locSQL & Val(Mid(locLinha, 2729, 3)) & ", "
									locSQL = locSQL & Val(Mid(locLinha, 2732, 4)) & ", "
									locSQL = locSQL & "'" & Replace(TrataNulo(Mid(locLinha, 2736, 1), "S"), "'", "''") & "', "
									locSQL = locSQL & "'" & Val(Mid(locLinha, 2732, 4)) & "')"
									If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then
										IncluiFuncionario = False
										GoTo Fim_Funcionario
									End If
									locSQL = "INSERT INTO EnderecoAgencia "
									locSQL = locSQL & "(NrBanco, NrAgencia, DgAgencia, DsEndereco, DsComplemento, cdMunicipio, CdCep, CdLogradouro, NrSegmento, CdPais, cdUF, cdBairro, NrEndereco) VALUES ("
									locSQL = locSQL & Val(Mid(locLinha, 2729, 3)) & ", "
									locSQL = locSQL & Val(Mid(locLinha, 2732, 4)) & ", "
									locSQL = locSQL & "'" & Replace(TrataNulo(Mid(locLinha, 2737, 1), "S"), "'", "''") & "', "
									locSQL = locSQL & "' ', "
									locSQL = locSQL & "' ', "
									locSQL = locSQL & 0 & ", "
									locSQL = locSQL & 0 & ", "
									locSQL = locSQL & 0 & ", "
									locSQL = locSQL & 0 & ", "
									locSQL = locSQL & 0 & ", "
									locSQL = locSQL & 0 & ", "
									locSQL = locSQL & 0 & ", "
									locSQL = locSQL & 0 & ")"
									If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then
										IncluiFuncionario = False
										GoTo Fim_Funcionario
									End If
								End If
								glbSnapShot.Close()
							Else
								locBanco = False
								For locContador = 1 To VB6ArrayMethods.UBound6(ArrayBanco, 1)
									If ArrayBanco(locContador).campo1 = VB6Methods.Format6(Mid(locLinha, 2729, 3), "000", 0, 0) Then
										glbSQL = glbSQL & ", " & ArrayBanco(locContador).campo2
										locCdBanco = Val(ArrayBanco(locContador).campo2)
										locBanco = True
										Exit For
									End If
								Next
								If Not locBanco Then
									glbSQL = glbSQL & ", 0"
									glbSQL = glbSQL & ", 0"
								Else
									locSQL = "Select * from Agencia"
									locSQL = locSQL & " where nrBanco =" & Val(ArrayBanco(locContador).campo2)
									locSQL = locSQL & " and nrAgencia =" & Val(ArrayBanco(locContador).campo3)
									If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, locSnpAgencia) Then
										IncluiFuncionario = False
										GoTo Fim_Funcionario
									End If
									If Not locSnpAgencia.EOF Then
										glbSQL = glbSQL & ", " & locSnpAgencia!NrAgencia.Value
									Else
										glbSQL = glbSQL & ", " & 0
									End If
								End If
							End If
							' cdTipoContaCorrenteBanco2 comes from characters 2737-2740, and a
							' missing TipoContaCorrente row is created as for the first account.
							If Val(Mid(locLinha, 2737, 4)) > 0 Then
								glbSQL = glbSQL & ", " & Val(Mid(locLinha, 2737, 4))
								locSQL = "Select * from TipoContaCorrente"
								locSQL = locSQL & " where cdTipoContaCorrente =" & Val(Mid(locLinha, 2737, 4))
								If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
									IncluiFuncionario = False
									GoTo Fim_Funcionario
								End If
								If glbSnapShot.EOF Then
									locSQL = "INSERT INTO TipoContaCorrente "
									locSQL = locSQL & "(cdTipoContaCorrente, dsTipoContaCorrente) VALUES ("
									locSQL = locSQL & Val(Mid(locLinha, 2737, 4)) & ", "
									locSQL = locSQL & "'" & Val(Mid(locLinha, 2737, 4)) & "')"
									If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then
										IncluiFuncionario = False
										GoTo Fim_Funcionario
									End If
								End If
								glbSnapShot.Close()
							Else
								glbSQL = glbSQL & ", 0"
							End If
							' The second account number and digit come from characters 2715-2728,
							' split with the same separator rules as the first account. The same
							' length limits apply, and breaking one ends all further checks for
							' the line.
							loccpftermo = Trim(Mid(locLinha, 2715, 14))
							If InStr(loccpftermo, "-") > 0 Then
								locCCTermo = Mid(loccpftermo, 1, InStr(loccpftermo, "-") - 1)
								locDgCCTermo = Mid(loccpftermo, InStr(loccpftermo, "-") + 1, 9)
							Else
								If InStr(loccpftermo, "/") > 0 Then
									locCCTermo = Mid(loccpftermo, 1, InStr(loccpftermo, "/") - 1)
									locDgCCTermo = Mid(loccpftermo, InStr(loccpftermo, "/") + 1, 9)
								Else
									If Trim(loccpftermo) = "" Then
										locCCTermo = " "
										locDgCCTermo = " "
									Else
										locCCTermo = Mid(loccpftermo, 1, VB6Methods.Len6(loccpftermo) - 1)
										locDgCCTermo = Right(Trim(loccpftermo), 1)
									End If
								End If
							End If

							If VB6Methods.Len6(locDgCCTermo) > 2 Then
								VB6FileMethods.FilePrintLine6(2, "Erro - Matr. " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Dígito da Conta Corrente Banco 2 > 2 dígitos ")
								IncluiFuncionario = False
								locErro = True
							ElseIf VB6Methods.Len6(locCCTermo) > 12 Then
								VB6FileMethods.FilePrintLine6(2, "Erro - Matr. " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Tamanho Conta Corrente Banco 2 Maior que 12 Caracteres = " & locCCTermo)
								IncluiFuncionario = False
								locErro = True
							ElseIf VB6Methods.Len6(locDgCCTermo) > 2 Then
								VB6FileMethods.FilePrintLine6(2, "Erro - Matr. " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Tamanho Dígito Conta Corrente Banco 2 Maior que 2 Caracteres = " & locDgCCTermo)
								IncluiFuncionario = False
								locErro = True
							Else
								If Trim(locCCTermo) <> "" Then
									glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(locCCTermo, "S")) & Chr(34)
									glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(locDgCCTermo, "S")) & Chr(34)
								Else
									glbSQL = glbSQL & ", ' '"
									glbSQL = glbSQL & ", ' '"
								End If
								' cdTipoContaSalario comes from characters 2741-2744, and its
								' TipoContaCorrente row is created when missing.
								If Val(Mid(locLinha, 2741, 4)) > 0 Then
									glbSQL = glbSQL & ", " & Val(Mid(locLinha, 2741, 4))

									locSQL = "Select * from TipoContaCorrente"
									locSQL = locSQL & " where cdTipoContaCorrente =" & Val(Mid(locLinha, 2741, 4))
									If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
										IncluiFuncionario = False
										GoTo Fim_Funcionario
									End If
									If glbSnapShot.EOF Then
										locSQL = "INSERT INTO TipoContaCorrente "
										locSQL = locSQL & "(cdTipoContaCorrente, dsTipoContaCorrente) VALUES ("
										locSQL = locSQL & Val(Mid(locLinha, 2741, 4)) & ", "
										locSQL = locSQL & "'" & Val(Mid(locLinha, 2741, 4)) & "')"
										If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then
											IncluiFuncionario = False
											GoTo Fim_Funcionario
										End If
									End If
									glbSnapShot.Close()
								Else
									glbSQL = glbSQL & ", 0"
								End If
								' TpReabilitacao must be N, B or P, and inPagaDiaDesligamento must
								' be N or S; a blank field means "N". Unlike most checks, an
								' invalid value jumps straight to the end.
								If Not Trim(Mid(locLinha, 2745, 1)) = "" Then
									If Not (Trim(Mid(locLinha, 2745, 1)) = "N" Or Trim(Mid(locLinha, 2745, 1)) = "B" Or Trim(Mid(locLinha, 2745, 1)) = "P") Then
										VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Indicador de Tipo de Reabilitação, Inválido = " & Mid(locLinha, 2745, 1), SPC(0), "")
										IncluiFuncionario = False
										locErro = True
										GoTo Fim_Funcionario
									End If
									glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 2745, 1), "S")) & Chr(34)
								Else
									glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
								End If
								If Not Trim(Mid(locLinha, 2746, 1)) = "" Then
									If Not (Trim(Mid(locLinha, 2746, 1)) = "N" Or Trim(Mid(locLinha, 2746, 1)) = "S") Then
										VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Indicador de Pagamento do Dia do Desligamento, Inválido = " & Mid(locLinha, 2746, 1), SPC(0), "")
										IncluiFuncionario = False
										locErro = True
										GoTo Fim_Funcionario
									End If
									glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataCampoNulo(Mid(locLinha, 2746, 1), "S")) & Chr(34)
								Else
									glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
								End If
								'inSuspendeFaixa
								If Trim(Mid(locLinha, 2747, 1)) = "S" Then
									glbSQL = glbSQL & ", -1"
								Else
									glbSQL = glbSQL & ", 0"
								End If
								'inSuspendeCargo
								If Trim(Mid(locLinha, 2748, 1)) = "S" Then
									glbSQL = glbSQL & ", -1"
								Else
									glbSQL = glbSQL & ", 0"
								End If
								'dtInicioCargo
								glbSQL = glbSQL & "," & TrataCampoNulo(Mid(locLinha, 2749, 8), "D")
								'dtInicioNivel
								glbSQL = glbSQL & "," & TrataCampoNulo(Mid(locLinha, 2757, 8), "D")
								'dtInicioFaixa
								glbSQL = glbSQL & "," & TrataCampoNulo(Mid(locLinha, 2765, 8), "D")
								'dtInicioPeriodo13S
								glbSQL = glbSQL & "," & TrataCampoNulo(Mid(locLinha, 2773, 8), "D")
								'processo judicial admissao
								If Not Trim(Mid(locLinha, 2784, 20)) = "" Then
									' The admission lawsuit number in characters 2784-2803 is
									' looked up in ProcessoAdmJud in glbDatabase, not in the
									' company database. Only a failed query stops the import here;
									' an empty result does not.
									glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Trim(Mid(locLinha, 2784, 20))) & Chr(34)
									locSQL = "Select * from ProcessoAdmJud"
									locSQL = locSQL & " where nrProcesso =" & Chr(34) & supDuplicaAspas(Trim(Mid(locLinha, 2784, 20))) & Chr(34)
									If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
										VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Número Processo Judicial Admissão não cadastrado = " & Mid(locLinha, 2784, 20), SPC(0), "")
										IncluiFuncionario = False
										GoTo Fim_Funcionario
									End If
									glbSnapShot.Close()
								Else
									glbSQL = glbSQL & ", 0"
								End If

								'indAdmissao
								If Mid(locLinha, 2804, 1) = "2" Then
									glbSQL = glbSQL & ", 80002"            ' Transferência
								ElseIf Mid(locLinha, 2804, 1) = "3" Then
									glbSQL = glbSQL & ", 80003"            ' Transferência da adquirente
								Else
									' Any value other than "2" or "3", blank included, falls
									' through to 80001.
									glbSQL = glbSQL & ", 80001"            ' Admitido pela primeira vez
								End If

								'IndProvimento
								If Mid(locLinha, 2805, 1) = "2" Then
									glbSQL = glbSQL & ", 84002"            ' Nomeação
								ElseIf Mid(locLinha, 2805, 1) = "3" Then
									glbSQL = glbSQL & ", 84003"            ' reingresso de dirigente sindical
								Else
									glbSQL = glbSQL & ", 84001"            ' posse em cargo efetivo
								End If

								'tpcontrato
								If Mid(locLinha, 2806, 1) = "2" Then
									glbSQL = glbSQL & ", 87002"            ' contrato temporario
								Else
									glbSQL = glbSQL & ", 87001"
								End If

								' A temporary contract (character 2806 is "2") needs reason 1 or 2
								' in character 2807, written as 83001 or 83002; any other value
								' ends the method. Other contracts write 0.
								If Mid(locLinha, 2806, 1) = "2" Then
									If Not (Trim(Mid(locLinha, 2807, 1)) = "1" Or Trim(Mid(locLinha, 2807, 1)) = "2") Then
										VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Código do motivo de contrato temporário, Inválido = " & Mid(locLinha, 2807, 1), SPC(0), "")
										IncluiFuncionario = False
										locErro = True
										GoTo Fim_Funcionario
									End If
									If Mid(locLinha, 2807, 1) = "1" Then
										glbSQL = glbSQL & ", 83001"
									ElseIf Mid(locLinha, 2807, 1) = "2" Then
										glbSQL = glbSQL & ", 83002"
									End If
								Else
									glbSQL = glbSQL & ", 0"
								End If

								' The activity nature is read only from lines longer than 2698
								' characters and only for bonds whose tpRegimeContrato is "C". For
								' those, character 2808 must be 1 (40001) or 2 (40002), or the
								' import stops.
								If VB6Methods.Len6(locLinha) > 2698 Then
									Dim locEmpregoPublicoConcurso As Boolean = False
									If locCdVinculoEmpregaticio > 0 Then
										locEmpregoPublicoConcurso = True
										locSQL = "Select * from VinculoEmpregaticio"
										locSQL = locSQL & " where tpRegimeContrato = " & Chr(34) & supDuplicaAspas("C") & Chr(34)
										locSQL = locSQL & " and  cdVinculoEmpregaticio =" & locCdVinculoEmpregaticio
										If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, snpWork) Then
											IncluiFuncionario = False
											GoTo Fim_Funcionario
										End If
										If snpWork.EOF Then
											locEmpregoPublicoConcurso = False
										End If
										snpWork.Close()
									End If
									If locEmpregoPublicoConcurso Then
										If Trim(Mid(locLinha, 2808, 1)) = "1" Then
											glbSQL = glbSQL & ", 40001"             ' admissão do pessoal por concurso público
										ElseIf Trim(Mid(locLinha, 2808, 1)) = "2" Then
											glbSQL = glbSQL & ", 40002"             ' cargo em comissão
										Else
											VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Código da natureza atividade, Inválido = " & Mid(locLinha, 2808, 1), SPC(0), "")
											IncluiFuncionario = False
											locErro = True
											GoTo Fim_Funcionario
										End If
									Else
										glbSQL = glbSQL & ", 0"
									End If
								Else
									glbSQL = glbSQL & ", 0"
								End If

								'dsSalarioVariavel
								glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(Mid(locLinha, 2809, 90), "S")) & Chr(34)
								'dtNomeacao
								glbSQL = glbSQL & "," & TrataCampoNulo(Mid(locLinha, 2899, 8), "D")
								'tpreintegracao
								If Not Mid(locLinha, 17, 6) = "000000" Then
									' Only reintegrated contracts (characters 17-22 not all zeros)
									' need a reintegration type. A blank or zero digit in
									' character 2907 ends the method, and the digits 6 to 8 write
									' 0.
									If Val(Trim(Mid(locLinha, 2907, 1))) <= 0 Or Trim(Mid(locLinha, 2907, 1)) = "" Then
										VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Código do tipo de reintegração (eSocial), Inválido = " & Mid(locLinha, 2907, 1), SPC(0), "")
										IncluiFuncionario = False
										locErro = True
										GoTo Fim_Funcionario
									Else
										If Mid(locLinha, 2907, 1) = "1" Then
											glbSQL = glbSQL & ", 121001"             ' Judicial
										ElseIf Mid(locLinha, 2907, 1) = "2" Then
											glbSQL = glbSQL & ", 121002"             ' Administrativa
										ElseIf Mid(locLinha, 2907, 1) = "3" Then
											glbSQL = glbSQL & ", 121003"             ' Judicial/Administrativa/norma coletiva
										ElseIf Mid(locLinha, 2907, 1) = "4" Then
											glbSQL = glbSQL & ", 121004"             ' Termo de Acordo
										ElseIf Mid(locLinha, 2907, 1) = "5" Then
											glbSQL = glbSQL & ", 121005"             ' Carta devidamente fundamentada do servidor
										ElseIf Mid(locLinha, 2907, 1) = "9" Then
											glbSQL = glbSQL & ", 121006"             ' Outros
										Else
											glbSQL = glbSQL & ", 0"
										End If
									End If
								Else
									glbSQL = glbSQL & ", 0"
								End If
								'processo judicial reintegração
								If Not Mid(locLinha, 17, 6) = "000000" And Not Trim(Mid(locLinha, 2907, 20)) = "" Then
									' The reintegration lawsuit number is read from characters
									' 2908-2927 and checked in ProcessoAdmJud in the same way as
									' the admission one.
									glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Trim(Mid(locLinha, 2908, 20))) & Chr(34)
									locSQL = "Select * from ProcessoAdmJud"
									locSQL = locSQL & " where nrProcesso =" & Chr(34) & supDuplicaAspas(Trim(Mid(locLinha, 2908, 20))) & Chr(34)
									If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
										VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Número Processo Judicial Reintegração não cadastrado = " & Mid(locLinha, 2907, 20), SPC(0), "")
										IncluiFuncionario = False
										GoTo Fim_Funcionario
									End If
									glbSnapShot.Close()
								Else
									glbSQL = glbSQL & ", 0"
								End If
								'numero da lei de anistia
								If Not Mid(locLinha, 17, 6) = "000000" And Mid(locLinha, 2907, 1) = "2" Then
									' The anistia law code is read only when reintegration type
									' "2" is set. Character 2928 must be 1 to 6; any other value
									' ends the method.
									If Trim(Mid(locLinha, 2928, 1)) = "1" Then
										glbSQL = glbSQL & ", 122001"             ' Lei 10420
									ElseIf Trim(Mid(locLinha, 2928, 1)) = "2" Then
										glbSQL = glbSQL & ", 122002"             ' Lei 10.559
									ElseIf Trim(Mid(locLinha, 2928, 1)) = "3" Then
										glbSQL = glbSQL & ", 122003"             ' EC 11 17
									ElseIf Trim(Mid(locLinha, 2928, 1)) = "4" Then
										glbSQL = glbSQL & ", 122004"             ' Lei 8878
									ElseIf Trim(Mid(locLinha, 2928, 1)) = "5" Then
										glbSQL = glbSQL & ", 122005"             ' Lei 10.514
									ElseIf Trim(Mid(locLinha, 2928, 1)) = "6" Then
										glbSQL = glbSQL & ", 122006"             ' Lei 8921
									Else
										VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Número da lei de anistia (eSocial), Inválido = " & Mid(locLinha, 2928, 1), SPC(0), "")
										IncluiFuncionario = False
										locErro = True
										GoTo Fim_Funcionario
									End If
								Else
									glbSQL = glbSQL & ", 0"
								End If
								' For reintegrated contracts, character 2929 must be S (123001) or
								' N (123002); other contracts write 0.
								If Not Mid(locLinha, 17, 6) = "000000" Then
									If Trim(Mid(locLinha, 2929, 1)) = "S" Then
										glbSQL = glbSQL & ", 123001"
									ElseIf Trim(Mid(locLinha, 2929, 1)) = "N" Then
										glbSQL = glbSQL & ", 123002"
									Else
										VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & "Indicador para Remunerações do Período pagas em Juizo conforme Tabela do eSocial, Inválido = " & Mid(locLinha, 2929, 1), SPC(0), "")
										IncluiFuncionario = False
										locErro = True
										GoTo Fim_Funcionario
									End If
								Else
									glbSQL = glbSQL & ", 0"
								End If
								'grau de exposição
								glbSQL = glbSQL & " , 148002 "
								' Closes the value list. The INSERT is sent only when no Erro was
								' logged for this line, and a failed execution leaves the result
								' False.
								glbSQL = glbSQL & ")"
								If Not locErro Then
									If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then
										IncluiFuncionario = False
										GoTo Fim_Funcionario
									End If
									' Keeps locdtCompetencia_Maior as the latest admission across
									' lines, storing this admission date as dd/mm/yyyy when the
									' comparison ranks it later.
									If VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/yyyy", 0, 0) > _
										VB6Methods.Format6(locdtCompetencia_Maior, "YYYYMM", 0, 0) Then
										locdtCompetencia_Maior = VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0)
									End If
									'datas do tempo de serviço
									s = "null"
									x = "null"
									' The earlier admission (characters 376-381) and dismissal
									' (382-387) are mmyyyy values turned into the first of their
									' month, so "011990" gives "01/01/1990". Values that do not
									' parse produce only an Aviso and stay "null".
									If Not (Mid(locLinha, 376, 6) = "000000" Or Trim(Mid(locLinha, 376, 6)) = "") Then
										If Not VB6Methods.IsDate6(VB6Methods.Format6("01" & Mid(locLinha, 376, 6), "00/00/0000", 0, 0)) Then
											VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Data de Admissão Anterior Inválida " & Mid(locLinha, 376, 6))
										Else
											s = VB6Methods.Format6("01" & Mid(locLinha, 376, 6), "00/00/0000", 0, 0)
										End If
									End If
									If Not (Mid(locLinha, 382, 6) = "000000" Or Trim(Mid(locLinha, 382, 6)) = "") Then
										If Not VB6Methods.IsDate6(VB6Methods.Format6("01" & Mid(locLinha, 382, 6), "00/00/0000", 0, 0)) Then
											VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Data de Demissão Anterior Inválida " & Mid(locLinha, 382, 6))
										Else
											x = VB6Methods.Format6("01" & Mid(locLinha, 382, 6), "00/00/0000", 0, 0)
										End If
									End If
									' The contract row now exists, so the result is True from here
									' unless the history lookups below reset it.
									IncluiFuncionario = True
									' tem ends True only when both dates parsed; a single date
									' produces an Aviso and no row.
									If s <> "null" Or x <> "null" Then
										tem = True
										If Not VB6Methods.IsDate6(s) Then
											VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Data de Admissão Anterior não Informada " & Mid(locLinha, 376, 6))
											tem = False
										End If
										If Not VB6Methods.IsDate6(x) Then
											VB6FileMethods.FilePrintLine6(2, "Aviso - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 23, 2) & " Data de Demissão Anterior não Informada " & Mid(locLinha, 382, 6))
											tem = False
										End If
									End If
									' Inserts one service-time row with sequence 0, running from s
									' to x and with tpMovimento 2. If this insert fails, the
									' method exits still returning True.
									If tem Then
										glbSQL = "INSERT INTO HistoricoTempoServicoContr ("
										glbSQL = glbSQL & "cdPessoa, "
										glbSQL = glbSQL & "CdMatricula, "
										glbSQL = glbSQL & "sqContrato, "
										glbSQL = glbSQL & "dtDe, "
										glbSQL = glbSQL & "nrSequencia, "
										glbSQL = glbSQL & "dtAte, "
										glbSQL = glbSQL & "inFaixaTempo, "
										glbSQL = glbSQL & "inTempoServico, "
										glbSQL = glbSQL & "tpMovimento) "
										glbSQL = glbSQL & "VALUES ("
										glbSQL = glbSQL & supConverteNumeroFormatoAmericano(Loccdpessoa)
										glbSQL = glbSQL & ", " & Val(Mid(locLinha, 1, 7))
										glbSQL = glbSQL & ", " & Val(Mid(locLinha, 23, 2))
										glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(s, "mm/dd/yyyy", 0, 0) & "#"
										glbSQL = glbSQL & ", 0"
										glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(x, "mm/dd/yyyy", 0, 0) & "#"
										glbSQL = glbSQL & ", " & "-1"
										glbSQL = glbSQL & ", " & "-1"
										glbSQL = glbSQL & ",  " & "2"
										glbSQL = glbSQL & ")"
										If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iCreatable, glbPlataforma) Then
											GoTo Fim_Funcionario
										End If
									End If

								End If

								' History is written only after a successful insert. glfHistorico
								' is reused and given this contract's matrícula and sequence.
								If IncluiFuncionario Then
									Dim locLocal As Short
									glfHistorico.matricula = VB6Methods.Format6(Mid(locLinha, 1, 7), "0000000", 0, 0)
									glfHistorico.Seq_Contrato = Val(Mid(locLinha, 23, 2))
									locLocal = 0
									' The payroll lotação is looked up again after any
									' renumbering, so a local assigned above is now visible.
									locSobrenome = Trim(Mid(locLinha, 2359, 50))
									locSQL = "Select * from Lotacao "
									If LocExcluiFuncionarios Then
										locSQL = locSQL & " where cdOrganograma = 99"
									Else
										locSQL = locSQL & " where cdOrganograma = 1"
									End If
									locSQL = locSQL & " and cdLotacao ='" & Replace(locSobrenome, "'", "''") & "'"
									locSQL = locSQL & " and nrNivel =" & LocMaiorNivelLot

									If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, locSnpLotacao) Then
										IncluiFuncionario = False
									Else
										If Not locSnpLotacao.EOF Then
											If Not (locSnpLotacao!cdlocal.Value = 0) Then
												glbParametro = locSnpLotacao!cdlocal.Value
											End If
										End If
										' With a payslip lotação, locLocal ends as
										' CShort(glbParametro) whenever that lotação exists.
										' glbParametro then holds the payroll lotação's non-zero
										' local, or, failing that, the last value it was given
										' earlier. Without a payslip lotação, locLocal is the
										' payroll lotação's cdlocal.
										If Trim(Mid(locLinha, 2180, 50)) <> "" Then
											locSobrenome = Mid(locLinha, 28, 3)
											locSQL = "Select * from Lotacao "
											If LocExcluiFuncionarios Then
												locSQL = locSQL & " where cdOrganograma = 99"
											Else
												locSQL = locSQL & " where cdOrganograma = 1"
											End If
											locSQL = locSQL & " and cdLotacao ='" & Replace(Trim(Mid(locLinha, 2180, 50)), "'", "''") & "'"
											locSQL = locSQL & " and nrNivel =" & LocMaiorNivelLot

											supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma, locSnpLotacao)
											If Not locSnpLotacao.EOF Then
												If Not (locSnpLotacao!cdlocal.Value = 0) Then
													locLocal = locSnpLotacao!cdlocal.Value
												End If
												locLocal = CShort(glbParametro)
											End If
											locSnpLotacao.Close()
										Else
											If Not locSnpLotacao.EOF Then
												locLocal = locSnpLotacao!cdlocal.Value
											End If
											locSnpLotacao.Close()
										End If
										'data historico movimento de inclusão
										glfHistorico.DataInicioHistorico = VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "dd/mm/yyyy", 0, 0)
										' The history services form a chain: the first one that
										' fails sets LocCancela and the remaining ones are
										' skipped.
										If Not glfHistorico.Servico(enuTipoHistorico.H_Lotacao & "|" & enuH_ServicoClasseHistorico.Servico_Grava & "|" & locLocal, Nothing) Then
											LocCancela = True
										Else
											' The cargo history arguments go in a
											' Scripting.Dictionary with CompareMode 1 (text
											' compare), so keys match regardless of case.
											' dtHistorico is the first of the admission month; for
											' example, 15/03/1998 gives 01/03/1998.
											Dim proprieds As Object = VB6Methods.CreateObject6("Scripting.Dictionary", "")
											proprieds.CompareMode = 1
											locString = "propriedades"
											proprieds("nrServico") = enuTipoHistorico.H_Cargo
											proprieds("Acao") = enuH_ServicoClasseHistorico.Servico_Grava
											proprieds("dtHistorico") = VB6Methods.Format6("01/" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
											proprieds("dtValidade") = "NULO"
											proprieds("CdMotivo") = 1
											proprieds("CdCargo") = VB6Methods.Format6(Mid(locLinha, 212, 4), "0000", 0, 0)
											' Repeats the CargoSalarioFaixa level check from the
											' INSERT step, passing the raw level text or 0.
											If VB6Methods.IsNumeric6(Mid(locLinha, 2781, 3)) Then
												locSQL = "Select * from CargoSalarioFaixa"
												locSQL = locSQL & " where cdCargo =" & Val(Mid(locLinha, 212, 4))
												locSQL = locSQL & "   and cdEstruturaSalarial =" & locestruturaSalarialLimite
												locSQL = locSQL & "   and cdGrupoFaixaSalarial =" & locCdGrupoFaixaSalarialLimite
												locSQL = locSQL & "   and nrSequenciaFaixa =" & locCdSequenciaFaixaSalarialNV
												locSQL = locSQL & "   and nrNivelCargo =" & Val(Mid(locLinha, 2781, 3))
												If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_iSnapshot, glbPlataforma) Then
													IncluiFuncionario = False
													GoTo Fim_Funcionario
												End If
												If Not glbSnapShot.EOF Then
													proprieds("nrNivelCargo") = Mid(locLinha, 2781, 3)
												Else
													proprieds("nrNivelCargo") = 0
												End If
												glbSnapShot.Close()
											Else
												proprieds("nrNivelCargo") = 0
											End If
											proprieds("CdFuncaoCargo") = TrataNulo(Mid(locLinha, 1590, 6), "S")
											proprieds("sqVaga") = 0
											proprieds("cdAgenteNocivo") = Mid(locLinha, 402, 2)

											If Not glfHistorico.Servico(enuTipoHistorico.H_Cargo & "|" & enuH_ServicoClasseHistorico.Servico_Grava & "|" & locString, proprieds) Then
												LocCancela = True
											Else
												proprieds = Nothing
												locString = VB6Methods.Format6("01/" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
												' The vínculo history gets the bond code worked out
												' earlier. The agente nocivo history that follows
												' gets the code from characters 402-403, dated the
												' first of the admission month.
												If Not glfHistorico.Servico(enuTipoHistorico.H_Vinculo & "|" & enuH_ServicoClasseHistorico.Servico_Grava & "|" & Val(locCdVinculoEmpregaticio), Nothing) Then
													LocCancela = True
												Else
													glfHistorico.DataInicioHistorico = VB6Methods.Format6("01/" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
													If Not glfHistorico.Servico(enuTipoHistorico.H_AgenteNocivo & "|" & enuH_ServicoClasseHistorico.Servico_Grava & "|" & Val(Mid(locLinha, 402, 2)), Nothing) Then
														LocCancela = True
													Else
														glfHistorico.DataInicioHistorico = VB6Methods.Format6("01/" & VB6Methods.Format6(DateValue(VB6Methods.Format6(Mid(locLinha, 111, 8), "00/00/0000", 0, 0)), "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
														' The first account is split again because
														' locCCTermo and locDgCCTermo were overwritten while
														' the second account was being parsed.
														loccpftermo = Trim(Mid(locLinha, 40, 14))
														If InStr(loccpftermo, "-") > 0 Then
															locCCTermo = Mid(loccpftermo, 1, InStr(loccpftermo, "-") - 1)
															locDgCCTermo = Mid(loccpftermo, InStr(loccpftermo, "-") + 1, 9)
														Else
															If InStr(loccpftermo, "/") > 0 Then
																locCCTermo = Mid(loccpftermo, 1, InStr(loccpftermo, "/") - 1)
																locDgCCTermo = Mid(loccpftermo, InStr(loccpftermo, "/") + 1, 9)
															Else
																If Trim(loccpftermo) = "" Then
																	locCCTermo = " "
																	locDgCCTermo = " "
																Else
																	locCCTermo = Mid(loccpftermo, 1, VB6Methods.Len6(loccpftermo) - 1)
																	locDgCCTermo = Right(Trim(loccpftermo), 1)
																End If
															End If
														End If
														proprieds = VB6Methods.CreateObject6("Scripting.Dictionary", "")
														proprieds.CompareMode = 1
														locString = "propriedades"
														proprieds("nrServico") = enuTipoHistorico.H_Bancario
														proprieds("Acao") = enuH_ServicoClasseHistorico.Servico_ImportaArquivo
														proprieds("cdBeneficiario") = 0
														proprieds("tpPensao") = 0
														' The bank history uses the raw bank and agency at
														' characters 1532-1538, not the ArrayBanco
														' translation. Its account type follows the
														' cdTipoContaCorrente rules, with locCdBanco as set
														' by the second-account lookup.
														proprieds("NrBancoCC") = Val(Mid(locLinha, 1532, 3))
														proprieds("NrAgenciaCC") = Val(Mid(locLinha, 1535, 4))
														proprieds("NrContaCorrente") = TrataNulo(locCCTermo, "S")
														proprieds("DgContaCorrente") = TrataNulo(locDgCCTermo, "S")
														If locCdBanco = 38 Then
															If Mid(locLinha, 1468, 2) = "0001" _
															Or Mid(locLinha, 1468, 2) = "0003" _
															Or Mid(locLinha, 1468, 2) = "0005" Then
																proprieds("TpContaCC") = Mid(locLinha, 1466, 4)
															Else
																If Val(Mid(locLinha, 152, 9)) > 0 And Val(Mid(locLinha, 152, 9)) < 999999998 Then
																	proprieds("TpContaCC") = 1
																Else
																	If Mid(locLinha, 152, 9) = "000000000" Then
																		proprieds("TpContaCC") = 3
																	Else
																		If Mid(locLinha, 152, 9) = "999999999" Then
																			proprieds("TpContaCC") = 5
																		Else
																			proprieds("TpContaCC") = 0
																		End If
																	End If
																End If
															End If
														Else
															If Val(Mid(locLinha, 1466, 4)) > 0 Then
																proprieds("TpContaCC") = Mid(locLinha, 1466, 4)
															Else
																proprieds("TpContaCC") = 0
															End If
														End If
														' A failed bank-history call only sets LocCancela,
														' and the result stays True.
														If Not glfHistorico.Servico(enuTipoHistorico.H_Bancario & "|" & enuH_ServicoClasseHistorico.Servico_ImportaArquivo & "|" & locString, proprieds) Then
															LocCancela = True
														End If
													End If
												End If
											End If
										End If
									End If
								End If
							End If
						End If
					End If
				End If
			End If
		End If

' Every GoTo lands here, and the function returns whatever IncluiFuncionario holds at that moment.
Fim_Funcionario:

	End Function

End Class
