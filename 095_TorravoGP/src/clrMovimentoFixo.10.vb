' Maintains fixed payroll movements (MovimentoFixo) for a controller form. It opens employee
' selection and copies the chosen date range into the form, and it checks a verba against
' employment-link rules. It removes rows from two editable grids held in 2-D arrays, and it
' deletes the listed movements inside one transaction. The deletion walks snpDataControl twice:
' first to stop if a closed calculation is affected, then to delete dependent data and collect
' each deleted key in locIncluidos. After the commit, those keys are passed to the eSocial queue
' routine.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.frequently
Imports VBLibrary.compatibility
Imports VBLibrary.VB6
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports SUControls
Imports Microsoft.VisualBasic
Imports System
Imports GP.Dominio
Imports GARMETIX.GP.Utils

Partial Public Class clrMovimentoFixo
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Every selection flag is set to "S" before the selection form is shown. After Show returns,
	''' the dtDe/dtAte values left in the shared dadosSelecaoFuncionario object are copied into the
	''' date masks.
	''' </summary>
	Private Sub cmdSeleciona_Click()
		Try
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
			GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			mskDataDe.Text = dadosSelecaoFuncionario.dtDe
			mskDataAte.Text = dadosSelecaoFuncionario.dtAte
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	''' <summary>
	''' Returns a message for an invalid verba, or an empty string when it is valid. For example,
	''' verba 2200 with PRetificacao "A" and no link row gives "Verba deverá ter situação = I.".
	''' </summary>
	Private Function Consiste_Verba(PVerba As Object, PRetificacao As Object) As String
		Dim Rst As DAORecordset
		Dim Lerro As String
		Lerro = ""
		glbSQL = "Select * from VinculoEmpregaticioVerba where cdVerbaDestino = " & PVerba
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, Rst)) = 0 Then
			' A non-empty recordset means the verba is a destination verba of some employment
			' link; the message quotes the first link found.
			If Rst.EOF = False AndAlso PRetificacao <> "I" Then
				Lerro = "Verba cadastrada no vínculo empregatício, deve ser (Sit=I)" & Rst("cdVinculoEmpregaticio").Value & ", deverá ter situação = I."
				Rst.Close()
			Else
				Rst.Close()
				' Verba 2200 needs situation "I" even when no employment link references it.
				If PVerba = "2200" Then
					If PRetificacao <> "I" Then
						Lerro = "Verba deverá ter situação = I."
					End If
				End If
			End If
			Consiste_Verba = Lerro
		End If
	End Function
	''' <summary>
	''' Deletes the selected trgMovimento row by shifting every later column of LocMovimento one
	''' place left; the second dimension is the row. The parallel validity and suspension arrays are
	''' shifted in step.
	''' </summary>
	Private Sub excluilinha()
		Dim col As Short
		If trgMovimento.RowIndex > 0 Then
			' For example, with Rows = 5 and RowIndex = 2, columns 3..5 move to 2..4, and the
			' ReDim below drops column 5. This assumes the grid's Rows equals the array's upper
			' bound.
			For col = trgMovimento.RowIndex + 1 To trgMovimento.Rows
				LocMovimento(1, col - 1) = LocMovimento(1, col)
				LocMovimento(2, col - 1) = LocMovimento(2, col)
				LocMovimento(3, col - 1) = LocMovimento(3, col)
				LocMovimento(4, col - 1) = LocMovimento(4, col)
				LocMovimento(5, col - 1) = LocMovimento(5, col)
				LocMovimento(6, col - 1) = LocMovimento(6, col)
				LocMovimento(7, col - 1) = LocMovimento(7, col)
				LocMovimento(8, col - 1) = LocMovimento(8, col)
				LocMovimento(9, col - 1) = LocMovimento(9, col)
				LocMovimento(10, col - 1) = LocMovimento(10, col)
				LocMovimento(11, col - 1) = LocMovimento(11, col)
				LocMovimento(12, col - 1) = LocMovimento(12, col)
				LocMovimento(13, col - 1) = LocMovimento(13, col)
				LocMovimento(14, col - 1) = LocMovimento(14, col)
				LocMovimento(15, col - 1) = LocMovimento(15, col)
				LocMovimento(17, col - 1) = LocMovimento(17, col)
				LocMovimento(22, col - 1) = LocMovimento(22, col)
				LocMovimento(23, col - 1) = LocMovimento(23, col)
				LocMovimento(24, col - 1) = LocMovimento(24, col)
				LocMovimento(25, col - 1) = LocMovimento(25, col)
				LocMovimento(26, col - 1) = LocMovimento(26, col)
				LocMovimento(27, col - 1) = LocMovimento(27, col)
				LocMovimento(29, col - 1) = LocMovimento(29, col)
				LocMovimento(30, col - 1) = LocMovimento(30, col)
				LocDtInicioValidade(col - 1) = LocDtInicioValidade(col)
				locDtFimValidade(col - 1) = locDtFimValidade(col)
				locInSuspenso(col - 1) = locInSuspenso(col)
			Next col
			' ReDim Preserve may resize only the last dimension, so the row dimension is the one
			' that shrinks.
			ReDim Preserve LocMovimento(30, VB6ArrayMethods.UBound6(LocMovimento, 2) - 1)
			' An upper bound of 0 means no data rows are left (index 0 holds none), so a blank row
			' is added instead of showing an empty grid.
			If VB6ArrayMethods.UBound6(LocMovimento, 2) = 0 Then
				IncluiNovaLinha()
			Else
				trgMovimento.Rows = VB6ArrayMethods.UBound6(LocMovimento, 2)
				trgMovimento.Refresh(0)
			End If
		End If
		' The observation fields are cleared even when no row was selected.
		glfObservacoes.Fields("dsObservacoes").Value = ""
		glfObservacoes.Fields("dsComplemento").Value = ""
	End Sub
	''' <summary>
	''' Same shift-left-and-shrink deletion as excluilinha, applied to the two-field locVerbas array
	''' behind trgVerbas.
	''' </summary>
	Private Sub ExcluiLinhaVerba()
		Dim col As Short
		If trgVerbas.RowIndex > 0 Then
			For col = trgVerbas.RowIndex + 1 To trgVerbas.Rows
				locVerbas(1, col - 1) = locVerbas(1, col)
				locVerbas(2, col - 1) = locVerbas(2, col)
			Next col
			ReDim Preserve locVerbas(2, VB6ArrayMethods.UBound6(locVerbas, 2) - 1)
			If VB6ArrayMethods.UBound6(locVerbas, 2) = 0 Then
				IncluiNovaLinhaVerba()
			Else
				trgVerbas.Rows = VB6ArrayMethods.UBound6(locVerbas, 2)
				trgVerbas.Refresh(0)
			End If
		End If
	End Sub
	Private Sub ExcluiSeleciona()
		' Index 0 stays unused; deleted keys are appended from index 1 on.
		ReDim locIncluidos(0)
		If trgDataControl.Rows = 0 Then Exit Sub
		If snpDataControl.RecordCount = 0 Then Exit Sub

		On Error GoTo L1

		'essa verificação deve vir antes da verificação se o usuário desmarcou o item da grade
		snpDataControl.MoveFirst()
		' If any record's validity touches the current payroll movement and the calculation is
		' closed, the whole deletion stops before the user is asked to confirm.
		Do While snpDataControl.EOF = False
			If VerificaDataMovimentoFolha(snpDataControl("dtInicioValidade").Value, snpDataControl("DtFinalValidade").Value) Then
				If VerificaCalculoFechado(True, 9) Then
					Exit Sub
				End If
			End If
			snpDataControl.MoveNext()
		Loop

		If supConfirmaExclusao() = False Then Exit Sub

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		locContador = 0

		supBeginTrans()

		' One history object serves the whole loop; it is released after the loop and on the error
		' path.
		glfHistorico = New clsHistorico

		snpDataControl.MoveFirst()
		Do While snpDataControl.EOF = False
			locContador += 1
			If VerificaDataMovimentoFolha(snpDataControl("dtInicioValidade").Value, snpDataControl("DtFinalValidade").Value) Then
				' The stored calculation for glbDtRef is removed only for records whose validity
				' falls in the current payroll movement.
				DeletaCalculoMatricula(BuscaInformacaoFuncionario(snpDataControl("cdMatricula").Value, snpDataControl("sqContrato").Value, "cdPessoa"), snpDataControl("cdMatricula").Value, snpDataControl("sqContrato").Value, glbDtRef, 9, 1, False, False, False, 0, True, 0)
			End If

			DeletaFiltroResultado(CInt(snpDataControl("cdMatricula").Value), CShort(snpDataControl("sqContrato").Value), "MovimentoFixo", 0)

			' Verbas 1003 and 1280 also undo their history entry through a pipe-separated request
			' built as "21|17|start|end".
			If snpDataControl("cdVerba").Value = 1003 Or snpDataControl("cdVerba").Value = 1280 Then 'alteração de cargo

				glfHistorico.matricula = snpDataControl("cdMatricula").Value
				glfHistorico.Seq_Contrato = snpDataControl("sqContrato").Value
				If glfHistorico.Servico(CStr(21) & "|" & CStr(17) & "|" & snpDataControl("dtInicioValidade").Value & "|" & snpDataControl("DtFinalValidade").Value, Nothing) = False Then GoTo L1
			End If

			glbSQL = "DELETE FROM MovimentoFixo"
			glbSQL &= " Where (cdMatricula = " & snpDataControl("cdMatricula").Value
			glbSQL &= " AND SqContrato = " & snpDataControl("sqContrato").Value
			glbSQL &= " AND cdVerba = " & snpDataControl("cdVerba").Value
			' The start date goes in as a #mm/dd/yyyy# literal. The other keys are concatenated
			' unquoted, so they must be numeric.
			glbSQL &= " ) AND dtInicioMovto =#" & VB6Methods.Format6(snpDataControl("dtInicioMovto").Value, "mm/dd/yyyy", 0, 0) & "#"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Action, glbPlataforma) Then
				GoTo L1
			End If

			GravaLogCadastroAtualizacao(7, "EXC", locContador, snpDataControl("cdMatricula").Value & " " & snpDataControl("sqContrato").Value, "", "cdVerba = " & snpDataControl("cdVerba").Value, "")
			' Grows the array by one and fills the new last element with this record's key.
			ReDim Preserve locIncluidos(VB6ArrayMethods.UBound6(locIncluidos, 1) + 1)
			locIncluidos(VB6ArrayMethods.UBound6(locIncluidos, 1)).cdMatricula = snpDataControl("cdMatricula").Value
			locIncluidos(VB6ArrayMethods.UBound6(locIncluidos, 1)).sqContrato = snpDataControl("sqContrato").Value
			locIncluidos(VB6ArrayMethods.UBound6(locIncluidos, 1)).cdVerba = snpDataControl("cdVerba").Value

			' The legal-act link is matched by storing cdVerba in SqMovimento with movement type
			' 6.
			glbSQL = "DELETE FROM MovimentoAtoLegal "
			glbSQL &= " WHERE (CdMatricula = " & snpDataControl("cdMatricula").Value
			glbSQL &= " AND SqContrato = " & snpDataControl("sqContrato").Value & ")"
			glbSQL &= " AND dtInicioValidade =#" & VB6Methods.Format6(snpDataControl("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL &= " AND SqMovimento = " & snpDataControl("cdVerba").Value
			glbSQL &= " and cdTipoMovimentoAto = 6"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Action, glbPlataforma) Then
				GoTo L1
			End If

			' This branch depends on the form's verba field, not on the record's cdVerba, and it
			' applies to every record in the loop. The salary history is regenerated from the
			' employee's current cargo data.
			If mskcdVerba.Text = "1003" Then 'alteração de cargo
				locSQL = "Select * from Funcionario"
				locSQL &= " where cdMatricula =" & snpDataControl("cdMatricula").Value
				locSQL &= " and sqContrato =" & snpDataControl("sqContrato").Value
				If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork1) Then
					GoTo L1
				End If

				If Not GeraHistoricoSalarial(snpDataControl("cdMatricula").Value, snpDataControl("sqContrato").Value, VB6Methods.Format6(snpDataControl("dtInicioMovto").Value, "dd/mm/yyyy", 0, 0), snpWork1("cdCargo").Value, snpWork1("nrNivelCargo").Value, snpWork1("cdFuncaoCargo").Value, locMotivo, 0, snpWork1("nrSequenciaFaixa").Value, snpWork1("cdGrupoFaixaSalarial").Value, snpWork1("cdEstruturaSalarial").Value, "", "", False, snpWork1("tpPagamento").Value, 0, 6, False, 0, False) Then
					GoTo L1
				End If

				snpWork1.Close()

			ElseIf mskcdVerba.Text = "1280" Then  'alteraçãoFuncao

				' Looks for the function period that covers the movement start date; history is
				' generated only when such a period exists.
				locSQL = "Select * from MovimentoFuncao"
				locSQL &= " where cdMatricula =" & snpDataControl("cdMatricula").Value
				locSQL &= " and sqContrato =" & snpDataControl("sqContrato").Value
				locSQL = locSQL & " and #" & VB6Methods.Format6(snpDataControl("dtInicioMovto").Value, "mm/dd/yyyy", 0, 0) & "# between dtInicio and dtFim"
				If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork1) Then
					GoTo L1
				End If

				If snpWork1.EOF = False Then
					If Not GeraHistoricoSalarial(snpDataControl("cdMatricula").Value, snpDataControl("sqContrato").Value, VB6Methods.Format6(snpDataControl("dtInicioMovto").Value, "dd/mm/yyyy", 0, 0), snpWork1("cdFuncao").Value, snpWork1("nrNivelCargo").Value, snpWork1("cdFuncaoCargo").Value, locMotivo, 0, snpWork1("nrSequenciaFaixa").Value, snpWork1("cdGrupoFaixaSalarial").Value, snpWork1("cdEstruturaSalarial").Value, "", "", True, snpWork1("tpPagamentoFuncao").Value, 0, 6, True, 0, False) Then
						GoTo L1
					End If
				End If

				snpWork1.Close()

			End If
			snpDataControl.MoveNext()
		Loop

		glfHistorico = Nothing

		supCommitTrans()

		' Runs only after a successful commit, so only keys whose deletions were committed reach
		' the eSocial queue.
		eSocial_EnviaFilaInclusaoVerbaValorFixo(locIncluidos)

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		supLimpaForm(MyBase.Form)

		Exit Sub
' A supVerificaErro result of 1 retries the failing statement through Resume, and 2 clears the
' form. Any other result leaves the form as it is.
L1:
		glfHistorico = Nothing

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Select Case supVerificaErro(Err)

			Case 1
				Resume
			Case 2
				supLimpaForm(MyBase.Form)
		End Select
	End Sub
	''' <summary>
	''' While LocMantemFormAberto is True, the unload is cancelled and the progress display is
	''' recreated.
	''' </summary>
	Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
		Try
			If LocMantemFormAberto = True Then
				Cancel = True
				Call InstanciaProgressoDestroi()
				Call InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

End Class
