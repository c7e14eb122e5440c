' Controller behind a form that looks up, edits, saves and deletes one marital-status record
' through a single clsSOLLERIOEstadoCivilBLL instance held in glfEstadoCivil. Form_Load creates
' that instance, so every other handler depends on it running first. The lookup button fills
' shared glb* globals that supConsultaTabela reads to show a query dialog. Leaving the code field
' loads the record, locks the code and enables Grava and Exclui. Saving and deleting write the
' field values back through the same instance, and the form is cleared only when that call
' succeeds.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports Torravo.GP.PrestacaoContas.Controller

Public Class clrTCEPEEstadoCivil
	Inherits SUControlador


	Private glfEstadoCivil As clsSOLLERIOEstadoCivilBLL

	''' <summary>
	''' supConsultaTabela takes its table, columns and query from the glb* globals set below, and a
	''' non-empty glbItemSelect afterwards means a row was picked.
	''' </summary>
	Public Sub mskCdEstadoCivil_ButtonClick()
		Try

			VB6Methods.DoEvents6()

			' Resets the business object so values from an earlier record do not carry over into
			' the next lookup.
			glfEstadoCivil.ID = 0
			glfEstadoCivil.Codigo = 0
			glfEstadoCivil.Descricao = ""

			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect

			glbTituloConsulta = "Estado Civil"
			glbNomeTabela = "SOLLERIO_ESTADO_CIVIL"
			glbCampo = "[CODIGO][DESCRICAO]"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "CODIGO"
			glbSQL = "         SELECT ID, "
			glbSQL = glbSQL & "       CODIGO, "
			glbSQL = glbSQL & "       DESCRICAO"
			glbSQL = glbSQL & "  FROM SOLLERIO_ESTADO_CIVIL "
			glbSQL = glbSQL & " ORDER BY DESCRICAO"

			supConsultaTabela("", Nothing)

			If glbItemSelect <> "" Then

				' The picked value goes into the code field, and glbItemSelect is cleared so a
				' later lookup does not see it. The TAB moves focus out of the field, which runs
				' mskCdEstadoCivil_Leave and loads the record.
				mskCdEstadoCivil.Text = supRetiraRetorno()
				glbItemSelect = ""
				modRotinas.SendKeys("{TAB}", False)

			End If

		Catch objException As Exception

			supTrataErro(Err, Nothing)

		End Try
	End Sub


	Public Sub mskCdEstadoCivil_Leave()
		Try

			If Not supValidaCampo(mskCdEstadoCivil) Then
				Exit Sub
			End If

			If Not supCampoPreenchido(mskCdEstadoCivil) Then
				Exit Sub
			End If

			' Runs only when the field passes validation and is filled.
			ObtemEstadoCivil()

		Catch objException As Exception

			supTrataErro(Err, Nothing)

		End Try
	End Sub
	Public Sub mskNmEstadoCivil_Leave()
		Try

			If Not supValidaCampo(mskNmEstadoCivil) Then
				Exit Sub
			End If

			If Not supCampoPreenchido(mskNmEstadoCivil) Then
				Exit Sub
			End If

			glfEstadoCivil.Descricao = mskNmEstadoCivil.Text

		Catch objException As Exception

			supTrataErro(Err, Nothing)

		End Try
	End Sub
	Public Sub sbbButtonBar_Exclui()
		Try

			If Not supCampoPreenchido(mskCdEstadoCivil) Then
				Exit Sub
			End If

			' Declining the confirmation also clears the form. The reference check and the
			' authorization check both run before anything is deleted.
			If Not supConfirmaExclusao() Then
				supLimpaForm((Me.Form))
				Exit Sub
			End If

			'Valida se EstadoCivil não está sendo utilizado em algum outro registro em outra tabela com Foreign Key
			If Not glfEstadoCivil.PodeExcluir() Then
				supSMsgBox("Não será possível excluir o registro em questão, pois o mesmo esta relacionado a algum registro (De/Para)!", vbExclamation)
				Exit Sub
			End If

			If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
				Exit Sub
			End If

			If glfEstadoCivil.Exclui() Then
				supLimpaForm((Me.Form))
			End If

		Catch objException As Exception

			supTrataErro(Err, Nothing)

		End Try
	End Sub
	Public Sub sbbButtonBar_Grava()
		Try

			If Not supCampoPreenchido(mskCdEstadoCivil) Then
				Exit Sub
			End If

			If Not supCampoPreenchido(mskNmEstadoCivil) Then
				Exit Sub
			End If

			If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
				Exit Sub
			End If
			' CType to Short throws for text that is not numeric or that exceeds 32767, and the
			' Catch below handles it.
			glfEstadoCivil.Codigo = CType(mskCdEstadoCivil.Text, Short)
			glfEstadoCivil.Descricao = mskNmEstadoCivil.Text
			If glfEstadoCivil.Grava Then
				supLimpaForm((Me.Form))
			End If

		Catch objException As Exception

			supTrataErro(Err, Nothing)

		End Try
	End Sub
	Public Sub sbbButtonBar_Limpa()
		Try

			Inicializacao_de_Campos()
			mskCdEstadoCivil.Enabled = True

			supVoltaCampo(mskCdEstadoCivil)

		Catch objException As Exception

			supTrataErro(Err, Nothing)

		End Try
	End Sub
	Public Sub Form_Load()
		Try

			ajustaPropriedadesPadrao(Me.Form)

			' Must exist before any other handler runs, since all of them use glfEstadoCivil.
			glfEstadoCivil = New clsSOLLERIOEstadoCivilBLL()
			LimpaFormNovo(Me.Form)

		Catch objException As Exception

			supTrataErro(Err, Nothing)

		End Try
	End Sub

	''' <summary>
	''' Grava and Exclui stay disabled until ObtemEstadoCivil loads a record with a positive code.
	''' </summary>
	Private Sub Inicializacao_de_Campos()
		VB6Methods.DoEvents6()
		glfEstadoCivil.ID = 0
		glfEstadoCivil.Codigo = 0
		glfEstadoCivil.Descricao = ""


		mskCdEstadoCivil.Clear
		mskNmEstadoCivil.Clear

		sbbButtonBar.Buttons("Grava").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False
	End Sub
	Private Sub ObtemEstadoCivil()
		' Val gives 0 for text such as "abc", so non-numeric or zero codes load nothing and leave
		' the code field editable. With "12", Val gives 12 and the record loads.
		If CDbl(Val(mskCdEstadoCivil.Text)) > 0 Then

			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

			' Locks the key of the loaded record. sbbButtonBar_Limpa enables it again.
			mskCdEstadoCivil.Enabled = False

			glfEstadoCivil.ObtemEstadoCivil(mskCdEstadoCivil.Text)
			mskNmEstadoCivil.Text = glfEstadoCivil.Descricao

			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

		End If
	End Sub
	Public Sub New(ByVal parForm As ISUForm)
		MyBase.New(parForm)
	End Sub

	Public WithEvents mskCdEstadoCivil As ISUMask
	Public WithEvents mskNmEstadoCivil As ISUMask
	Public WithEvents sbbButtonBar As ISUButtonBar
End Class
