Imports System.ComponentModel
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Public Class clrEventoFuncionario
	Inherits SUControlador
	''' <summary>
	''' Inner index of the duplicate-row check in sbbButtonBar_Grava.
	''' </summary>
	Private glfX As Integer
	''' <summary>
	''' Shared row index used by the loops in sbbButtonBar_Grava and by excluilinha. Because it is a
	''' field, no loop that uses it may call another routine that also loops on it.
	''' </summary>
	Private glfContador As Short
	''' <summary>
	''' Set in Form_Load and consumed by the first Form_Paint, so the form is reset only once after
	''' it is first shown.
	''' </summary>
	Private glfPrimeiraVez As Boolean
	''' <summary>
	''' Holds the one-character nature code that the event lookup returns. It is compared against
	''' "C" (contractual) and "P" (personal) to reject an event of the wrong kind.
	''' </summary>
	Private glfNatureza As New VB6FixedString(1)
	''' <summary>
	''' Compared with entered dates in trgEvento_CellValidate, after both are formatted as YYYYMMDD
	''' numbers.
	''' </summary>
	Private glfDtAdmissao As New VB6FixedString(12)
	Private glfDtNascto As New VB6FixedString(12)
    ''' <summary>
    ''' Event, occurrence and cycle length in months of the periodic exam, read from Empresa in
    ''' Form_Load. They stay 0 when that query returns no row.
    ''' </summary>
    Private glfCdEventoExame As Short
    Private glfCdEventoOcorExame As Short
    Private glfNrCiclo As Short
    ''' <summary>
    ''' Nonzero after MostraEventos loads a row carrying the exam event and occurrence.
    ''' sbbButtonBar_Grava clears it when a saved row still carries that pair. If it is still
    ''' nonzero after the inserts, the employee's exam dates are set to null.
    ''' </summary>
    Private glfInExcluiEventoExame As Short
	''' <summary>
	''' Text of the audit entry built for each deleted, inserted or changed row before it is passed
	''' to supLogAtualizacao.
	''' </summary>
	Private glfDescricaoLog As String = ""

	''' <summary>
	''' Helper bound to the name, matricula and contract fields. Its events (AposSelecaoCompleta,
	''' NomeAntesLeave, MatriculaAntesLeave) are handled at the end of this class.
	''' </summary>
	Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

	''' <summary>
	''' One grid row, kept entirely as strings. Grid columns 1 to 9 map in order to DataInicio,
	''' DataFim, Evento, its description, Ocorrencia, its description, Nivel, its description and
	''' Anotacoes.
	''' </summary>
	Friend Structure EventoFuncional
		Dim DataInicio As String
		Dim DataFim As String
		Dim Evento As String
		Dim DescricaodoEvento As String
		Dim Ocorrencia As String
		Dim DescricaodaOcorrencia As String
		Dim Nivel As String
		Dim DescricaodoNivel As String
		Dim Anotacoes As String
	End Structure
	''' <summary>
	''' Rows exactly as loaded by MostraEventos. sbbButtonBar_Grava compares it with glfEvento to
	''' decide what to log as deleted, inserted or changed.
	''' </summary>
	Private glfArrayAnterior() As EventoFuncional
	''' <summary>
	''' Working rows behind the grid. Index n is grid row n, slot 0 stays unused, and the last row
	''' is usually the blank one added by IncluiNovaLinha.
	''' </summary>
	Private glfEvento() As EventoFuncional

    Public WithEvents cboNatureza As ISUComboBox
    Public WithEvents txtNmFuncionario As ISUMask
    Public WithEvents CmdBotaoConsultaEspecifica_001 As ISUCommandButton
    Public WithEvents CmdBotaoConsultaEspecifica_000 As ISUCommandButton
    Public WithEvents txtCdMatricula As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents TrgEvento As ISUGrid
    Public WithEvents Label1_003 As ISULabel
    Public WithEvents mskSqContrato As ISUMask

    ''' <summary>
    ''' The form passed in is handed to the base controller, which exposes it as Form to the methods
    ''' below.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

	''' <summary>
	''' Applies the chosen nature when the combo loses focus. Pessoal hides the matricula fields and
	''' shows the name lookup button. Contratual shows the matricula fields. Either choice enables
	''' the name and grid and disables the combo through EnablePessoa(True).
	''' </summary>
	Public Sub cboNatureza_Leave() 
        Try

            If supValidaCampo(cboNatureza) = False Then Exit Sub

            cboNatureza.ListIndex = CShort(cboNatureza.ListIndex)

            If cboNatureza.ListIndex = 1 Then
                DoEvents6()

                EnablePessoa(True)
                supVoltaCampo(txtNmFuncionario)
                ProtegeMatricula()
                CmdBotaoConsultaEspecifica_001.Visible = True
            ElseIf cboNatureza.ListIndex = 0 Then
                DesProtegeMatricula()
                DoEvents6()

                EnablePessoa(True)
            ElseIf cboNatureza.ListIndex = -1 Then
                supVoltaCampo(cboNatureza)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Both lookup buttons share one handler. The branch taken there depends on cboNatureza, not on
    ''' the index passed.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_000_Click()
        CmdBotaoConsultaEspecifica_Click(0)
    End Sub
    Public Sub CmdBotaoConsultaEspecifica_001_Click()
        CmdBotaoConsultaEspecifica_Click(1)
    End Sub
    ''' <summary>
    ''' Runs the shared lookup dialog through supConsultaTabela. The query, title, columns and
    ''' return fields are set in glb variables first. The choice comes back in glbItemSelect, and
    ''' supRetiraRetorno pulls out the extra return values in order. The pointer is restored in
    ''' Finally on every path.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_Click(ByRef Index As Short)

		Try
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
			glbTituloConsulta = "Evento"
			glbNomeTabela = "EventoFuncional"

			' Contractual lookup lists only employee contracts that already have at least one
			' EventoFuncional row for the same matricula and contract. It returns matricula,
			' contract and person.
			If cboNatureza.ListIndex = 0 Then
				glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"
				glbNomeColunas = "[Nome] [Matrícula] [Contrato]  "
				glbTamanhoColunas = "30 9 5 "
				glbRetorno = "cdmatricula sqContrato cdPessoa"
				glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.cdPessoa, Pessoa.nmFuncionario from Pessoa, Funcionario"
				glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
				glbSQL = glbSQL & " and EXISTS(select EventoFuncional.cdMatricula from EventoFuncional "
				glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = EventoFuncional.cdMatricula"
				glbSQL = glbSQL & "                      and Funcionario.sqContrato = EventoFuncional.sqContrato))"
			Else
                ' Personal lookup lists each person once, and only if some EventoFuncional row
                ' carries that cdPessoa.
                glbCampo = "@[nmFuncionario]"
                glbNomeColunas = "[Nome] "
                glbTamanhoColunas = "30 "
                glbRetorno = "cdPessoa nmFuncionario"
                glbSQL = "Select distinct Pessoa.cdPessoa, Pessoa.nmFuncionario from Pessoa, Funcionario"
                glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
                glbSQL = glbSQL & " and EXISTS(select EventoFuncional.cdMatricula from EventoFuncional "
                glbSQL = glbSQL & "                   where (Funcionario.cdPessoa = EventoFuncional.cdPessoa))"
                glbSQL = glbSQL & " order by nmfuncionario"

			End If
			supConsultaTabela("", Nothing)

			If cboNatureza.ListIndex = 0 Then

				' An empty glbItemSelect means the dialog was closed without a choice. Values are
				' taken in the order glbRetorno lists them: matricula, then contract, and what is
				' left in glbItemSelect is cdPessoa.
				If glbItemSelect <> "" Then
					glbCdMatricula = supRetiraRetorno
					glbSqContrato = supRetiraRetorno
					glbCdPessoa = glbItemSelect
					supVoltaCampo(txtCdMatricula)
					' Hands the selected keys to the selection helper so the name and matricula
					' fields are filled from them.
					SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
				Else
					supVoltaCampo(txtCdMatricula)
				End If

			Else

				If glbItemSelect <> "" Then
					' Personal lookup returns cdPessoa first, and the remaining glbItemSelect is
					' the name.
					glbCdPessoa = supRetiraRetorno
					glbnmFuncionario = glbItemSelect
					supVoltaCampo(txtNmFuncionario)
					SelecaoFuncionario.CarregarPessoa(glbCdPessoa)
				Else
					supVoltaCampo(txtNmFuncionario)
				End If

			End If

		Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub
	''' <summary>
	''' Saves the grid. First every row is validated and focus is sent to the first bad cell. Then
	''' save permission is checked. Inside a transaction, each difference from the loaded snapshot
	''' is logged, all stored events of this nature are deleted, the current rows are inserted, and
	''' the exam dates are updated. Any failed statement rolls back and clears the form through
	''' SaidaGravacao.
	''' </summary>
	Public Sub sbbButtonBar_Grava()

		Dim glfPontEventoInstrucao As Short
		Dim LA1 As Short
		Dim Sql As New System.Text.StringBuilder

		' An upper bound of 0 means only the unused slot exists, so there is nothing to save.
		If UBound6(glfEvento, 1) = 0 Then Exit Sub
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		On Error GoTo Trata_Erro

        ' Contractual events are keyed by matricula and contract, so a matricula is required
        ' before anything is checked.
        If cboNatureza.ListIndex = 0 And CStr(txtCdMatricula.Text) = "" Then
            supSMsgBox("Falta Informar o número da Matrícula.", vbExclamation)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

		' Stops at the first row whose start date and event are both empty, which is normally the
		' trailing blank row. A row with only one of the two filled still reaches the
		' mandatory-field messages below.
		For glfContador = 1 To UBound6(glfEvento, 1)
			If glfEvento(glfContador).DataInicio = "" And glfEvento(glfContador).Evento = "" Then Exit For
			If glfEvento(glfContador).DataInicio <> "" Then
				If IsDate6(glfEvento(glfContador).DataInicio) = False Then
					supSMsgBox("Data inválida.", vbExclamation)
					TrgEvento.RowIndex = glfContador
					TrgEvento.ColumnIndex = 1
					supVoltaCampo(TrgEvento)
					Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				Else
					' Dates are compared as eight-digit YYYYMMDD numbers, so a start one day after
					' today gives a larger number and is rejected.
					If Val(Format6(glfEvento(glfContador).DataInicio, "YYYYMMDD", 0, 0)) > Format6(Now, "YYYYMMDD", 0, 0) Then
						supSMsgBox("Data não pode ser maior que " & Format6(Now, "DD/MM/YYYY", 0, 0) & " (" & Format6(glfEvento(glfContador).DataInicio, "dd/mm/yyyy", 0, 0) & ").", vbExclamation)
						TrgEvento.RowIndex = glfContador
						TrgEvento.ColumnIndex = 1
						supVoltaCampo(TrgEvento)
						Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
						Exit Sub
					End If
				End If
			Else
				supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
				TrgEvento.RowIndex = glfContador
				TrgEvento.ColumnIndex = 1
				supVoltaCampo(TrgEvento)
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			If glfEvento(glfContador).Evento <> "" Then
				' ProcuraEvento returns empty when the event code does not exist. Otherwise
				' supRetiraRetorno gives the description first and then the nature code, and that
				' order is relied on here.
				glbItemSelect = ProcuraEvento(CStr(CShort(glfEvento(glfContador).Evento)))
				If glbItemSelect = "" Then
					supSMsgBox("Evento não cadastrado.", vbExclamation)
					TrgEvento.RowIndex = glfContador
					TrgEvento.ColumnIndex = 3
					supVoltaCampo(TrgEvento)
					Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				Else
					glfEvento(glfContador).DescricaodoEvento = supRetiraRetorno
					glfNatureza.Value = supRetiraRetorno
					' An event must match the selected nature: a "C" event is refused on the
					' personal screen and a "P" event on the contractual screen.
					If cboNatureza.ListIndex = 1 And glfNatureza.Value = "C" Then
						supSMsgBox("Este Evento é Contratual.", vbExclamation)
						TrgEvento.RowIndex = glfContador
						TrgEvento.ColumnIndex = 3
						supVoltaCampo(TrgEvento)
						Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
						Exit Sub
					Else
						If cboNatureza.ListIndex = 0 And glfNatureza.Value = "P" Then
							supSMsgBox("Este Evento é Pessoal.", vbExclamation)
							TrgEvento.RowIndex = glfContador
							TrgEvento.ColumnIndex = 3
							supVoltaCampo(TrgEvento)
							Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
							Exit Sub
						ElseIf cboNatureza.ListIndex = 1 And CShort(glfEvento(glfContador).Evento) = glbcdEventoInstrucao Then
							If glfPontEventoInstrucao <> 0 Then
								supSMsgBox("Existe mais de um Grau de Instrução.", vbExclamation)
								TrgEvento.RowIndex = glfContador
								TrgEvento.ColumnIndex = 1
								supVoltaCampo(TrgEvento)
								Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
								Exit Sub
							Else
								glfPontEventoInstrucao = True
							End If
						End If
					End If
				End If
			Else
				supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
				TrgEvento.RowIndex = glfContador
				TrgEvento.ColumnIndex = 3
				supVoltaCampo(TrgEvento)
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			' An occurrence is mandatory and must exist for the row's event.
			' ProcuraEventoOcorrencia and supRetiraRetorno yield its description, which is empty
			' when the occurrence is not found.
			If glfEvento(glfContador).Ocorrencia <> "" Then
				glbItemSelect = ProcuraEventoOcorrencia(CStr(CShort(glfEvento(glfContador).Evento)), CStr(CShort(glfEvento(glfContador).Ocorrencia)))
				glfEvento(glfContador).DescricaodaOcorrencia = supRetiraRetorno
				If glfEvento(glfContador).DescricaodaOcorrencia = "" Then
                    supSMsgBox("Ocorrência não cadastrada.", vbExclamation)
                    TrgEvento.RowIndex = glfContador
                    TrgEvento.ColumnIndex = 5
                    supVoltaCampo(TrgEvento)
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            Else
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                TrgEvento.RowIndex = glfContador
                TrgEvento.ColumnIndex = 5
                supVoltaCampo(TrgEvento)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' A blank or zero level is accepted without checks. A nonzero level needs the event
            ' and occurrence pair to have levels at all (Tem_Nivel) and must itself exist.
            If Val(glfEvento(glfContador).Nivel) <> 0 Then
                If Tem_Nivel(glfEvento(glfContador).Evento, glfEvento(glfContador).Ocorrencia) = True Then
                    glfEvento(glfContador).DescricaodoNivel = ProcuraEventoNivel(CStr(CShort(glfEvento(glfContador).Evento)), CStr(CShort(glfEvento(glfContador).Ocorrencia)), CStr(CShort(glfEvento(glfContador).Nivel)))
                    If glfEvento(glfContador).DescricaodoNivel = "" Then
                        supSMsgBox("Nível não cadastrado.", vbExclamation)
                        TrgEvento.RowIndex = glfContador
                        TrgEvento.ColumnIndex = 7
                        supVoltaCampo(TrgEvento)
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                Else
                    supSMsgBox("Nível inválido para a Ocorrência.", vbExclamation)
                    TrgEvento.RowIndex = glfContador
                    TrgEvento.ColumnIndex = 7
                    supVoltaCampo(TrgEvento)
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If
            ' Rejects a row when another non-blank row has the same start date, event, occurrence
            ' and level. The end date and annotations are not part of this comparison.
            For glfX = 1 To UBound6(glfEvento, 1)
                If glfEvento(glfX).DataInicio <> "" And glfX <> glfContador Then
                    If glfEvento(glfX).DataInicio = glfEvento(glfContador).DataInicio And glfEvento(glfX).Evento = glfEvento(glfContador).Evento And glfEvento(glfX).Ocorrencia = glfEvento(glfContador).Ocorrencia And glfEvento(glfX).Nivel = glfEvento(glfContador).Nivel Then
                        supSMsgBox("Data e Códigos iguais.", vbExclamation)
                        TrgEvento.RowIndex = glfContador
                        TrgEvento.ColumnIndex = 1
                        supVoltaCampo(TrgEvento)
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                End If
            Next
        Next glfContador

		' Authorization is checked only after validation, and before the transaction starts.
		If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
			Exit Sub
		End If

		supBeginTrans()

		Dim tipoOperacao As Short = 0

		' Each loaded row with no current row matching on start, end, event, occurrence and level
		' is logged as a deletion (EXC). Annotations are left out of this match, so a row whose
		' only change is its annotation is not logged here.
		For LA1 = 1 To UBound6(glfArrayAnterior, 1)
			tipoOperacao = 3
			For glfContador = 1 To UBound6(glfEvento, 1)
				If glfArrayAnterior(LA1).DataInicio = glfEvento(glfContador).DataInicio And glfArrayAnterior(LA1).DataFim = glfEvento(glfContador).DataFim And glfArrayAnterior(LA1).Evento = glfEvento(glfContador).Evento And glfArrayAnterior(LA1).Ocorrencia = glfEvento(glfContador).Ocorrencia And glfArrayAnterior(LA1).Nivel = glfEvento(glfContador).Nivel Then
					tipoOperacao = 0
					Exit For
				End If
			Next

			If tipoOperacao = 3 Then
				glfDescricaoLog = "EXC EVENTO-" & If(cboNatureza.ListIndex = 1, "PESSOAL", "CONTRATUAL") & "- Matrícula:" & glbCdMatricula
				glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & CStr(glbSqContrato)
				glfDescricaoLog = glfDescricaoLog & " ;Pessoa:" & CStr(glbCdPessoa)
				glfDescricaoLog = glfDescricaoLog & " ;Data:" & glfArrayAnterior(LA1).DataInicio
				glfDescricaoLog = glfDescricaoLog & " ;Evento:" & CStr(glfArrayAnterior(LA1).Evento) & "-" & CStr(glfArrayAnterior(LA1).DescricaodoEvento)
				glfDescricaoLog = glfDescricaoLog & " ;Ocorrencia:" & CStr(glfArrayAnterior(LA1).Ocorrencia) & "-" & CStr(glfArrayAnterior(LA1).DescricaodaOcorrencia)
				glfDescricaoLog = glfDescricaoLog & " ;Nivel:" & CStr(glfArrayAnterior(LA1).Nivel) & "-" & CStr(glfArrayAnterior(LA1).DescricaodoNivel)
				glfDescricaoLog = glfDescricaoLog & " ;Observacao:" & CStr(glfArrayAnterior(LA1).Anotacoes)
                supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
            End If
        Next

		' Classifies each non-blank current row: 1 means no loaded row matches, so it is logged as
		' an insertion (INC); 2 means a loaded row matches but the annotations differ, so it is
		' logged as a change (ALT); 0 means unchanged and is not logged. For example, the same key
		' with annotation "a" before and "b" now gives 2.
		For glfContador = 1 To UBound6(glfEvento, 1)
			If glfEvento(glfContador).DataInicio <> "" Then
				tipoOperacao = 1
				For LA1 = 1 To UBound6(glfArrayAnterior, 1)
					If glfArrayAnterior(LA1).DataInicio = glfEvento(glfContador).DataInicio And glfArrayAnterior(LA1).DataFim = glfEvento(glfContador).DataFim And glfArrayAnterior(LA1).Evento = glfEvento(glfContador).Evento And glfArrayAnterior(LA1).Ocorrencia = glfEvento(glfContador).Ocorrencia And glfArrayAnterior(LA1).Nivel = glfEvento(glfContador).Nivel Then
						tipoOperacao = 0
						If glfArrayAnterior(LA1).Anotacoes <> glfEvento(glfContador).Anotacoes Then
							tipoOperacao = 2
						End If
						Exit For
					End If
				Next

				If tipoOperacao = 1 Then
					glfDescricaoLog = "INC EVENTO-" & If(cboNatureza.ListIndex = 1, "PESSOAL", "CONTRATUAL") & "- Matrícula:" & glbCdMatricula
					glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & CStr(glbSqContrato)
					glfDescricaoLog = glfDescricaoLog & " ;Pessoa:" & CStr(glbCdPessoa)
					glfDescricaoLog = glfDescricaoLog & " ;Data de Início:" & glfEvento(glfContador).DataInicio
					glfDescricaoLog = glfDescricaoLog & " ;Data de Fim:" & glfEvento(glfContador).DataFim
					glfDescricaoLog = glfDescricaoLog & " ;Evento:" & CStr(glfEvento(glfContador).Evento) & "-" & CStr(glfEvento(glfContador).DescricaodoEvento)
					glfDescricaoLog = glfDescricaoLog & " ;Ocorrencia:" & CStr(glfEvento(glfContador).Ocorrencia) & "-" & CStr(glfEvento(glfContador).DescricaodaOcorrencia)
					glfDescricaoLog = glfDescricaoLog & " ;Nivel:" & CStr(glfEvento(glfContador).Nivel) & "-" & CStr(glfEvento(glfContador).DescricaodoNivel)
					glfDescricaoLog = glfDescricaoLog & " ;Observacao:" & CStr(glfEvento(glfContador).Anotacoes)

					' The result of the log call is not acted on, so a failed log entry does not
					' stop the save.
					If supLogAtualizacao((sbbButtonBar.Menu), glfDescricaoLog) = False Then
					End If


				ElseIf tipoOperacao = 2 Then
					' The ALT entry reports the old values. LA1 still points at the matching
					' loaded row because the search ended with Exit For.
					glfDescricaoLog = "ALT EVENTO-" & If(cboNatureza.ListIndex = 1, "PESSOAL", "CONTRATUAL") & "- Matrícula:" & glbCdMatricula
					glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & CStr(glbSqContrato)
					glfDescricaoLog = glfDescricaoLog & " ;Pessoa:" & CStr(glbCdPessoa)
					glfDescricaoLog = glfDescricaoLog & " ;Data de Início:" & glfArrayAnterior(LA1).DataInicio
					glfDescricaoLog = glfDescricaoLog & " ;Data de Fim:" & glfArrayAnterior(LA1).DataFim
					glfDescricaoLog = glfDescricaoLog & " ;Evento:" & CStr(glfArrayAnterior(LA1).Evento) & "-" & CStr(glfArrayAnterior(LA1).DescricaodoEvento)
					glfDescricaoLog = glfDescricaoLog & " ;Ocorrencia:" & CStr(glfArrayAnterior(LA1).Ocorrencia) & "-" & CStr(glfArrayAnterior(LA1).DescricaodaOcorrencia)
					glfDescricaoLog = glfDescricaoLog & " ;Nivel:" & CStr(glfArrayAnterior(LA1).Nivel) & "-" & CStr(glfArrayAnterior(LA1).DescricaodoNivel)
					glfDescricaoLog = glfDescricaoLog & " ;Observacao:" & CStr(glfArrayAnterior(LA1).Anotacoes)
                    supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
                End If
            End If
        Next
        ' Removes every stored event of the selected nature for this person, joined to Evento to
        ' filter on inNaturezaEvento. Contractual deletes are narrowed to the matricula and
        ' contract. The inserts below then rewrite the full current list.
        Sql.Clear()

        Sql.Append("DELETE EventoFuncional.* FROM  EventoFuncional, Evento ")
        Sql.Append(" WHERE EventoFuncional.cdEvento = Evento.cdEvento")

        If cboNatureza.ListIndex = 0 Then
            Sql.Append(String.Format(" and cdMatricula = {0}", Val(glbCdMatricula)))
            Sql.Append(String.Format(" and sqContrato = {0}", glbSqContrato))
        End If

        Sql.Append(String.Format(" AND EventoFuncional.cdPessoa = {0}", glbCdPessoa))

        Sql.Append(String.Format(" AND Evento.inNaturezaEvento = ""{0}""", If(cboNatureza.ListIndex = 0, "C", "P")))

        If Not supCreateRecordset(Sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REdeDIRETO, glbPlataforma) Then
            supRollback()
            SaidaGravacao()
            Exit Sub
        End If

        ' Inserts stop at the first row without a start date, which is the trailing blank row.
        For glfContador = 1 To UBound6(glfEvento, 1)
            If glfEvento(glfContador).DataInicio = "" Then
                Exit For
            Else
                Sql.Clear()

                Sql.Append("INSERT INTO EventoFuncional (")
                Sql.Append("CdPessoa, ")
                Sql.Append("DtEventoOcorrencia, ")
                Sql.Append("DtFimOcorrencia, ")
                Sql.Append("CdEvento, ")
                Sql.Append("CdOcorrencia, ")
                Sql.Append("CdNivel, ")
                Sql.Append("CdMatricula, ")
                Sql.Append("SqContrato, ")
                Sql.Append("DsObservacao) VALUES (")
                Sql.Append(String.Concat(CStr(CDbl(glbCdPessoa)), ", "))
                ' Grid dates are day/month/year. They are written as #-delimited literals in
                ' month/day/year order.
                Sql.Append(String.Format("#{0}#, ", Format6(glfEvento(glfContador).DataInicio, "mm/dd/yyyy", 0, 0)))

                ' The end date is optional, and anything that is not a valid date is stored as
                ' Null.
                If IsDate6(glfEvento(glfContador).DataFim) Then
                    Sql.Append(String.Format("#{0}#, ", Format6(glfEvento(glfContador).DataFim, "mm/dd/yyyy", 0, 0)))
                Else
                    Sql.Append("Null, ")
                End If
                Sql.Append(String.Format("{0}, ", CShort(glfEvento(glfContador).Evento)))
                Sql.Append(String.Format("{0}, ", CShort(glfEvento(glfContador).Ocorrencia)))
                Sql.Append(String.Format("{0}, ", Val(glfEvento(glfContador).Nivel)))

                ' Personal events carry no contract, so matricula and contract are stored as 0.
                If cboNatureza.ListIndex = 1 Then
                    Sql.Append("0, ")
                    Sql.Append("0, ")
                Else
                    Sql.Append(String.Format("{0}, ", Val(glbCdMatricula)))
                    Sql.Append(String.Format("{0}, ", glbSqContrato))
                End If

                ' The annotation is wrapped in double quotes, and supDuplicaAspas doubles any
                ' embedded quotes so the literal stays intact.
                Sql.Append(String.Format("""{0}"")", supDuplicaAspas(CStr(TrataNulo(glfEvento(glfContador).Anotacoes, "S")))))

                If Not supCreateRecordset(Sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REdeDIRETO, glbPlataforma) Then
                    supRollback()
                    SaidaGravacao()
                    Exit Sub
                End If

                ' When a saved row carries the exam event and occurrence, the loaded-exam flag is
                ' cleared. Last exam is set to the row's start, and next exam to that start plus
                ' glfNrCiclo months (a cycle of 12 gives one year later). When several rows
                ' qualify, the last one in grid order wins.
                If glfCdEventoExame = CShort(glfEvento(glfContador).Evento) And glfCdEventoOcorExame = CShort(glfEvento(glfContador).Ocorrencia) Then
                    glfInExcluiEventoExame = 0
                    Sql.Clear()

                    Sql.Append("update Funcionario")
                    Sql.Append(String.Format(" set DtUltimoExame = #{0}#", Format6(glfEvento(glfContador).DataInicio, "mm/dd/yyyy", 0, 0)))
                    Sql.Append(String.Format(", DtProximoExame = #{0}#", Format6(DateAdd6("m", glfNrCiclo, glfEvento(glfContador).DataInicio), "mm/dd/yyyy", 0, 0)))
                    Sql.Append(String.Format(" where cdMatricula = {0}", Val(glbCdMatricula)))
                    Sql.Append(String.Format(" and sqContrato = {0}", glbSqContrato))

                    If Not supCreateRecordset(Sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REdeDIRETO, glbPlataforma) Then
                        supRollback()
                        SaidaGravacao()
                        Exit Sub
                    End If
                End If
            End If
        Next


        ' The flag is still set when the loaded rows had an exam event and no saved row has one,
        ' so the exam dates are cleared.
        If glfInExcluiEventoExame <> 0 Then
            Sql.Clear()
            Sql.Append("update Funcionario")
            Sql.Append(" set DtUltimoExame = null")
            Sql.Append(", DtProximoExame = null")
            Sql.Append(String.Format(" where cdMatricula = {0}", Val(glbCdMatricula)))
            Sql.Append(String.Format(" and sqContrato = {0}", glbSqContrato))

            If Not supCreateRecordset(Sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REdeDIRETO, glbPlataforma) Then
                supRollback()
                SaidaGravacao()
                Exit Sub
            End If
        End If

        ' Commits only after every delete, insert and update has succeeded.
        supCommitTrans()

		DeletaFiltroResultadoCod(0, 0, 21)
		Call SaidaGravacao()

        Exit Sub
' supVerificaErro decides how to handle the error: 1 retries the failing statement with Resume,
' and 2 clears the form and restores the pointer. Any other result simply leaves the routine.
Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub
    ''' <summary>
    ''' Common exit after a save or a rollback: the pointer is restored and the whole form is
    ''' cleared.
    ''' </summary>
    Private Sub SaidaGravacao()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Call supLimpaForm(Form)
    End Sub
    ''' <summary>
    ''' Empties both arrays down to the unused slot and empties the grid. When the name field is
    ''' enabled, it fully resets to the contractual nature with focus on the combo. Otherwise it
    ''' re-enables the name field and returns focus to the matricula or name field, depending on the
    ''' nature. In both cases saving is disabled and the selected identifiers are cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            ReDim glfArrayAnterior(0)
            ReDim glfEvento(0)

            TrgEvento.Rows = 0
            TrgEvento.Clear()
            TrgEvento.Refresh(0)

            If txtNmFuncionario.Enabled = True Then
                cboNatureza.Enabled = True
                Label1_003.Enabled = True
                txtNmFuncionario.Enabled = True
                txtNmFuncionario.Text = ""
                CmdBotaoConsultaEspecifica_001.Visible = False
                CmdBotaoConsultaEspecifica_000.Enabled = False
                DesProtegeMatricula()
                txtCdMatricula.Text = ""
                mskSqContrato.Text = ""
                glbCdMatricula = ""
                glbSqContrato = Nothing
                cboNatureza.ListIndex = 0
                supVoltaCampo(cboNatureza)
            Else
                txtNmFuncionario.Enabled = True
                If cboNatureza.ListIndex = 0 Then DesProtegeMatricula()

                If cboNatureza.ListIndex = 0 Then
                    supVoltaCampo(txtCdMatricula)
                Else
                    supVoltaCampo(txtNmFuncionario)
                    CmdBotaoConsultaEspecifica_001.Enabled = True
                End If
            End If

            sbbButtonBar.Buttons("Grava").Enabled = False
            glbCdAtivo = 0
            glbCdMatricula = ""
            glbSqContrato = Nothing
            glbCdPessoa = Nothing

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shows and enables the matricula, contract and matricula-lookup controls used by the
    ''' contractual nature. ProtegeMatricula undoes this.
    ''' </summary>
    Private Sub DesProtegeMatricula()
        txtCdMatricula.Visible = True
        txtCdMatricula.Enabled = True
        mskSqContrato.Visible = True
        CmdBotaoConsultaEspecifica_000.Visible = True
        CmdBotaoConsultaEspecifica_000.Enabled = True
    End Sub

    ''' <summary>
    ''' Toggles between two states: choosing a nature, or working on a person. The combo is always
    ''' set opposite to the grid and name field, so the nature cannot change while an employee is
    ''' being edited.
    ''' </summary>
    Private Sub EnablePessoa(pEnable As Boolean)
        TrgEvento.Enabled = pEnable
        txtNmFuncionario.Enabled = pEnable
        CmdBotaoConsultaEspecifica_001.Enabled = pEnable
        cboNatureza.Enabled = Not pEnable
        Label1_003.Enabled = Not pEnable
    End Sub
    ''' <summary>
    ''' Removes the current grid row by shifting every later row down one slot and then shrinking
    ''' the array by one. For example, with rows 1 to 3 and row 2 deleted, row 3 moves to 2 and the
    ''' upper bound becomes 2. If the last row is removed, a blank row is added so the grid never
    ''' has zero rows.
    ''' </summary>
    Private Sub excluilinha()

        If TrgEvento.RowIndex > 0 Then
            For glfContador = TrgEvento.RowIndex + 1 To TrgEvento.Rows
                glfEvento(glfContador - 1).DataInicio = glfEvento(glfContador).DataInicio
                glfEvento(glfContador - 1).Evento = glfEvento(glfContador).Evento
                glfEvento(glfContador - 1).DescricaodoEvento = glfEvento(glfContador).DescricaodoEvento
                glfEvento(glfContador - 1).DataFim = glfEvento(glfContador).DataFim
                glfEvento(glfContador - 1).Ocorrencia = glfEvento(glfContador).Ocorrencia
                glfEvento(glfContador - 1).DescricaodaOcorrencia = glfEvento(glfContador).DescricaodaOcorrencia
                glfEvento(glfContador - 1).Nivel = glfEvento(glfContador).Nivel
                glfEvento(glfContador - 1).DescricaodoNivel = glfEvento(glfContador).DescricaodoNivel
                glfEvento(glfContador - 1).Anotacoes = glfEvento(glfContador).Anotacoes
            Next glfContador
            ReDim Preserve glfEvento(0 To UBound6(glfEvento, 1) - 1)
            If UBound6(glfEvento, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                TrgEvento.Rows = UBound6(glfEvento, 1)
                TrgEvento.Refresh(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the selection helper, fills the nature combo (the item order fixes index 0 as
    ''' Contratual and 1 as Pessoal) and configures the grid. Columns 1, 2, 3, 5 and 7 get help
    ''' buttons that TrgEvento_ButtonClick serves. The description columns 4, 6 and 8 get their own
    ''' style.
    ''' </summary>
    Public Sub Form_Load()
		Dim rs As DAORecordset

		Try
			SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

			Call ajustaPropriedadesPadrao(Form)
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			glfPrimeiraVez = True
			glbCdAtivo = 0
			cboNatureza.AddItem("Contratual", -1)
			cboNatureza.AddItem("Pessoal", -1)
			cboNatureza.ListIndex = 0

			glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()
			TrgEvento.Column(9).Scrollbar = SUGridScrollBar.Vertical
			TrgEvento.Column(1).HelpButton = True
			TrgEvento.Column(2).HelpButton = True
			TrgEvento.Column(3).HelpButton = True
			TrgEvento.Column(5).HelpButton = True
			TrgEvento.Column(7).HelpButton = True
			TrgEvento.ColumnStyle(4) = 8192
			TrgEvento.ColumnStyle(6) = 8192
			TrgEvento.ColumnStyle(8) = 8192
			' A placeholder name that the first Form_Paint replaces with an empty string.
			txtNmFuncionario.Text = " "

            ' Reads the company's periodic-exam event, occurrence and cycle. A failed query leaves
            ' the routine early, and Finally still restores the pointer.
            If Not supCreateRecordset(
                    "Select * from Empresa,EventoOcorrencia" &
                    " where EventoOcorrencia.cdEvento = Empresa.cdEventoExamePeriodico" &
                    " and EventoOcorrencia.cdOcorrencia = Empresa.cdEventoOcorExamePer",
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REdeDINAMICO, glbPlataforma, rs) Then

                Exit Sub
            End If

            If Not rs.EOF Then
                glfCdEventoExame = rs("cdEventoExamePeriodico").Value
                glfCdEventoOcorExame = rs("cdEventoOcorExamePer").Value
                glfNrCiclo = rs("nrCiclo").Value
            End If

			glbCdAtivo = 0

			CmdBotaoConsultaEspecifica_001.Visible = False

		Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
			If Not rs Is Nothing Then rs.Close()
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
    End Sub
    ''' <summary>
    ''' Runs its reset only on the first paint after Form_Load, using glfPrimeiraVez.
    ''' </summary>
    Public Sub Form_Paint()
        
        Try
            If glfPrimeiraVez Then
                cboNatureza.ListIndex = 0
                glfPrimeiraVez = False
                txtNmFuncionario.Text = ""
                supLimpaForm(Form)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Releases the selection helper. Errors are ignored so that closing the form cannot fail here.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        SelecaoFuncionario.Finalize()

    End Sub
    ''' <summary>
    ''' Appends one blank slot and sets the grid row count to the new upper bound, keeping grid rows
    ''' and glfEvento slots equal in number.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve glfEvento(0 To UBound6(glfEvento, 1) + 1)
        TrgEvento.Rows = UBound6(glfEvento, 1)
        TrgEvento.Refresh(0)

    End Sub
    ''' <summary>
    ''' Loads the selected person's events of the current nature, ordered by start date. Contractual
    ''' events are also filtered by matricula and contract. Each record is copied into both
    ''' glfEvento and the glfArrayAnterior snapshot, with descriptions filled through the lookup
    ''' routines. A blank row is added for new entries, and the exam flag is reset and then set
    ''' again if a loaded row carries the exam event.
    ''' </summary>
    Private Sub MostraEventos()
		Dim rs As DAORecordset
		Dim glfSQL As New System.Text.StringBuilder("SELECT EventoFuncional.*, dsEvento, dsOcorrencia ")

		glfInExcluiEventoExame = 0
		TrgEvento.Column(7).Editable = True
		ReDim glfArrayAnterior(0)
		ReDim glfEvento(0)

		glfSQL.Append(" FROM EventoFuncional, Evento , EventoOcorrencia ")
		glfSQL.Append(" WHERE EventoFuncional.cdEvento = Evento.cdEvento")
		glfSQL.Append(" AND EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia")
		glfSQL.Append(" AND Evento.cdEvento = EventoOcorrencia.cdEvento")
		glfSQL.Append(String.Format(" AND EventoFuncional.cdPessoa = {0}", glbCdPessoa))
		glfSQL.Append(String.Format(" AND Evento.inNaturezaEvento = ""{0}""", If(cboNatureza.ListIndex = 0, "C", "P")))

		If cboNatureza.ListIndex = 0 Then
			glfSQL.Append(String.Format(" AND EventoFuncional.cdMatricula = {0}", Val(glbCdMatricula)))
			glfSQL.Append(String.Format(" AND EventoFuncional.sqContrato = {0}", glbSqContrato))
		End If

		glfSQL.Append(" ORDER BY  dtEventoOcorrencia;")

		If Not supCreateRecordset(glfSQL.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, REdeDINAMICO, glbPlataforma, rs) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		' No stored events: the grid starts with a single blank row.
		If rs.EOF Then
			Call IncluiNovaLinha()
			rs.Close()
			Exit Sub
		End If

		rs.MoveLast(0)
        rs.MoveFirst()

        If Not rs.EOF Then

            Do Until rs.EOF

                ReDim Preserve glfEvento(0 To UBound6(glfEvento, 1) + 1)

                glfEvento(UBound6(glfEvento, 1)).DataInicio = Format6(rs("dtEventoOcorrencia").Value, "dd/mm/yyyy", 0, 0)
                If Not IsNull(rs("dtFimOcorrencia").Value) Then glfEvento(UBound6(glfEvento, 1)).DataFim = Format6(rs("dtFimOcorrencia").Value, "dd/mm/yyyy", 0, 0)
                glfEvento(UBound6(glfEvento, 1)).Evento = rs("cdEvento").Value
                glbItemSelect = ProcuraEvento(rs("cdEvento").Value)
                glfEvento(UBound6(glfEvento, 1)).DescricaodoEvento = supRetiraRetorno
                glfEvento(UBound6(glfEvento, 1)).Ocorrencia = rs("cdOcorrencia").Value
                glbItemSelect = ProcuraEventoOcorrencia(rs("cdEvento").Value, rs("cdOcorrencia").Value)
                glfEvento(UBound6(glfEvento, 1)).DescricaodaOcorrencia = supRetiraRetorno

                ' A stored level of 0 means no level and is shown as blank. This matches the
                ' insert, which writes Val of a blank level as 0.
                If rs("cdNivel").Value > 0 Then
                    glfEvento(UBound6(glfEvento, 1)).Nivel = rs("cdNivel").Value
                    glbItemSelect = ProcuraEventoNivel(rs("cdEvento").Value, rs("cdOcorrencia").Value, rs("cdNivel").Value)
                    glfEvento(UBound6(glfEvento, 1)).DescricaodoNivel = supRetiraRetorno
                Else
                    glfEvento(UBound6(glfEvento, 1)).Nivel = ""
                    glfEvento(UBound6(glfEvento, 1)).DescricaodoNivel = ""
                End If

                ' Null or whitespace-only observations become "", so the annotation comparison in
                ' sbbButtonBar_Grava is not fooled by stored blanks.
                If IsNull(rs("dsObservacao").Value) Then
                    glfEvento(UBound6(glfEvento, 1)).Anotacoes = ""
                Else
                    If Trim(rs("dsObservacao").Value) <> "" Then
                        glfEvento(UBound6(glfEvento, 1)).Anotacoes = rs("dsObservacao").Value
                    Else
                        glfEvento(UBound6(glfEvento, 1)).Anotacoes = ""
                    End If
                End If

                ReDim Preserve glfArrayAnterior(0 To UBound6(glfArrayAnterior, 1) + 1)

                glfArrayAnterior(UBound6(glfArrayAnterior, 1)).DataInicio = glfEvento(UBound6(glfEvento, 1)).DataInicio
                If Not IsNull(rs("dtFimOcorrencia").Value) Then
                    glfArrayAnterior(UBound6(glfArrayAnterior, 1)).DataFim = glfEvento(UBound6(glfEvento, 1)).DataFim
                End If
                glfArrayAnterior(UBound6(glfArrayAnterior, 1)).Evento = glfEvento(UBound6(glfEvento, 1)).Evento
                glfArrayAnterior(UBound6(glfArrayAnterior, 1)).DescricaodoEvento = glfEvento(UBound6(glfEvento, 1)).DescricaodoEvento
                glfArrayAnterior(UBound6(glfArrayAnterior, 1)).Ocorrencia = glfEvento(UBound6(glfEvento, 1)).Ocorrencia
                glfArrayAnterior(UBound6(glfArrayAnterior, 1)).DescricaodaOcorrencia = glfEvento(UBound6(glfEvento, 1)).DescricaodaOcorrencia
                glfArrayAnterior(UBound6(glfArrayAnterior, 1)).Nivel = glfEvento(UBound6(glfEvento, 1)).Nivel
                glfArrayAnterior(UBound6(glfArrayAnterior, 1)).DescricaodoNivel = glfEvento(UBound6(glfEvento, 1)).DescricaodoNivel
                glfArrayAnterior(UBound6(glfArrayAnterior, 1)).Anotacoes = glfEvento(UBound6(glfEvento, 1)).Anotacoes
                
                ' Grid rows grow with the array as each record is added.
                TrgEvento.Rows = UBound6(glfEvento, 1)
                TrgEvento.RowIndex = UBound6(glfEvento, 1)

                If glfCdEventoExame = CShort(glfEvento(UBound6(glfEvento, 1)).Evento) And glfCdEventoOcorExame = CShort(glfEvento(UBound6(glfEvento, 1)).Ocorrencia) Then
                    glfInExcluiEventoExame = True
                End If

                rs.MoveNext()
            Loop

            TrgEvento.Refresh(0)
            IncluiNovaLinha()
            TrgEvento.RowIndex = 1
            TrgEvento.ColumnIndex = 1

        Else
            IncluiNovaLinha()

        End If

        rs.Close()

    End Sub
    ''' <summary>
    ''' Hides and disables the matricula, contract and matricula-lookup controls when the personal
    ''' nature is chosen.
    ''' </summary>
    Private Sub ProtegeMatricula()
        txtCdMatricula.Visible = False
        mskSqContrato.Visible = False
        mskSqContrato.Enabled = False

        CmdBotaoConsultaEspecifica_000.Visible = False
        CmdBotaoConsultaEspecifica_000.Enabled = False
    End Sub
    ''' <summary>
    ''' Applies the same settings as EnablePessoa(False): the grid and name are locked and the combo
    ''' is enabled.
    ''' </summary>
    Private Sub protejeObjetos()
        TrgEvento.Enabled = False
        txtNmFuncionario.Enabled = False
        CmdBotaoConsultaEspecifica_001.Enabled = False
        cboNatureza.Enabled = True
        Label1_003.Enabled = True
    End Sub
    ''' <summary>
    ''' Returns True when EventoOcorrenciaNivel has at least one row for the event and occurrence. A
    ''' failed query returns False. The arguments are concatenated directly into the SQL, so callers
    ''' pass numeric codes. This query runs against glbDatabase, not the company database.
    ''' </summary>
    Private Function Tem_Nivel(CEvento As Object, COcorrencia As Object) As Boolean
        Dim Nivel_rs As DAORecordset
        Dim pSQL As String

        Try
            pSQL = "SELECT * FROM EventoOcorrenciaNivel WHERE cdEvento = " & CEvento & " AND cdOcorrencia = " & COcorrencia

            If Not supCreateRecordset(
            pSQL, 0, glbDatabase, glbDataBaseODBC, REdeDINAMICO,
            glbPlataforma, Nivel_rs) Then

                Tem_Nivel = False
                Exit Function
            Else

                If Not Nivel_rs.EOF Then

                    Tem_Nivel = True

                Else

                    Tem_Nivel = False

                End If

            End If
        Finally
            If Not Nivel_rs Is Nothing Then Nivel_rs.Close()
        End Try

    End Function
    ''' <summary>
    ''' Keeps the cursor off the read-only description columns: 4 moves to 5 and 6 moves to 7. At
    ''' column 7, if the row's event and occurrence have no levels, the level cell is made read-only
    ''' and the cursor jumps to annotations (column 9).
    ''' </summary>
    Public Sub trgEvento_CellChange()
        
        Try
            If TrgEvento.RowIndex > 0 Then

                If TrgEvento.ColumnIndex = 4 Then
                    TrgEvento.ColumnIndex = 5
                End If
                If TrgEvento.ColumnIndex = 6 Then
                    TrgEvento.ColumnIndex = 7
                End If

                If TrgEvento.ColumnIndex = 7 Then
                    TrgEvento.Column(7).Editable = True

                    If Tem_Nivel(CShort(Val(glfEvento(TrgEvento.RowIndex).Evento)), Val(glfEvento(TrgEvento.RowIndex).Ocorrencia)) = True Then
                        TrgEvento.ColumnIndex = 7
                    Else
                        TrgEvento.Column(7).Editable = False
                        TrgEvento.ColumnIndex = 9
                    End If

                End If

            End If

            Call supTGCellChange(TrgEvento)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Serves the grid's help buttons by column. Columns 1 and 2 open a modal calendar seeded with
    ''' the row's start date. Column 3 lists events of the current nature, column 5 lists
    ''' occurrences of the row's event, and column 7 lists levels of the row's event and occurrence.
    ''' A picked value is placed in the cell through glbItemSelect and supTGItemSelect, and
    ''' glbItemSelect is then reset.
    ''' </summary>
    Public Sub TrgEvento_ButtonClick()

        Try

            If TrgEvento.ColumnIndex = 1 Then
                glbdtCalendario = glfEvento(TrgEvento.RowIndex).DataInicio
                glbTopCalendario = CObj(Form).Top + CObj(Form).Top + 1600
                glbLeftCalendario = CObj(Form).Left + CObj(Form).Left + 3000
                CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)

                ' The calendar returns its result in glbdtCalendario. Anything that is not a valid
                ' date leaves the cell untouched.
                If IsDate6(glbdtCalendario) Then
                    glbItemSelect = CDate6(glbdtCalendario)
                    supTGItemSelect(TrgEvento)
                    glbItemSelect = Null6
                Else
                    TrgEvento.ColumnIndex = 1
                End If

            End If

            If TrgEvento.ColumnIndex = 2 Then
                glbdtCalendario = glfEvento(TrgEvento.RowIndex).DataInicio

                If supAmbienteDesktop() Then
                    glbTopCalendario = CObj(Form).Top + CObj(TrgEvento).Top + 1600
                    glbLeftCalendario = CObj(Form).Left + CObj(TrgEvento).Left + 3000
                End If

                CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)

                If IsDate6(glbdtCalendario) Then
                    glbItemSelect = CDate6(glbdtCalendario)
                    supTGItemSelect(TrgEvento)
                    glbItemSelect = Null6
                Else
                    TrgEvento.ColumnIndex = 2
                End If

            End If
            If TrgEvento.ColumnIndex = 3 Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                glbTituloConsulta = "Evento"
                glbNomeTabela = "Evento"
                glbCampo = "[cdEvento] @[dsEvento][inNaturezaEvento][inFichaRegistro]"
                glbNomeColunas = "[Código] [Descrição] [Natureza] [Ficha]"
                glbTamanhoColunas = "7 50 8 14"
                glbRetorno = "cdEvento"

                glbSQL = "SELECT * from Evento where inNaturezaEvento=" & If(cboNatureza.ListIndex = 0, """C""", """P""") & " Order By cdEvento"

                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then
                    supTGItemSelect(TrgEvento)
                    glbItemSelect = Null6
                    ' A TAB keystroke moves to the next cell, which also triggers
                    ' trgEvento_CellChange.
                    modRotinas.SendKeys("{TAB}", False)

                End If

            End If
            If TrgEvento.ColumnIndex = 5 Then

                ' An occurrence cannot be listed without an event, so the cursor goes back to
                ' column 2 and the routine exits. Finally still restores the pointer.
                If Val(glfEvento(TrgEvento.RowIndex).Evento) = 0 Then
                    TrgEvento.ColumnIndex = 2
                    Exit Sub
                End If

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                glbTituloConsulta = "Ocorrência"
                glbNomeTabela = "EventoOcorrencia"
                glbCampo = "[cdOcorrencia] @[dsOcorrencia][cdTexto][nrCiclo]"
                glbNomeColunas = "[Código] [Descrição] [Texto] [Meses do Ciclo]"
                glbTamanhoColunas = "7 50 5 14"
                glbRetorno = "cdOcorrencia"

                glbSQL = "SELECT * from EventoOcorrencia where cdEvento = " & CStr(CShort(glfEvento(TrgEvento.RowIndex).Evento))

                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then
                    supTGItemSelect(TrgEvento)
                    glbItemSelect = Null6
                    modRotinas.SendKeys("{TAB}", False)

                End If

            End If

            If TrgEvento.ColumnIndex = 7 Then

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                glbTituloConsulta = "Nível"
                glbNomeTabela = "EventoOcorrenciaNivel"
                glbCampo = "[cdNivel][dsNivel]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdNivel"

                glbSQL = "SELECT * from EventoOcorrenciaNivel where cdEvento = " & CStr(CShort(glfEvento(TrgEvento.RowIndex).Evento))
                glbSQL = glbSQL & " AND cdOcorrencia=" & CStr(CShort(glfEvento(TrgEvento.RowIndex).Ocorrencia))
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then
                    supTGItemSelect(TrgEvento)
                    glbItemSelect = Null6
                    modRotinas.SendKeys("{TAB}", False)
                End If

            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' The grid pulls each cell's text from glfEvento(Row), following the column order of
    ''' EventoFuncional. Nothing is returned while there is no current row (RowIndex 0).
    ''' </summary>
    Public Sub trgEvento_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)

        Try
            If TrgEvento.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    Value = glfEvento(Row).DataInicio
                Case 2
                    Value = glfEvento(Row).DataFim
                Case 3
                    Value = glfEvento(Row).Evento
                Case 4
                    Value = glfEvento(Row).DescricaodoEvento
                Case 5
                    Value = glfEvento(Row).Ocorrencia
                Case 6
                    Value = glfEvento(Row).DescricaodaOcorrencia
                Case 7
                    Value = glfEvento(Row).Nivel
                Case 8
                    Value = glfEvento(Row).DescricaodoNivel
                Case 9
                    Value = glfEvento(Row).Anotacoes
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgEvento_Enter()
        
        Try
            Call supTGGotFocus(TrgEvento)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Always appends at the end of the array whatever Row is, so the slot count keeps matching the
    ''' grid.
    ''' </summary>
    Public Sub trgEvento_RowInsert(Row As Integer)
        
        Try
            Call IncluiNovaLinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deleting rows is allowed only when Grava is enabled, which happens after an employee is
    ''' selected with save permission.
    ''' </summary>
    Public Sub trgEvento_RowDelete(Row As Integer)
        
        Try
            If sbbButtonBar.Buttons("Grava").Enabled = False Then
                Exit Sub
            End If
            excluilinha()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Tabbing to the annotations column of the last row adds a fresh blank row, so the list grows
    ''' as the user types.
    ''' </summary>
    Public Sub trgEvento_RowChange()
        
        Try
            If TrgEvento.ColumnIndex = 9 AndAlso TrgEvento.RowIndex = TrgEvento.Rows Then
                Call IncluiNovaLinha()
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates an edited cell and stores it in glfEvento(Row). Cancel = True rejects the edit,
    ''' leaving the stored value unchanged. The start date is mandatory and cannot be in the future,
    ''' and no date may precede the birth date. For contractual events, a date before admission only
    ''' gives a warning.
    ''' </summary>
    Public Sub trgEvento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try
            If supValidaCampo(TrgEvento) = False Then
                Exit Sub
            End If

            Select Case col

                Case 1
                    If Value = "" Then
                        Value = ""
                    End If

                    If Value <> "" Then
                        ' Dates are checked twice against the 1753 lower bound: as a year-month
                        ' number (anything below 175302 is refused) and through Mid from the
                        ' seventh character, which for dd/mm/yyyy is the year.
                        If Format6(Value, "yyyymm", 0, 0) < 175302 Then
                            supSMsgBox("Data não pode ser menor que 01/01/1753 (" + Value + ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        If Mid(Value, 7) < 1753 Then
                            supSMsgBox("Data não pode ser menor que 01/01/1753 (" + Value + ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        If Val(Format6(Value, "YYYYMMDD", 0, 0)) < Val(Format6(glfDtNascto.Value, "YYYYMMDD", 0, 0)) Then
                            supSMsgBox("Data do evento anterior à data de nascimento: " & Format6(glfDtNascto.Value, "dd/mm/yyyy", 0, 0) & ".", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' The admission check only shows a message and does not cancel, so the
                        ' date is still stored.
                        If cboNatureza.ListIndex = 0 Then
                            If Val(Format6(Value, "YYYYMMDD", 0, 0)) < Val(Format6(glfDtAdmissao.Value, "YYYYMMDD", 0, 0)) Then
                                supSMsgBox("Data do evento anterior à data de admissão: " & Format6(glfDtAdmissao.Value, "dd/mm/yyyy", 0, 0) & ".", vbExclamation)
                            End If
                        End If

                        If Val(Format6(Value, "YYYYMMDD", 0, 0)) > Format6(Now, "YYYYMMDD", 0, 0) Then
                            supSMsgBox("Data não pode ser maior que " & Format6(Now, "DD/MM/YYYY", 0, 0) & " (" & Format6(Value, "dd/mm/yyyy", 0, 0) & ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        supSMsgBox("Data obrigatória.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfEvento(Row).DataInicio = Value
                    TrgEvento.Refresh(TrgEvento.RowIndex)

                Case 2
                    If Value = "" Then
                        Value = ""
                    End If

                    ' The end date is optional, and an empty value is stored as is. A filled end
                    ' date must not precede the row's start date.
                    If Value <> "" Then
                        If Format6(Value, "yyyymm", 0, 0) < 175302 Then
                            supSMsgBox("Data não pode ser menor que 01/01/1753 (" + Value + ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        If Mid(Value, 7) < 1753 Then
                            supSMsgBox("Data não pode ser menor que 01/01/1753 (" + Value + ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        If Val(Format6(Value, "YYYYMMDD", 0, 0)) < Val(Format6(glfDtNascto.Value, "YYYYMMDD", 0, 0)) Then
                            supSMsgBox("Data do evento anterior à data de nascimento: " & Format6(glfDtNascto.Value, "dd/mm/yyyy", 0, 0) & ".", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        If Val(Format6(Value, "YYYYMMDD", 0, 0)) < Val(Format6(glfEvento(Row).DataInicio, "YYYYMMDD", 0, 0)) Then
                            supSMsgBox("Data de Fim menor que Data de Início: " & Format6(glfEvento(Row).DataInicio, "dd/mm/yyyy", 0, 0) & ".", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        If cboNatureza.ListIndex = 0 Then
                            If Val(Format6(Value, "YYYYMMDD", 0, 0)) < Val(Format6(glfDtAdmissao.Value, "YYYYMMDD", 0, 0)) Then
                                supSMsgBox("Data do evento anterior à data de admissão: " & Format6(glfDtAdmissao.Value, "dd/mm/yyyy", 0, 0) & ".", vbExclamation)
                            End If
                        End If
                    End If

                    glfEvento(Row).DataFim = Value
                    TrgEvento.Refresh(TrgEvento.RowIndex)

                Case 3

                    ' "0" counts as empty. Any other code must exist and match the screen's
                    ' nature. The description is cleared on each rejection so that no stale text
                    ' is shown.
                    If Value = "0" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        glfEvento(Row).DescricaodoEvento = ""
                        TrgEvento.Refresh(0)
                        Cancel = True
                        Exit Sub
                    Else
                        glbItemSelect = ProcuraEvento(CStr(CShort(Value)))
                        glfEvento(Row).DescricaodoEvento = supRetiraRetorno
                        If glfEvento(Row).DescricaodoEvento = "" Then
                            supSMsgBox("Evento não cadastrado.", vbExclamation)
                            glfEvento(Row).DescricaodoEvento = ""
                            TrgEvento.Refresh(0)
                            Cancel = True
                            Exit Sub
                        Else
                            glfNatureza.Value = supRetiraRetorno
                            If cboNatureza.ListIndex = 1 And glfNatureza.Value = "C" Then
                                supSMsgBox("Este Evento é Contratual.", vbExclamation)
                                glfEvento(Row).DescricaodoEvento = ""
                                TrgEvento.Refresh(0)
                                Cancel = True
                                Exit Sub
                            Else
                                If cboNatureza.ListIndex = 0 And glfNatureza.Value = "P" Then
                                    supSMsgBox("Este Evento é Pessoal.", vbExclamation)
                                    glfEvento(Row).DescricaodoEvento = ""
                                    TrgEvento.Refresh(0)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                    glfEvento(Row).Evento = Value
                    TrgEvento.Refresh(TrgEvento.RowIndex)

                Case 5
                    If Value = "0" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        glfEvento(Row).DescricaodaOcorrencia = ""
                        TrgEvento.Refresh(0)
                        Cancel = True
                        Exit Sub
                    Else

                        ' Without an event, the cursor is sent to column 2 but the edit is not
                        ' cancelled.
                        If Val(glfEvento(Row).Evento) = 0 Then
                            supSMsgBox("Evento não informado.", vbExclamation)
                            TrgEvento.ColumnIndex = 2
                            Exit Sub
                        End If

                        glbItemSelect = ProcuraEventoOcorrencia(CStr(CShort(glfEvento(Row).Evento)), CStr(CShort(Value)))
                        glfEvento(Row).DescricaodaOcorrencia = supRetiraRetorno
                        If glfEvento(Row).DescricaodaOcorrencia = "" Then
                            supSMsgBox("Ocorrência não cadastrada.", vbExclamation)
                            glfEvento(Row).DescricaodaOcorrencia = ""
                            TrgEvento.Refresh(0)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    glfEvento(Row).Ocorrencia = Value
                    ' Once the occurrence is accepted, level editing is allowed only if the pair
                    ' has levels. Otherwise any earlier level and its description are cleared.
                    If Tem_Nivel(CShort(glfEvento(Row).Evento), CShort(Value)) = True Then
                        TrgEvento.Column(7).Editable = True
                    Else
                        glfEvento(Row).Nivel = ""
                        glfEvento(Row).DescricaodoNivel = ""
                        TrgEvento.Column(7).Editable = False

                    End If

                    TrgEvento.Refresh(TrgEvento.RowIndex)
                Case 7
                    ' A level of "0" or blank is allowed, and its description becomes a single
                    ' space. A nonzero level must exist for the row's event and occurrence.
                    If Value = "0" Then
                        glfEvento(Row).DescricaodoNivel = " "

                    ElseIf Value <> "" Then
                        glfEvento(Row).DescricaodoNivel = ProcuraEventoNivel(CStr(CShort(glfEvento(Row).Evento)), CStr(CShort(glfEvento(Row).Ocorrencia)), CStr(CShort(Value)))
                        If glfEvento(Row).DescricaodoNivel = "" Then
                            supSMsgBox("Nível não cadastrado.", vbExclamation)
                            glfEvento(Row).DescricaodoNivel = ""
                            TrgEvento.Refresh(0)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        glfEvento(Row).DescricaodoNivel = " "
                    End If
                    glfEvento(Row).Nivel = Value
                    TrgEvento.Refresh(TrgEvento.RowIndex)

                Case 9
                    glfEvento(Row).Anotacoes = Value
                    TrgEvento.Refresh(TrgEvento.RowIndex)

            End Select
                
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs once the helper has a complete selection. It locks the lookup buttons, enables Grava
    ''' according to supPermiteGravacao, loads the events and moves focus to the grid.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        CmdBotaoConsultaEspecifica_000.Enabled = False
        CmdBotaoConsultaEspecifica_001.Enabled = False

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        Call MostraEventos()

        supVoltaCampo(TrgEvento)

    End Sub

    ''' <summary>
    ''' Setting e.Cancel stops the name field's leave processing. It is set when focus is moving to
    ''' the name lookup button, and on the personal screen when the name is invalid or empty.
    ''' </summary>
    Public Sub SelecaoFuncionario_NomeAntesLeave(sender As Object, e As CancelEventArgs) Handles SelecaoFuncionario.NomeAntesLeave

        If Form.ActiveControl6 IsNot Nothing Then
            If Form.ActiveControl6 Is CmdBotaoConsultaEspecifica_001 Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        If cboNatureza.ListIndex = 1 Then

            If supValidaCampo(txtNmFuncionario) = False Then
                e.Cancel = True
                Exit Sub
            End If

            If supCampoPreenchido(txtNmFuncionario) = False Then
                e.Cancel = True
            End If

        End If

    End Sub
    ''' <summary>
    ''' Same rule for the matricula field. It is cancelled when focus goes to the matricula lookup
    ''' button, or when the matricula is invalid or empty, whatever the nature.
    ''' </summary>
    Public Sub SelecaoFuncionario_MatriculaAntesLeave(sender As Object, e As CancelEventArgs) Handles SelecaoFuncionario.MatriculaAntesLeave

        If Form.ActiveControl6 IsNot Nothing = True Then
            If Form.ActiveControl6 Is CmdBotaoConsultaEspecifica_000 Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        If supValidaCampo(txtCdMatricula) = False Then
            e.Cancel = True
            Exit Sub
        End If

        If supCampoPreenchido(txtCdMatricula) = False Then
            e.Cancel = True
        End If

    End Sub

End Class
