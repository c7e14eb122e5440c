' Validates a proposed new admission date for the employee loaded in glfFuncionario, reading the
' new date, current date, field label and calling form from glfParametros. The main routine first
' runs blocking checks: the monthly calculation must be open, the date must be valid and differ
' from the current one, it must respect rescission and reintegration dates, and it must fit the
' payroll month and the earliest financial-record month. It then runs non-blocking checks for
' dependent records dated before the new date. Every problem goes through zzzCritica, which raises
' the Critica event and lets the handler decide whether to stop. The per-table helpers query the
' company database and return True when no row starts before the given date.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class clsFuncionario

	''' <summary>
	''' Returns True when no flagged critique occurred. Each blocking check sets wTeveCritica and
	''' calls zzzCritica with parInterrompe True. If the handler answers to stop, it jumps to the
	''' exit label, which turns the flag into False.
	''' </summary>
	Private Function zzzDataAdmissao_Verifica() As Boolean
		On Error GoTo 0
		
		Dim wTeveCritica As Boolean
		
		'010000 'verifica se cálculo está fechado
		zzzDataAdmissao_Verifica = False
		wTeveCritica = False
		' A nonzero result from VerificaCalculoFechado is treated as a closed calculation. The
		' user may still choose to continue past this critique.
		If VerificaCalculoFechado(0, 9) <> 0 Then
			wTeveCritica = True
			zzzDataAdmissao_Verifica = zzzCritica("O cálculo mensal deve estar aberto para movimentação.", True)
			If Not (zzzDataAdmissao_Verifica) Then
				GoTo zzzDataAdmissao_Verifica_Sair
			End If
		End If
		
		'050000 'verifica se existe funcionário selecionado
		If (glfFuncionario Is Nothing) Then
			' A missing employee does not set wTeveCritica. When the handler stops, Exit Function
			' returns zzzCritica's False directly and skips the exit label.
			zzzDataAdmissao_Verifica = zzzCritica("Funcionário inexistente, Matrícula/Contrato = " & glfParametros("cdMatricula") & "/" & glfParametros("sqContrato"), True)
			If Not (zzzDataAdmissao_Verifica) Then
				Exit Function
			End If
		End If
		
		'060000 'verifica se a data está no formato dia/mês/ano
		If Not (IsDate6(glfParametros("dtAdmissaoNova"))) Then
			wTeveCritica = True
			zzzDataAdmissao_Verifica = zzzCritica("A " & glfParametros("CampoAdmissao") & " é inválida.", True)
			If Not (zzzDataAdmissao_Verifica) Then
				GoTo zzzDataAdmissao_Verifica_Sair
			End If
		End If
		
		' The year is formatted to text and compared numerically, so any date before 1753 is
		' rejected with the same message as an unparseable date.
		If Format6(glfParametros("dtAdmissaoNova"), "yyyy", 0, 0) < 1753 Then
			wTeveCritica = True
			zzzDataAdmissao_Verifica = zzzCritica("A " & glfParametros("CampoAdmissao") & " é inválida.", True)
			If Not (zzzDataAdmissao_Verifica) Then
				GoTo zzzDataAdmissao_Verifica_Sair
			End If
		End If
		
		' Both dates are formatted to the day, so only the calendar day is compared with the
		' current admission date.
		If Format6(glfParametros("dtAdmissaoNova"), "mm/dd/yyyy", 0, 0) = Format6(glfParametros("dtAdmissao"), "mm/dd/yyyy", 0, 0) Then
			wTeveCritica = True
			zzzDataAdmissao_Verifica = zzzCritica("A " & glfParametros("CampoAdmissao") & " é igual a Data de Admissão atual.", True)
			If Not (zzzDataAdmissao_Verifica) Then
				GoTo zzzDataAdmissao_Verifica_Sair
			End If
		End If
		
		'080000 'verifica se a data de admissão é menor do que a data de rescisão
		'090000 'verifica se a data de admissão é menor do que a data de reintegração
		If IsDate6(glfFuncionario.FieldByName("dtRescisao").Value) Then
			' YYYYMMDD text sorts in date order, for example 20200115 < 20200201. A new date equal
			' to the rescission date passes because the test is strictly greater.
			If Format6(glfParametros("dtAdmissaoNova"), "YYYYMMDD", 0, 0) > Format6(glfFuncionario.FieldByName("dtRescisao").Value, "YYYYMMDD", 0, 0) Then
				wTeveCritica = True
				zzzDataAdmissao_Verifica = zzzCritica("A " & glfParametros("CampoAdmissao") & " " & Format6(glfParametros("dtAdmissaoNova"), "dd/mm/yyyy", 0, 0) & " deve ser menor do que a data de rescisão " & Format6(glfFuncionario.FieldByName("dtRescisao").Value, "dd/mm/yyyy", 0, 0) & ".", True)
				If Not (zzzDataAdmissao_Verifica) Then
					GoTo zzzDataAdmissao_Verifica_Sair
				End If
			End If
		End If
		If IsDate6(glfFuncionario.FieldByName("dtReintegracao").Value) Then
			' Here the test is >=, so the new date must fall strictly before the reintegration
			' date.
			If Format6(glfParametros("dtAdmissaoNova"), "YYYYMMDD", 0, 0) >= Format6(glfFuncionario.FieldByName("dtReintegracao").Value, "YYYYMMDD", 0, 0) Then
				wTeveCritica = True
				zzzDataAdmissao_Verifica = zzzCritica("A " & glfParametros("CampoAdmissao") & " " & Format6(glfParametros("dtAdmissaoNova"), "dd/mm/yyyy", 0, 0) & " deve ser menor do que a data de reintegração " & Format6(glfFuncionario.FieldByName("dtReintegracao").Value, "dd/mm/yyyy", 0, 0) & ".", True)
				If Not (zzzDataAdmissao_Verifica) Then
					GoTo zzzDataAdmissao_Verifica_Sair
				End If
			End If
		End If
		
		'010000 ALTERAÇÃO DE ACORDO COM A NOVA DATA DE ADMISSÃO
		If Not (IsDate6(glfFuncionario.FieldByName("dtInclusao").Value)) Then
			' This writes the placeholder into the employee record itself. Its month, 299912, is
			' later than any payroll month, so a missing inclusion date always ends in the
			' "greater than payroll month" critique below.
			glfFuncionario.FieldByName("dtInclusao").Value = "31/12/2999"
		End If
		' This block runs only when the inclusion month differs from the payroll month in
		' glfDataFolha. Months are compared as yyyymm text.
		If Format6(glfFuncionario.FieldByName("dtInclusao").Value, "yyyymm", 0, 0) <> Format6(glfDataFolha, "yyyymm", 0, 0) Then
			If Format6(glfFuncionario.FieldByName("dtInclusao").Value, "yyyymm", 0, 0) < Format6(glfDataFolha, "yyyymm", 0, 0) Then
				' The rules below apply only when an earliest financial-record month exists and is
				' earlier than the payroll month.
				If Not (glfDataMenorFichaFinanceira = "" OrElse Format6(glfDataMenorFichaFinanceira, "yyyymm", 0, 0) >= Format6(glfDataFolha, "yyyymm", 0, 0)) Then
					' From this form the change is refused outright, and the user is pointed to
					' the dedicated maintenance function.
					If glfParametros("Formulario") = "frmRegistroEmpregado" Then
						wTeveCritica = True
						zzzDataAdmissao_Verifica = zzzCritica("Para alterar a Data de Admissão, utilize a funcionalidade:" & Chr(13) & "Manutenção da Data de Admissão.", True)
						If zzzDataAdmissao_Verifica Then
						Else
							GoTo zzzDataAdmissao_Verifica_Sair
						End If
					Else
						' The new admission month may not be later than the earliest
						' financial-record month. For example, with the record at 202003, a new
						' date in 202004 is rejected.
						If Not (Format6(glfParametros("dtAdmissaoNova"), "yyyymm", 0, 0) <= Format6(glfDataMenorFichaFinanceira, "yyyymm", 0, 0)) Then
							wTeveCritica = True
							' The wording depends on the case. When the earliest record month is
							' the inclusion month, "less than or equal" is allowed; otherwise the
							' message asks for "less than".
							If Format6(glfDataMenorFichaFinanceira, "yyyymm", 0, 0) = Format6(glfFuncionario.FieldByName("dtInclusao").Value, "yyyymm", 0, 0) Then
								zzzDataAdmissao_Verifica = zzzCritica("A " & glfParametros("CampoAdmissao") & " deverá ser menor ou igual à data de competência da Ficha Financeira " & Format6(glfDataMenorFichaFinanceira, "mm/yyyy", 0, 0), True)
								If zzzDataAdmissao_Verifica Then
								Else
									GoTo zzzDataAdmissao_Verifica_Sair
								End If
							Else
								zzzDataAdmissao_Verifica = zzzCritica("A " & glfParametros("CampoAdmissao") & " deverá ser menor que a data de competência da Ficha Financeira " & Format6(glfDataMenorFichaFinanceira, "mm/yyyy", 0, 0), True)
								If zzzDataAdmissao_Verifica Then
								Else
									GoTo zzzDataAdmissao_Verifica_Sair
								End If
							End If
						Else
							' Landing exactly on the earliest record month is accepted only if
							' that is also the inclusion month. For example, with inclusion
							' 202002, record 202003 and new date 202003, a critique is raised.
							If Format6(glfParametros("dtAdmissaoNova"), "yyyymm", 0, 0) = Format6(glfDataMenorFichaFinanceira, "yyyymm", 0, 0) Then
								If Format6(glfParametros("dtAdmissaoNova"), "yyyymm", 0, 0) = Format6(glfFuncionario.FieldByName("dtInclusao").Value, "yyyymm", 0, 0) Then
									
								Else
									zzzDataAdmissao_Verifica = zzzCritica("A " & glfParametros("CampoAdmissao") & " deverá ser menor que a data de competência da Ficha Financeira " & Format6(glfDataMenorFichaFinanceira, "mm/yyyy", 0, 0), True)
									If zzzDataAdmissao_Verifica Then
									Else
										GoTo zzzDataAdmissao_Verifica_Sair
									End If
								End If
							End If
						End If
					End If
				End If
			Else
				' An inclusion month later than the payroll month blocks the change regardless of
				' the new date.
				If Format6(glfFuncionario.FieldByName("dtInclusao").Value, "yyyymm", 0, 0) > Format6(glfDataFolha, "yyyymm", 0, 0) Then
					wTeveCritica = True
					zzzDataAdmissao_Verifica = zzzCritica("Não é possível alterar a Data de Admissão para Data de Inclusão maior que a competência da folha.", True)
					If Not (zzzDataAdmissao_Verifica) Then
						GoTo zzzDataAdmissao_Verifica_Sair
					End If
				End If
			End If
		End If
		'_TRATAMENTO DE CRITICAS PARA REGISTROS DE QUAIS PODEM CONTER DATAS DE ADMISSÃO ALTERADAS
		'**********************************************************************************************************
		'********************************** FREQUENCIA
		If zzzDataAdmissao_Falta(glfParametros("cdMatricula"), glfParametros("sqContrato"), glfParametros("dtAdmissaoNova")) = 0 Then
			wTeveCritica = True
			zzzCritica("Existe frequência com início menor do que a " & glfParametros("CampoAdmissao"), False)
		End If
		'********************************** HISTORICO DE AFASTAMENTO
		If zzzDataAdmissao_Afastamento(glfParametros("cdMatricula"), glfParametros("sqContrato"), glfParametros("dtAdmissaoNova")) = 0 Then
			wTeveCritica = True
			zzzCritica("Existe afastamento menor do que a " & glfParametros("CampoAdmissao"), False)
		End If
		'********************************** CONTRATOS
		If zzzDataAdmissao_Contrato(glfParametros("cdMatricula"), glfParametros("sqContrato"), glfParametros("dtAdmissaoNova")) = 0 Then
			wTeveCritica = True
			zzzCritica("Existe movimento de contrato com início menor do que a " & glfParametros("CampoAdmissao"), False)
		End If
		'********************************** CEDENCIA
		If zzzDataAdmissao_Cedencia(glfParametros("cdMatricula"), glfParametros("sqContrato"), glfParametros("dtAdmissaoNova")) = 0 Then
			wTeveCritica = True
			zzzCritica("Existe cedência com início menor do que a " & glfParametros("CampoAdmissao"), False)
		End If
		'********************************** VALE TRANSPORTE
		If zzzDataAdmissao_ValeTransporte(glfParametros("cdMatricula"), glfParametros("sqContrato"), glfParametros("dtAdmissaoNova")) = 0 Then
			wTeveCritica = True
			zzzCritica("Existe movimento de vale transporte com início menor do que a " & glfParametros("CampoAdmissao"), False)
		End If
		'********************************** AVALIAÇÃO DE DESEMPENHO
		If zzzDataAdmissao_AvaliacaoDesempenho(glfParametros("cdMatricula"), glfParametros("sqContrato"), glfParametros("dtAdmissaoNova")) = 0 Then
			wTeveCritica = True
			zzzCritica("Existe avaliação de desempenho com início menor do que a " & glfParametros("CampoAdmissao"), False)
		End If
		'********************************** ATO LEGAL
		If zzzDataAdmissao_AtoLegal(glfParametros("cdMatricula"), glfParametros("sqContrato"), glfParametros("dtAdmissaoNova")) = 0 Then
			wTeveCritica = True
			zzzCritica("Existe movimento de ato legal com início menor do que a " & glfParametros("CampoAdmissao"), False)
		End If
		'********************************** MOVIMENTO FIXO
		If zzzDataAdmissao_Fixo(glfParametros("cdMatricula"), glfParametros("sqContrato"), Format6("01/" & Format6(glfParametros("dtAdmissaoNova"), "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)) = 0 Then
			wTeveCritica = True
			zzzCritica("Existe movimento fixo com início menor do que a " & glfParametros("CampoAdmissao"), False)
		End If
		'********************************** MOVIMENTO ESCALA
		If zzzDataAdmissao_Escala(glfParametros("cdMatricula"), glfParametros("sqContrato"), glfParametros("dtAdmissaoNova")) = 0 Then
			wTeveCritica = True
			zzzCritica("Existe movimento escala com início menor do que a " & glfParametros("CampoAdmissao"), False)
		End If
		'********************************** BENEFICIO TEMPO DE SERVIÇO
		If zzzDataAdmissao_TempoServico(glfParametros("cdMatricula"), glfParametros("sqContrato"), glfParametros("dtAdmissaoNova")) = 0 Then
			wTeveCritica = True
			zzzCritica("Existe concessão de Benefício de Tempo de Serviço com data menor do que a " & glfParametros("CampoAdmissao"), False)
		End If
		'********************************** FERIAS
		If zzzDataAdmissao_Ferias(glfParametros("cdMatricula"), glfParametros("sqContrato"), glfParametros("dtAdmissaoNova")) = 0 Then
			wTeveCritica = True
			zzzCritica("Existe concessão de Férias data menor do que a " & glfParametros("CampoAdmissao"), False)
		End If
		
' Every blocking stop jumps here, so the result always reflects wTeveCritica rather than the last
' zzzCritica answer.
zzzDataAdmissao_Verifica_Sair: 
		If wTeveCritica Then
			zzzDataAdmissao_Verifica = False
		Else
			zzzDataAdmissao_Verifica = True
		End If
		
		Exit Function
		
	End Function

	''' <summary>
	''' Raises Critica with the message and the interrupt flag. Returns False only when wResposta
	''' comes back True after the event, which callers read as "stop checking".
	''' </summary>
	Private Function zzzCritica(parMsg As String, parInterrompe As Boolean) As Boolean
		
		Dim wResposta As Boolean
		zzzCritica = True
		RaiseEvent Critica(parMsg, parInterrompe, wResposta)
		If wResposta Then
			zzzCritica = False
		End If
	End Function

	''' <summary>
	''' Passes an informational message to listeners through the Notifica event, with no reply
	''' expected.
	''' </summary>
	Private Sub zzzNotifica(parMsg As String)
		RaiseEvent Notifica(parMsg)
	End Sub

	''' <summary>
	''' Returns True when the employee contract has no MovimentoFrequencia row whose dtInicio is
	''' before parData. A failed query leaves the result False.
	''' </summary>
	Private Function zzzDataAdmissao_Falta(parMatricula As Integer, parContrato As Short, parData As String) As Boolean
        ' PARAMETROS DO VERIFICADOR
        'EMPRESA:PARAMETRO('NOMEEMPRESA')

        Const NOME_AREA As String = "Data de Admissão"
        Const NOME_TABELA As String = "MovimentoFrequencia"
        Const SQL_BASE As String = "SELECT cdmatricula FROM MovimentoFrequencia"

        Dim wRegistro As VBLibrary.DAORecordset
        Dim wRetorno1 As Integer

        zzzDataAdmissao_Falta = False

        ' The date goes into the SQL as a #mm/dd/yyyy# literal built from text, so parData must be
        ' parseable by Format6.
        wRetorno1 = supCreateRecordset(SQL_BASE & " WHERE cdmatricula = " & parMatricula & " AND sqContrato = " & parContrato & " AND dtInicio < #" & Format6(parData, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, wRegistro)
        ' The recordset is read and closed only when supCreateRecordset returns -1. Any other
        ' return skips both steps.
        If wRetorno1 = -1 Then
            If Not wRegistro.EOF Then
                zzzDataAdmissao_Falta = False
            Else
                zzzDataAdmissao_Falta = True
            End If
            wRegistro.Close()
        End If

    End Function

	''' <summary>
	''' Works the same way as zzzDataAdmissao_Falta, but tests HistoricoAfastamento on
	''' dtInicioAfastamento.
	''' </summary>
	Private Function zzzDataAdmissao_Afastamento(parMatricula As Integer, parContrato As Short, parData As String) As Boolean
        ' PARAMETROS DO VERIFICADOR
        'EMPRESA:PARAMETRO('NOMEEMPRESA')

        Const NOME_AREA As String = "Data de Admissão"
        Const NOME_TABELA As String = "HistoricoAfastamento"
        Const SQL_BASE As String = "SELECT cdmatricula FROM HistoricoAfastamento"

        Dim wRegistro As VBLibrary.DAORecordset
        Dim wRetorno1 As Integer

        zzzDataAdmissao_Afastamento = False

        wRetorno1 = supCreateRecordset(SQL_BASE & " WHERE cdmatricula = " & parMatricula & " AND sqContrato = " & parContrato & " AND dtInicioAfastamento < #" & Format6(parData, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, wRegistro)
        If wRetorno1 = -1 Then
            If Not wRegistro.EOF Then
                zzzDataAdmissao_Afastamento = False
            Else
                zzzDataAdmissao_Afastamento = True
            End If
            wRegistro.Close()
        End If

    End Function

End Class
