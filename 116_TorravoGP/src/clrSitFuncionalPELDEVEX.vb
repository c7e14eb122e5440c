' Maintains the PELDEVEXSituacao table of situation codes and descriptions through an editable
' grid whose rows live in the in-memory array locArray. The grid reads that array through the
' Fetch event. Leitura loads the table into the array, and CellValidate checks and stores each
' edited cell. Renaming a code also records an old-to-new pair in Localatera. Grava then rewrites
' the whole table in one transaction and replays those renames on PELDEVEXDeParaSituacao. Removing
' a code is refused while PELDEVEXDeParaSituacao still uses it.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Public Class clrSitFuncionalPELDEVEX
    Inherits SULibrary.SUControlador

    Dim locCdMatricula As String = ""
	Dim locLen As Short

	''' <summary>
	''' Grid rows, filled from index 1 so that the array index equals the grid row. Element 0 is
	''' never shown, and UBound6 of the array is the grid's row count.
	''' </summary>
	Private locArray() As typQualquer
	''' <summary>
	''' Code renames recorded since Form_Load, filled from index 1. campo1 holds the old code and
	''' campo2 the new one, and Grava applies them in this order.
	''' </summary>
	Private Localatera() As typQualquer
	Dim locColunaFocu As Short
	Dim locColunaAnt As Short
	Dim locColuna As Short
	Dim locColunaF As Short
	Dim Coluna As Short
	Dim locControleAbandona As Short

	Dim glfVoltaCelulaSemPreencher As Object
	''' <summary>
	''' True after Form_Load. A grid click or the first blank leave of column 1 sets it to False,
	''' and CellWillChange uses it to allow that one blank leave.
	''' </summary>
	Dim locPrimeiraVez As Object

	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents trgSituacaoPELDEVEX As SUControls.ISUGrid

	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub

	'**************************************************************************************
	'Eventos do ButtonBar
	'**************************************************************************************
#Region "Eventos de SUButtonBar"
	''' <summary>
	''' After confirmation and authorization, walks every PELDEVEXSituacao row in code order. Each
	''' row whose code has no PELDEVEXDeParaSituacao entry is deleted in its own transaction. Rows
	''' that have a De-Para entry are reported and kept. locArray and the grid are not reloaded
	''' here.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()
		Dim rsPELDEVEXSituacao As VBLibrary.DAORecordset
		Dim rsPELDEVEXDeParaSituacao As VBLibrary.DAORecordset
		Dim rsExclui As VBLibrary.DAORecordset
		Try
			If supFMsgBox("Confirma a exclusão ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
				If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
					'Mensagem já exibida pela funcao - apenas abandona a acao do botao.
					VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If

				If supCreateRecordset("SELECT * FROM PELDEVEXSituacao order by cdSituacaoPELDEVEX", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rsPELDEVEXSituacao) Then
					If rsPELDEVEXSituacao.EOF Then Exit Sub
					Do While Not rsPELDEVEXSituacao.EOF
						' A failed lookup ends the whole loop, and deletions already committed
						' stay in place.
						If Not supCreateRecordset("Select * from PELDEVEXDeParaSituacao Where cdSituacaoPELDEVEX = " & rsPELDEVEXSituacao("cdSituacaoPELDEVEX").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rsPELDEVEXDeParaSituacao) Then Exit Sub
						If rsPELDEVEXDeParaSituacao.RecordCount > 0 Then
							supSMsgBox("Não foi possível excluir o registro :  " & rsPELDEVEXSituacao("cdSituacaoPELDEVEX").Value & " - " & rsPELDEVEXSituacao("dsSituacaoPELDEVEX").Value & " , pois o mesmo já possui De-Para.", MsgBoxStyle.Exclamation)
						Else
							supBeginTrans()
							Try
								If Not supCreateRecordset("DELETE from PELDEVEXSituacao Where cdSituacaoPELDEVEX = " & rsPELDEVEXSituacao("cdSituacaoPELDEVEX").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDelete, glbPlataforma, rsExclui) Then
									supRollback()
									Exit Sub
								End If
								supCommitTrans()
							Catch ex As Exception
								supRollback()
								' Rethrowing hands the error to the outer Catch, which passes it
								' to supVerificaErro.
								Throw
							End Try
						End If
						rsPELDEVEXSituacao.MoveNext()
					Loop
				End If
			End If
		Catch
			Call supVerificaErro(Err)
		End Try
	End Sub

	''' <summary>
	''' Refuses the removal when the row's code, quoted with doubled apostrophes, appears in
	''' PELDEVEXDeParaSituacao. Otherwise only locArray changes, and the table is rewritten on
	''' Grava.
	''' </summary>
	Public Sub trgSituacaoPELDEVEX_RowDelete(ByVal Row As Integer)
		Dim I As Short
		Dim rsExiste As VBLibrary.DAORecordset
		Try
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			glbSQL = "SELECT * FROM PELDEVEXDeParaSituacao"
			glbSQL = glbSQL & " WHERE CdSituacaoPELDEVEX = '" & Replace(Trim(locArray(Row).campo1), "'", "''") & "'"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rsExiste) Then Exit Sub

			If rsExiste.RecordCount > 0 Then
				supSMsgBox("Não foi possível excluir este registro, pois o mesmo já possui De-Para!", MsgBoxStyle.Information)
				rsExiste.Close()
				trgSituacaoPELDEVEX.Refresh(0)
				Exit Sub
			Else
				rsExiste.Close()

				If trgSituacaoPELDEVEX.RowIndex > 0 Then
					' With 3 rows and RowIndex 2, entry 3 moves into slot 2 and the upper bound
					' drops from 3 to 2. Removing the only row regrows the array to one blank
					' entry, so the grid keeps an editable row.
					For I = trgSituacaoPELDEVEX.RowIndex + 1 To trgSituacaoPELDEVEX.Rows
						locArray(I - 1).campo1 = locArray(I).campo1
						locArray(I - 1).campo2 = locArray(I).campo2
					Next I
					ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) - 1)
					If VB6ArrayMethods.UBound6(locArray, 1) = 0 Then
						ReDim Preserve locArray(1)
					End If
				Else
					' With no current row, the array is cut to upper bound 1, keeping only the
					' first entry.
					ReDim Preserve locArray(1)
				End If

				trgSituacaoPELDEVEX.Rows = VB6ArrayMethods.UBound6(locArray, 1)
				trgSituacaoPELDEVEX.Refresh(0)
			End If
		Catch
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Appends one empty entry and resizes the grid to match, keeping grid Rows equal to the
	''' array's upper bound.
	''' </summary>
	Private Sub IncluiLinha()
		ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) + 1)
		trgSituacaoPELDEVEX.Rows = VB6ArrayMethods.UBound6(locArray, 1)
		trgSituacaoPELDEVEX.Refresh(0)
	End Sub

	Public Sub trgSituacaoPELDEVEX_RowInsert(ByVal Row As Integer)
		Try
			IncluiLinha()
		Catch
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Leaving column 1 blank while Proxima is False is cancelled if the row already has a
	''' description. The first such leave after Form_Load is allowed and only clears locPrimeiraVez.
	''' </summary>
	Public Sub trgSituacaoPELDEVEX_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)
		Try
			If trgSituacaoPELDEVEX.ColumnIndex = 0 Then Exit Sub

			If col = 1 And Proxima = False And trgSituacaoPELDEVEX.Text = "" Then
				glfVoltaCelulaSemPreencher = True
				If CBool(locArray(trgSituacaoPELDEVEX.RowIndex).campo2 <> "" And locPrimeiraVez = False) Then
					Cancel = True
				Else
					locPrimeiraVez = False
				End If
			End If
		Catch
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Grava requires a description on every row that has a code, then rewrites the table. In one
	''' transaction it deletes all rows, inserts every array entry and applies each recorded rename,
	''' so De-Para rows follow changed codes. Any failure rolls all of this back.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		Try
			If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
			Else
				'Mensagem já exibida pela funcao - apenas abandona a acao do botao.
				VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			Dim I As Short

			For I = 1 To VB6ArrayMethods.UBound6(locArray, 1)
				' A row with both fields empty passes this check and is still inserted below with
				' empty values.
				If locArray(I).campo2 = "" And locArray(I).campo1 <> "" Then
					supSMsgBox("Este campo tem conteúdo obrigatório!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
					trgSituacaoPELDEVEX.RowIndex = I
					trgSituacaoPELDEVEX.ColumnIndex = 2
					supVoltaCampo(trgSituacaoPELDEVEX)
					Exit Sub
				End If
			Next I

			supBeginTrans()
			Try
				If Not supCreateRecordset("DELETE from PELDEVEXSituacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDelete, glbPlataforma) Then
					supRollback()
					Exit Sub
				End If

				For I = 1 To VB6ArrayMethods.UBound6(locArray, 1)
					If Not supCreateRecordset("INSERT into PELDEVEXSituacao (" & "cdSituacaoPELDEVEX,dsSituacaoPELDEVEX) " & "Values (" & Chr(34) & supDuplicaAspas(locArray(I).campo1) & Chr(34) & "," & Chr(34) & supDuplicaAspas(locArray(I).campo2) & Chr(34) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDelete, glbPlataforma) Then
						supRollback()
						Exit Sub
					End If
				Next I

				For I = 1 To VB6ArrayMethods.UBound6(Localatera, 1)
					' Renames replay in recorded order, so a code changed from A to B and then
					' from B to C ends as C in the De-Para table.
					If Not supCreateRecordset(" Update PELDEVEXDeParaSituacao  " & " set CdSituacaoPELDEVEX =  " & Chr(34) & supDuplicaAspas(Localatera(I).campo2) & Chr(34) & " WHERE CdSituacaoPELDEVEX = " & Chr(34) & supDuplicaAspas(Localatera(I).campo1) & Chr(34), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDelete, glbPlataforma) Then
						supRollback()
						Exit Sub
					End If
				Next I
			Catch ex As Exception
				supRollback()
				Throw
			End Try
			supCommitTrans()

			sbbButtonBar.Buttons("Grava").Enabled = False
			VB6Methods.DoEvents6()

			' Moves the selection up one row, except when it is already on row 1.
			If trgSituacaoPELDEVEX.RowIndex > 1 Then
				trgSituacaoPELDEVEX.RowIndex -= 1
			End If

			locControleAbandona = 0

		Catch
			Call supVerificaErro(Err)
		End Try
	End Sub

	''' <summary>
	''' On confirmation, clears and reloads the grid from the table, discarding unsaved edits.
	''' Declining leaves everything as it is.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		Try
			VB6Methods.DoEvents6()
			If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Nothing) = MsgBoxResult.Yes Then
				Limpa_form()
			Else
				Exit Sub
			End If
			Limpa_form()

			Leitura()

			sbbButtonBar.Buttons("Grava").Enabled = False
		Catch
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
#End Region

	Public Sub Form_Load()
		Try
			Call ajustaPropriedadesPadrao(Form)

			' Column 2 is the description column; Grava and the grid click also focus it.
			trgSituacaoPELDEVEX.VListColumn = 2

			Limpa_form()

			Leitura()

			locPrimeiraVez = True

			' Renames start empty, so Localatera only collects changes made to the data just
			' loaded.
			ReDim Localatera(0)

			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

		Catch
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Rebuilds locArray from PELDEVEXSituacao in code order and skips records whose trimmed
	''' description is blank.
	''' </summary>
	Private Sub Leitura()

		ReDim locArray(0)

		VB6Methods.DoEvents6()

		Dim rsLeitura As VBLibrary.DAORecordset

		If Not supCreateRecordset("Select * from PELDEVEXSituacao order by cdSituacaoPELDEVEX", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, rsLeitura) Then Exit Sub

		sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

		Try
			Do While Not rsLeitura.EOF

				If Trim(rsLeitura("dsSituacaoPELDEVEX").Value) <> "" Then
					ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) + 1)
					locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo1 = rsLeitura("cdSituacaoPELDEVEX").Value
					locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo2 = rsLeitura("dsSituacaoPELDEVEX").Value
				End If
				rsLeitura.MoveNext()
			Loop

			' A blank row is added only when the table has zero records. If every record has a
			' blank description, the grid ends with no rows.
			If rsLeitura.RecordCount = 0 Then
				IncluiLinha()
			End If
		Finally
			rsLeitura.Close()
		End Try

		trgSituacaoPELDEVEX.Rows = VB6ArrayMethods.UBound6(locArray, 1)

		' The grid's Tag keeps the previous RowIndex as text before the selection moves to row 1.
		trgSituacaoPELDEVEX.Tag = Trim(VB6Methods.Str6(trgSituacaoPELDEVEX.RowIndex))
		trgSituacaoPELDEVEX.RowIndex = 1

		trgSituacaoPELDEVEX.Refresh(0)

        Call supTGPosicionaUltimaLinha(trgSituacaoPELDEVEX)

		SendKeys("{TAB}", False)

		glbItemSelect = VB6VariantMethods.Null6

	End Sub

	Private Sub Limpa_form()
		Try
			ReDim locArray(0)
			trgSituacaoPELDEVEX.Clear()
			trgSituacaoPELDEVEX.Refresh(0)

			locControleAbandona = 0
		Catch
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub


	Public Sub trgSituacaoPELDEVEX_Click()
		Try

			trgSituacaoPELDEVEX.ColumnIndex = 2

			locPrimeiraVez = False
		Catch
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Supplies cell text on demand from locArray. Column 1 gets the trimmed code and column 2 the
	''' description as stored.
	''' </summary>
	Public Sub trgSituacaoPELDEVEX_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
		Try
			Select Case col
				Case 1
					Value = Trim(locArray(Row).campo1)
				Case 2
					Value = locArray(Row).campo2
			End Select

		Catch
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub trgSituacaoPELDEVEX_keyPress(ByRef KeyAscii As Short)
		Try

			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

			If trgSituacaoPELDEVEX.ColumnIndex = 1 Then
				' In column 1 each key is uppercased, and only digits, A to Z and backspace (8)
				' pass. For example, 'a' becomes 65 ('A') and is kept, while '-' (45) becomes 0
				' and is dropped.
				KeyAscii = Asc(UCase(VB6VariantMethods.Chr6(KeyAscii)))
				If (KeyAscii < 48 And KeyAscii <> 8) Or (KeyAscii > 57 And KeyAscii < 65) Or KeyAscii > 90 Then
					KeyAscii = 0
				End If
			End If
			'89712/2017
		Catch
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub


	Public Sub trgSituacaoPELDEVEX_Leave()
		Try
			Call supValidaCampo(trgSituacaoPELDEVEX)
		Catch
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Grava stays disabled unless the edited value is accepted and stored in locArray.
	''' </summary>
	Public Sub trgSituacaoPELDEVEX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
		Try
			sbbButtonBar.Buttons("Grava").Enabled = False

			Dim I As Short

			Select Case col
				'--------------------------------------------------------------------------------------------------
				Case 1 'Código Situação Funcional
					'-- Bug 26421
                    '89712/2017
                    'Para o código da situação, manter até 3 digitos cfme o layout.
					If VB6Methods.Len6(Value) > 3 Then
						Value = Mid(Value, 1, 3)
					End If

					'--------------------------------------------------------------------------------------------------
					If Value = "0" Then
						supSMsgBox("Este campo tem conteúdo obrigatório!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
						Cancel = True
						Exit Sub
					End If

					If IsNull(Value) Or Value = "" Then
						supSMsgBox("Este campo tem conteúdo obrigatório!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
						Cancel = True
						Exit Sub
					Else
						' The duplicate check ignores case and skips the row being edited, so
						' retyping a row's own code is allowed.
						For I = 1 To VB6ArrayMethods.UBound6(locArray, 1)
							If I <> Row Then
								If UCase(locArray(I).campo1) = UCase(Value) Then
									supSMsgBox("Não foi possível incluir este registro, pois o mesmo já está cadastrado!", MsgBoxStyle.Information)
									Cancel = True
									Exit Sub
								End If
							End If
						Next I

						' On a new row campo1 is empty, so entering A1 records a rename pair from
						' an empty code to A1.
						If locArray(Row).campo1 <> Value Then
							ReDim Preserve Localatera(VB6ArrayMethods.UBound6(Localatera, 1) + 1)
							Localatera(VB6ArrayMethods.UBound6(Localatera, 1)).campo1 = locArray(Row).campo1
							Localatera(VB6ArrayMethods.UBound6(Localatera, 1)).campo2 = Value

						End If
						' The grid shows the code from locArray, not the cell text, so the refresh
						' below displays the stored value.
						locArray(Row).campo1 = Value

						sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
						sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
					End If

					'--------------------------------------------------------------------------------------------------
				Case 2
					'-- Bug 26421
					'-- Para o nome da situação, alterar para 50 posições
					If VB6Methods.Len6(Value) > 50 Then
						Value = Mid(Value, 1, 50)
					End If

					If IsNull(Value) Or Value = "" Then
						supSMsgBox("Este campo tem conteúdo obrigatório!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
						Cancel = True
						Exit Sub
					Else
						' Stored after truncation, so a 60-character entry is saved as its first
						' 50 characters.
						locArray(Row).campo2 = Value

						sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
					End If

					'--------------------------------------------------------------------------------------------------
			End Select
			trgSituacaoPELDEVEX.Refresh(0)
		Catch
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

 End Class
