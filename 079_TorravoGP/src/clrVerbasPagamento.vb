' Keeps one table row of ten verba codes, shown in ten masked fields, where each code must name an
' existing verba of category F. On load and on clear, the row is read into the fields by column
' position, or the fields are emptied when the table has no row. Entering a field or opening its
' lookup stores its code in locSalvaCdVerba. Leaving the field or picking a code compares against
' that stored code to decide whether to re-evaluate the save button. Saving checks all ten codes,
' then in one transaction deletes the rows and inserts a single new one; deleting removes the rows
' in a transaction as well.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrVerbasPagamento
	Inherits SUControlador

#Region "Atributos de Classe..."
	''Private..
	Dim locSalvaCdVerba As Integer

#End Region

#Region "Funções e Rotinas de Apoio.."

	''#Refer:7183
	Private Function funVerificaVerbaFormadora(ByVal parcdVerba As Integer) As Boolean

		Dim DbSelect As DAORecordset

		funVerificaVerbaFormadora = False

		' Reads the verba's category. If the query cannot be created, the result stays False and
		' no message is shown.
		If Not supCreateRecordset("SELECT Top 1 TpCategoria FROM VERBA WHERE CdVerba = " & parcdVerba, _
															0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
															TipoRecordset.Snapshot, glbPlataforma, DbSelect) Then
			Exit Function
		End If

		' A verba with any category other than F is rejected with a warning. VerificaVerba calls
		' this only after it has found the verba in VERBA.
		If Not DbSelect.EOF And DbSelect("TpCategoria").Value <> "F" Then
			funVerificaVerbaFormadora = False
			supSMsgBox("Verba não é formadora.", vbExclamation)
		Else
			funVerificaVerbaFormadora = True
		End If

	End Function

	Private Sub VerGrava(ByVal mskCdVerba As ISUMask)


		' Only a changed code recomputes the save button from supPermiteGravacao.
		If locSalvaCdVerba <> CInt(Val(mskCdVerba.Text)) Then sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

	End Sub

	Private Sub CarregaDados()
		Dim i As Short
		Dim DbSelect As DAORecordset

		' Takes the first row only; sbbButtonBar_Grava writes a single row each time it saves.
		If Not supCreateRecordset("SELECT TOP 1 * FROM MANARDVERBASFORMADORAS", _
															0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
															TipoRecordset.Snapshot, glbPlataforma, DbSelect) Then
			Exit Sub
		End If

		If Not DbSelect.EOF Then

			' Columns are copied by position, so column i of the table must hold the code for
			' field i, in the same order as the INSERT column list in sbbButtonBar_Grava.
			For i = 0 To 9

				zzzMskCdVerbas(i).Text = CStr(DbSelect.Fields(i).Value)
				zzzMskCdVerbas(i).Description = BuscaDescricao("Verba", zzzMskCdVerbas(i).Text, "cdVerba", "dsVerba", "")

			Next

		Else

			' With no stored row, all ten fields are emptied instead.
			For i = 0 To 9

				zzzMskCdVerbas(i).Clear()

			Next

		End If

		' Focus moves to the first field only when that field can take it.
		If Me.mskCdVerba0.Visible And Me.mskCdVerba0.Enabled Then supVoltaCampo(Me.mskCdVerba0)

	End Sub

	Private Function VerificaTodasVerbas() As Boolean
		Dim i As Short

		VerificaTodasVerbas = False
		' Stops at the first field that fails, whose focus VerificaVerba has already set back; the
		' result is True only when all ten pass.
		For i = 0 To 9
			VerificaTodasVerbas = VerificaVerba(zzzMskCdVerbas(i))
			If Not VerificaTodasVerbas Then Exit Function
		Next
	End Function

	Private Function VerificaVerba(ByVal mskCdVerba As ISUMask) As Boolean

		Dim db1 As DAORecordset
		VerificaVerba = False

		' The typed text goes through Val, so text such as 12abc queries code 12.
		If Not supCreateRecordset("SELECT CdVerba, dsVerba FROM VERBA " & _
															"WHERE CdVerba = " & Val(mskCdVerba.Text), _
															0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
															TipoRecordset.Snapshot, glbPlataforma, db1) Then
			Exit Function
		End If

		' An existing verba is then checked for category F. Focus returns to the field on failure,
		' but the description is still filled in.
		If Not db1.EOF Then
			VerificaVerba = funVerificaVerbaFormadora(Val(mskCdVerba.Text))
			If Not VerificaVerba Then supVoltaCampo(mskCdVerba)

			mskCdVerba.Description = CStr(db1("dsVerba").Value)

		Else
			' An unknown code warns and returns focus to the field, leaving the result False.
			supSMsgBox("Verba não cadastrada.", vbExclamation)
			supVoltaCampo(mskCdVerba)
		End If

		db1.Close()

	End Function

#End Region

#Region "Rotinas de Formulário."

	Public Sub Form_Load()

		Try

			ajustaPropriedadesPadrao(Me.Form)

			' Save starts enabled or disabled by permission, before the data are loaded and focus
			' goes to the first field.
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)


			CarregaDados()
			supVoltaCampo(mskCdVerba0)

		Catch ex As Exception
			supTrataErro(Err)
		End Try

	End Sub

#End Region

#Region "Rotinas de Componentes Controlados."

	'mskCdVerba0
	Public Sub mskCdVerba0_ButtonClick()

		mskcdVerba_ButtonClick(mskCdVerba0)

	End Sub

	'mskCdVerba1
	Public Sub mskCdVerba1_ButtonClick()

		mskcdVerba_ButtonClick(mskCdVerba1)

	End Sub

	'mskCdVerba2
	Public Sub mskCdVerba2_ButtonClick()

		mskcdVerba_ButtonClick(mskCdVerba2)

	End Sub

	'mskCdVerba3
	Public Sub mskCdVerba3_ButtonClick()

		mskcdVerba_ButtonClick(mskCdVerba3)

	End Sub

	'mskCdVerba4
	Public Sub mskCdVerba4_ButtonClick()

		mskcdVerba_ButtonClick(mskCdVerba4)

	End Sub

	'mskCdVerba5
	Public Sub mskCdVerba5_ButtonClick()

		mskcdVerba_ButtonClick(mskCdVerba5)

	End Sub

	'mskCdVerba6
	Public Sub mskCdVerba6_ButtonClick()

		mskcdVerba_ButtonClick(mskCdVerba6)

	End Sub

	'mskCdVerba7
	Public Sub mskCdVerba7_ButtonClick()

		mskcdVerba_ButtonClick(mskCdVerba7)

	End Sub

	'mskCdVerba8
	Public Sub mskCdVerba8_ButtonClick()

		mskcdVerba_ButtonClick(mskCdVerba8)

	End Sub

	'mskCdVerba9
	Public Sub mskCdVerba9_ButtonClick()

		mskcdVerba_ButtonClick(mskCdVerba9)

	End Sub

	Private Sub mskcdVerba_ButtonClick(ByVal mskCdVerba As ISUMask)

		Try

			' Stored first so VerGrava can tell, after a pick, whether the code changed.
			locSalvaCdVerba = Val(mskCdVerba.Text)

			' Lookup settings are passed through globals that supConsultaTabela reads. The list
			' shows only category F verbas, ordered by description, and returns cdVerba.
			glbTituloConsulta = "Verba"
			glbTamanhoColunas = "7 47 4 4"
			glbNomeTabela = ""
			glbMensagemConsulta = "Tabela de Verbas vazia!"
			glbCampo = "cdVerba @dsVerba tpCategoria tpReferencia "
			glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.] "
			glbRetorno = "cdVerba"
			glbSQL = "SELECT cdVerba, dsVerba, tpCategoria, tpReferencia FROM Verba "
			glbSQL = glbSQL & " where TpCategoria = """ & supDuplicaAspas("F") & """"

			glbSQL = glbSQL & " ORDER BY dsVerba "
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect

			supConsultaTabela("")

			' An empty selection leaves the field and the save button untouched.
			If glbItemSelect <> "" Then

				mskCdVerba.Text = glbItemSelect
				VerGrava(mskCdVerba)

			End If

		Catch ex As Exception
			supTrataErro(Err)
		End Try

	End Sub

	'mskCdVerba0
	Public Sub mskCdVerba0_Enter()

		mskCdVerba_Enter(mskCdVerba0)

	End Sub

	'mskCdVerba1
	Public Sub mskCdVerba1_Enter()

		mskCdVerba_Enter(mskCdVerba1)

	End Sub

	'mskCdVerba2
	Public Sub mskCdVerba2_Enter()

		mskCdVerba_Enter(mskCdVerba2)

	End Sub

	'mskCdVerba3
	Public Sub mskCdVerba3_Enter()

		mskCdVerba_Enter(mskCdVerba3)

	End Sub

	'mskCdVerba4
	Public Sub mskCdVerba4_Enter()

		mskCdVerba_Enter(mskCdVerba4)

	End Sub

	'mskCdVerba5
	Public Sub mskCdVerba5_Enter()

		mskCdVerba_Enter(mskCdVerba5)

	End Sub

	'mskCdVerba6
	Public Sub mskCdVerba6_Enter()

		mskCdVerba_Enter(mskCdVerba6)

	End Sub

	'mskCdVerba7
	Public Sub mskCdVerba7_Enter()

		mskCdVerba_Enter(mskCdVerba7)

	End Sub

	'mskCdVerba8
	Public Sub mskCdVerba8_Enter()

		mskCdVerba_Enter(mskCdVerba8)

	End Sub

	'mskCdVerba9
	Public Sub mskCdVerba9_Enter()

		mskCdVerba_Enter(mskCdVerba9)

	End Sub

	Private Sub mskCdVerba_Enter(ByVal mskCdVerba As ISUMask)

		Try

			' Stores the code on entry as the baseline VerGrava uses on leave.
			locSalvaCdVerba = Val(mskCdVerba.Text)

		Catch ex As Exception
			supTrataErro(Err)
		End Try

	End Sub

	'mskCdVerba0
	Public Sub mskCdVerba0_Leave()

		mskCdVerba_Leave(mskCdVerba0)

	End Sub

	'mskCdVerba1
	Public Sub mskCdVerba1_Leave()

		mskCdVerba_Leave(mskCdVerba1)

	End Sub

	'mskCdVerba2
	Public Sub mskCdVerba2_Leave()

		mskCdVerba_Leave(mskCdVerba2)

	End Sub

	'mskCdVerba3
	Public Sub mskCdVerba3_Leave()

		mskCdVerba_Leave(mskCdVerba3)

	End Sub

	'mskCdVerba4
	Public Sub mskCdVerba4_Leave()

		mskCdVerba_Leave(mskCdVerba4)

	End Sub

	'mskCdVerba5
	Public Sub mskCdVerba5_Leave()

		mskCdVerba_Leave(mskCdVerba5)

	End Sub

	'mskCdVerba6
	Public Sub mskCdVerba6_Leave()

		mskCdVerba_Leave(mskCdVerba6)

	End Sub

	'mskCdVerba7
	Public Sub mskCdVerba7_Leave()

		mskCdVerba_Leave(mskCdVerba7)

	End Sub

	'mskCdVerba8
	Public Sub mskCdVerba8_Leave()

		mskCdVerba_Leave(mskCdVerba8)

	End Sub

	'mskCdVerba9
	Public Sub mskCdVerba9_Leave()

		mskCdVerba_Leave(mskCdVerba9)

	End Sub

	Private Sub mskCdVerba_Leave(ByVal mskCdVerba As ISUMask)

		Try

			' The save button is re-evaluated before validation, so its state changes even when
			' the code later proves invalid.
			VerGrava(mskCdVerba)

			If Not supValidaCampo(mskCdVerba) Then Exit Sub
			' An empty field is not checked against the VERBA table.
			If Not supCampoPreenchido(mskCdVerba) Then Exit Sub

			VerificaVerba(mskCdVerba)

		Catch ex As Exception
			supTrataErro(Err)
		End Try

	End Sub

#End Region


#Region "Rotinas de Botões."

	''Rotinas referente a Delecao
	Public Sub sbbButtonBar_Exclui()
		Try
			''Verifica Confirmação
			If Not supConfirmaExclusao() Then

				' A cancelled deletion just returns focus to the first field.
				supVoltaCampo(mskCdVerba0)

				Exit Sub

			End If

			' Authorization is checked after confirmation; a refusal exits without touching the
			' table.
			If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

			Try
				' Deletes the rows inside a transaction. A failed statement rolls back and exits,
				' and an exception rolls back before being passed on to supTrataErro.
				supBeginTrans()

				If Not supCreateRecordset("DELETE * FROM MANARDVERBASFORMADORAS", _
																	0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
																	TipoRecordset.Dynaset, glbPlataforma) Then
					supRollback()
					Exit Sub
				End If

				supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC MANARDVERBASFORMADORAS")
				supCommitTrans()
			Catch exTrans As Exception
				supRollback()
				Throw
			End Try
			' The form is cleared only after the commit.
			supLimpaForm(Me.Form)
		Catch ex As Exception
			supTrataErro(Err)
		Finally
			' Runs on every exit path, including the early ones, so the pointer is always reset.
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	''Rotinals referente a gravacao
	Public Sub sbbButtonBar_Grava()
		Try

			' All ten codes are validated before anything is written, and the first failing field
			' gets focus.
			If Not VerificaTodasVerbas() Then Exit Sub

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

			Try
				' The delete and the insert share one transaction, so a rollback keeps the
				' previously stored row.
				supBeginTrans()

				''Apaga todas verbas cadastradas
				supCreateRecordset("DELETE FROM MANARDVERBASFORMADORAS", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)


				' Field i goes into column i of this list, which is the order CarregaDados relies
				' on when it reads by position. Val turns each text into a number before it is
				' placed in the statement.
				If Not supCreateRecordset("INSERT INTO MANARDVERBASFORMADORAS" & _
																			" (VerValTot" & _
																			" ,VerBasIns" & _
																			" ,VerBasIrr" & _
																			" ,VerValBoe" & _
																			" ,VerDesAdt" & _
																			" ,VerLiquido" & _
																			" ,VerDesRat" & _
																			" ,VerDesCon" & _
																			" ,VerDesIrr" & _
																			" ,VerInsEmp)" & _
																			" Values" & _
																			" ( " & Val(mskCdVerba0.Text) & _
																			" , " & Val(mskCdVerba1.Text) & _
																			" , " & Val(mskCdVerba2.Text) & _
																			" , " & Val(mskCdVerba3.Text) & _
																			" , " & Val(mskCdVerba4.Text) & _
																			" , " & Val(mskCdVerba5.Text) & _
																			" , " & Val(mskCdVerba6.Text) & _
																			" , " & Val(mskCdVerba7.Text) & _
																			" , " & Val(mskCdVerba8.Text) & _
																			" , " & Val(mskCdVerba9.Text) & ")", _
																			0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
																			TipoRecordset.Dynaset, glbPlataforma) Then
					' When the insert fails, the delete is rolled back too, and save stays
					' disabled until the button is re-evaluated.
					supRollback()

					sbbButtonBar.Buttons("Grava").Enabled = False

					Exit Sub
				End If

				supLogAtualizacao(Me.sbbButtonBar.Menu, "ALT MANARDVERBASFORMADORAS")
				supCommitTrans()
			Catch exTrans As Exception
				supRollback()
				Throw
			End Try
			supLimpaForm(Me.Form)
		Catch ex As Exception
			supTrataErro(Err)
		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	''Restaura valores originais.
	Public Sub sbbButtonBar_Limpa()
		Try
			' Recomputes save permission and reloads the stored row, discarding unsaved edits.
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
			CarregaDados()
		Catch ex As Exception
			supTrataErro(Err)
		End Try
	End Sub

#End Region

#Region "Rotinas de Apoio.."

	Private Function zzzMskCdVerbas(parIndex As Short) As ISUMask

		Dim zzzMskSellenorVerbas As ISUMask

		' Maps indexes 0 to 9 onto the ten fields so loops can address them; any other index
		' returns Nothing.
		Select Case parIndex
			Case 0
				zzzMskSellenorVerbas = mskCdVerba0
			Case 1
				zzzMskSellenorVerbas = mskCdVerba1
			Case 2
				zzzMskSellenorVerbas = mskCdVerba2
			Case 3
				zzzMskSellenorVerbas = mskCdVerba3
			Case 4
				zzzMskSellenorVerbas = mskCdVerba4
			Case 5
				zzzMskSellenorVerbas = mskCdVerba5
			Case 6
				zzzMskSellenorVerbas = mskCdVerba6
			Case 7
				zzzMskSellenorVerbas = mskCdVerba7
			Case 8
				zzzMskSellenorVerbas = mskCdVerba8
			Case 9
				zzzMskSellenorVerbas = mskCdVerba9

		End Select

		zzzMskCdVerbas = zzzMskSellenorVerbas

	End Function

#End Region

	Public Sub New(parForm As ISUForm)
		MyBase.New(parForm)
	End Sub

	''' <summary>
	''' Button bar whose Grava button VerGrava, Form_Load, sbbButtonBar_Limpa and a failed save
	''' enable or disable.
	''' </summary>
	Public WithEvents sbbButtonBar As ISUButtonBar

	''' <summary>
	''' The ten code fields, in the order of the table columns written by sbbButtonBar_Grava.
	''' </summary>
	Public WithEvents mskCdVerba0 As ISUMask
	Public WithEvents mskCdVerba1 As ISUMask
	Public WithEvents mskCdVerba2 As ISUMask
	Public WithEvents mskCdVerba3 As ISUMask
	Public WithEvents mskCdVerba4 As ISUMask
	Public WithEvents mskCdVerba5 As ISUMask
	Public WithEvents mskCdVerba6 As ISUMask
	Public WithEvents mskCdVerba7 As ISUMask
	Public WithEvents mskCdVerba8 As ISUMask
	Public WithEvents mskCdVerba9 As ISUMask

End Class
