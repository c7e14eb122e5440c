Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrTipoEscolaridade
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Backing store for the trgCargo grid. Index 0 is never used, so grid row n reads and writes
	''' glfCargo(n) and UBound always equals the grid's row count. campo1 holds the position code
	''' and campo2 its name.
	''' </summary>
	Private glfCargo() As typQualquer

	Public WithEvents mskCdTipoEscolaridade As ISUMask
	Public WithEvents mskNmTipoEscolaridade As ISUMask
	Public WithEvents cmdEscolaridadePrimeiro As ISUCommandButton
	Public WithEvents cmdEscolaridadeAnterior As ISUCommandButton
	Public WithEvents cmdEscolaridadeProximo As ISUCommandButton
	Public WithEvents cmdEscolaridadeUltimo As ISUCommandButton
	Public WithEvents sbbButtonBar As ISUButtonBar
	Public WithEvents trgCargo As ISUGrid

	''' <summary>
	''' Opens the shared lookup for schooling levels and copies the chosen code and description into
	''' the fields.
	''' </summary>
	Public Sub mskCdTipoEscolaridade_ButtonClick()

		Try
			VB6Methods.DoEvents6()

			' The shared lookup uses either a DAO database name or an ODBC connect string. The
			' other one is blanked so a value left from a previous lookup is not used.
			If glbPlataforma = TpPlataforma.plaDAO Then
				glbConnect = ""

				glbNomeDatabase = glbDataBaseEmpresa.Name

			Else
				glbNomeDatabase = ""

				glbConnect = glbDatabaseEmpresaODBC.Connect

			End If


			glbTituloConsulta = "Tipo de Escolaridade"

			glbNomeTabela = "SOLLERIO_TipoEscolaridade"
			glbCampo = "[cdTipoEscolaridade] @[dsTipoEscolaridade]"

			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdTipoEscolaridade dsTipoEscolaridade"

			glbSQL = ""
			supConsultaTabela("", Nothing)

			If glbItemSelect = "" Then Exit Sub

			' The two reads follow the field order in glbRetorno: code first, then description.
			mskCdTipoEscolaridade.Text = supRetiraRetorno()
			mskNmTipoEscolaridade.Text = supRetiraRetorno()

			mskNmTipoEscolaridade.Enabled = False

			'UPGRADE_WARNING: Couldn't resolve default property of object glbItemSelect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			glbItemSelect = ""

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	Public Sub mskCdTipoEscolaridade_Leave()

		Try

			' Leaving the code field for a navigation button must not read the half-typed code.
			' The button's own handler loads the record instead.
			If Form.ActiveControl6 Is cmdEscolaridadePrimeiro Then Exit Sub
			If Form.ActiveControl6 Is cmdEscolaridadeAnterior Then Exit Sub
			If Form.ActiveControl6 Is cmdEscolaridadeProximo Then Exit Sub
			If Form.ActiveControl6 Is cmdEscolaridadeUltimo Then Exit Sub

			' "0" skips supValidaCampo and supCampoPreenchido and goes straight to Leitura.
			If mskCdTipoEscolaridade.Text = "0" Then
				Leitura()
				Exit Sub
			End If

			If Not supValidaCampo(mskCdTipoEscolaridade) Then Exit Sub

			If Not supCampoPreenchido(mskCdTipoEscolaridade) Then Exit Sub

			Leitura()


		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try


	End Sub

	''' <summary>
	''' Returns the screen to an empty state ready for a new code: fields cleared, save and delete
	''' disabled, grid emptied.
	''' </summary>
	Private Sub InicializaCampos()

		VB6Methods.DoEvents6()

		mskCdTipoEscolaridade.Clear()
		mskNmTipoEscolaridade.Clear()

		mskNmTipoEscolaridade.Enabled = False

		sbbButtonBar.Buttons("Grava").Enabled = False

		sbbButtonBar.Buttons("Exclui").Enabled = False


		mskCdTipoEscolaridade.Enabled = True

		trgCargo.Rows = 0
		trgCargo.Refresh(0)
		' Keeps the unused slot 0 so that grid row n maps to glfCargo(n).
		ReDim glfCargo(0)
	End Sub

	''' <summary>
	''' Returns the code of another level already linked to the position, or "" when there is none.
	''' Only the first match is returned.
	''' </summary>
	Private Function funCriticaCargo(ByVal parcdCArgo As Integer, ByVal parcdGrau As Short) As String

		Dim rs As VBLibrary.DAORecordset

		funCriticaCargo = ""

		If supCreateRecordset(String.Format("SELECT cdtipoEscolaridade
                    FROM SOLLERIO_TipoEscolaridadeCargo
                    WHERE cdcargo = {0}
                        AND cdTipoEscolaridade <> {1}", parcdCArgo, parcdGrau), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, rs) Then

			If Not rs.EOF Then
				'UPGRADE_WARNING: Couldn't resolve default property of object funCriticaCargo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				funCriticaCargo = rs("cdtipoEscolaridade").Value
			End If

		Else
			GoTo Desvio

		End If

Desvio:
		rs.Close()

	End Function

	''' <summary>
	''' Returns the position's dsCargo, or "" when the position is not found or the query fails.
	''' </summary>
	Private Function funBuscaCargo(ByVal parcdCArgo As Integer) As String

		Dim rs As VBLibrary.DAORecordset

		funBuscaCargo = ""

		If supCreateRecordset(String.Format("SELECT dsCargo
                    FROM CARGO
                    WHERE cdcargo = {0}", parcdCArgo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, rs) Then

			If Not rs.EOF Then
				'UPGRADE_WARNING: Couldn't resolve default property of object funBuscaCargo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				funBuscaCargo = rs("dsCargo").Value
			Else
				GoTo Desvio
			End If

		Else
			GoTo Desvio

		End If

		Exit Function

Desvio:
		funBuscaCargo = ""
		rs.Close()

	End Function

	''' <summary>
	''' True when the level code exists in SOLLERIO_TipoEscolaridade.
	''' </summary>
	Private Function funExisteCodigo(ByVal parcdTipoEscolaridade As Short) As Boolean

		Dim rs As VBLibrary.DAORecordset

		If supCreateRecordset(String.Format("SELECT TOP 1 cdTipoEscolaridade
                    FROM SOLLERIO_TipoEscolaridade
                    WHERE cdTipoEscolaridade = {0}", parcdTipoEscolaridade), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, rs) Then

			funExisteCodigo = rs.EOF = False

		Else
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			funExisteCodigo = False
		End If

		rs.Close()

	End Function

	Public Sub sbbButtonBar_Exclui()

		Try

			' Confirmation comes before the authorization check. Finally restores the mouse
			' pointer when either check ends the routine early.
			If supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo, vbDefaultButton1) = vbYes Then

				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

				If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

				Try

					supBeginTrans()

					' Only the links in SOLLERIO_TipoEscolaridadeCargo are deleted. The level row in
					' SOLLERIO_TipoEscolaridade stays, and Leitura then shows it with an empty grid.
					If Not supCreateRecordset(String.Format("DELETE FROM SOLLERIO_TipoEscolaridadeCargo
                            WHERE cdTipoEscolaridade = {0}", Val(mskCdTipoEscolaridade.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
						supRollback()
						Leitura()
						Exit Sub
					End If


					supCommitTrans()

				Catch ex As Exception
					supRollback()
					Throw

				End Try

				Leitura()

			End If

			' Runs whether or not the user confirmed the deletion.
			supLimpaForm(Form)


		Catch ex As Exception
			supTrataErro(Err, Nothing)

		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


		End Try


	End Sub

	Public Sub sbbButtonBar_Grava()

		Try
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

			Try

				supBeginTrans()

				' Saving replaces the whole set of links: every link for the level is deleted,
				' then each grid row is inserted again, all in one transaction. A position removed
				' from the grid therefore disappears on save. Example: level 3 with grid rows {10,
				' "", 12} ends with exactly (3,10) and (3,12).
				If Not supCreateRecordset(String.Format("DELETE FROM SOLLERIO_TipoEscolaridadeCargo
                        WHERE cdTipoEscolaridade = {0}", Val(mskCdTipoEscolaridade.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
					' Any failed statement rolls back the delete as well, so the stored links stay
					' as they were. The form is not cleared, so the user's edits remain.
					supRollback()
					Exit Sub
				End If

				Dim intI As Short
				' Starts at 1 because slot 0 is never a grid row.
				For intI = 1 To VB6ArrayMethods.UBound6(glfCargo, 1)

					' Blank rows come from InserirLinha and are skipped rather than saved.
					If Not glfCargo(intI).campo1 = "" Then
						If Not supCreateRecordset(String.Format("INSERT INTO SOLLERIO_TipoEscolaridadeCargo (cdTipoEscolaridade, cdCargo)
                                Values ({0}, {1})", Val(mskCdTipoEscolaridade.Text), glfCargo(intI).campo1), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
							supRollback()
							Exit Sub
						End If
					End If
				Next


				supCommitTrans()

			Catch ex As Exception
				supRollback()
				Throw

			End Try

			supLimpaForm(Form)
			' Grava stays off until a level is loaded again.
			sbbButtonBar.Buttons("Grava").Enabled = False

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


		End Try

	End Sub

	Public Sub sbbButtonBar_Limpa()

		Try

			Limpa_form()
			InicializaCampos()

			supVoltaCampo(mskCdTipoEscolaridade)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	Public Sub Form_Load()

		Try

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			ajustaPropriedadesPadrao(Form)

			InicializaCampos()
			LimpaFormNovo(Form)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		End Try

	End Sub

	Public Sub cmdEscolaridadeAnterior_Click()

		Dim rs As VBLibrary.DAORecordset

		' The button stays disabled until Finally re-enables it, so another click cannot start a
		' second read while this one runs. Every Exit Sub inside still passes through Finally.
		Try
			'UPGRADE_WARNING: Couldn't resolve default property of object cmdEscolaridadeAnterior.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			cmdEscolaridadeAnterior.Enabled = False
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			' This first query only tests whether the table has any row at all. The real search
			' comes next.
			If Not supCreateRecordset("SELECT TOP 1 CdTipoEscolaridade FROM SOLLERIO_TipoEscolaridade ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, rs) Then Exit Sub

			If rs.EOF Then

				supSMsgBox("Tabela Vazia", vbExclamation)

				supVoltaCampo(mskCdTipoEscolaridade)
				Exit Sub

			Else
				rs.Close()
			End If


			' Descending order makes the first row the nearest lower code. An empty code field
			' gives Val = 0, so only codes below 0 would be found.
			If Not supCreateRecordset(String.Format("SELECT *
                    FROM SOLLERIO_TipoEscolaridade
                    WHERE CdTipoEscolaridade < {0}
                    ORDER BY CdTipoEscolaridade Desc", Val(mskCdTipoEscolaridade.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, rs) Then Exit Sub

			If rs.EOF Then
				'UPGRADE_WARNING: Couldn't resolve default property of object mskCdTipoEscolaridade.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If mskCdTipoEscolaridade.Enabled = True Then
					supVoltaCampo(mskCdTipoEscolaridade)
				End If
				Exit Sub
			End If

			rs.MoveFirst()
			'UPGRADE_WARNING: Couldn't resolve default property of object rs(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskCdTipoEscolaridade.Text = rs("cdtipoEscolaridade").Value
			'UPGRADE_WARNING: Couldn't resolve default property of object rs(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskNmTipoEscolaridade.Text = rs("dsTipoEscolaridade").Value

			rs.Close()

			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False) 'False para desconsiderar a propriedade nomeRotina do form (colocar false caso as rotinas tenha permissão de acesso diferenciada)
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Limpa").Enabled = True

			mskCdTipoEscolaridade.Enabled = False

			Leitura()

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		Finally
			'UPGRADE_NOTE: Object rs may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			If Not rs Is Nothing Then rs.Close()
			'UPGRADE_WARNING: Couldn't resolve default property of object cmdEscolaridadeAnterior.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			cmdEscolaridadeAnterior.Enabled = True
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		End Try

	End Sub

	Public Sub cmdEscolaridadePrimeiro_Click()

		Dim rs As VBLibrary.DAORecordset

		Try
			'UPGRADE_WARNING: Couldn't resolve default property of object cmdEscolaridadePrimeiro.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			cmdEscolaridadePrimeiro.Enabled = False
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			If Not supCreateRecordset("SELECT TOP 1 *
                    FROM SOLLERIO_TipoEscolaridade
                    ORDER BY cdTipoEscolaridade", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, rs) Then Exit Sub

			' With TOP 1 the count is 0 or 1, so this is the empty-table test.
			If rs.RecordCount = 0 Then
				rs.Close()
				supSMsgBox("Tabela Vazia", vbExclamation)

				supVoltaCampo(mskCdTipoEscolaridade)
				Exit Sub
			End If
			'UPGRADE_WARNING: Couldn't resolve default property of object rs(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskCdTipoEscolaridade.Text = rs("cdtipoEscolaridade").Value
			'UPGRADE_WARNING: Couldn't resolve default property of object rs(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskNmTipoEscolaridade.Text = rs("dsTipoEscolaridade").Value

			mskNmTipoEscolaridade.Enabled = False

			rs.Close()

			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False) 'False para desconsiderar a propriedade nomeRotina do form (colocar false caso as rotinas tenha permissão de acesso diferenciada)
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Limpa").Enabled = True

			mskCdTipoEscolaridade.Enabled = False

			Leitura()


		Catch ex As Exception
			supTrataErro(Err, Nothing)

		Finally
			'UPGRADE_NOTE: Object rs may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			If Not rs Is Nothing Then rs.Close()
			'UPGRADE_WARNING: Couldn't resolve default property of object cmdEscolaridadePrimeiro.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			cmdEscolaridadePrimeiro.Enabled = True
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		End Try

	End Sub

	Public Sub cmdEscolaridadeProximo_Click()

		Dim rs As VBLibrary.DAORecordset
		Try
			'UPGRADE_WARNING: Couldn't resolve default property of object cmdEscolaridadeProximo.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			cmdEscolaridadeProximo.Enabled = False

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			If Not supCreateRecordset("SELECT TOP 1 cdTipoEscolaridade FROM SOLLERIO_TipoEscolaridade ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, rs) Then Exit Sub

			If rs.RecordCount = 0 Then
				supSMsgBox("Tabela Vazia", vbExclamation)
				'UPGRADE_WARNING: Couldn't resolve default property of object mskCdTipoEscolaridade.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If mskCdTipoEscolaridade.Enabled = True Then

					supVoltaCampo(mskCdTipoEscolaridade)
				End If
				Exit Sub
			End If
			rs.Close()

			' An empty code field gives Val = 0, so this moves to the lowest code above 0.
			If Not supCreateRecordset(String.Format("SELECT TOP 1 *
                    FROM SOLLERIO_TipoEscolaridade
                    WHERE cdTipoEscolaridade > {0}
                    ORDER BY cdTipoEscolaridade", Val(mskCdTipoEscolaridade.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, rs) Then Exit Sub

			If rs.RecordCount = 0 Then
				'UPGRADE_WARNING: Couldn't resolve default property of object mskCdTipoEscolaridade.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If mskCdTipoEscolaridade.Enabled = True Then

					supVoltaCampo(mskCdTipoEscolaridade)
				End If
				Exit Sub
			End If

			'UPGRADE_WARNING: Couldn't resolve default property of object rs(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskCdTipoEscolaridade.Text = rs("cdtipoEscolaridade").Value
			'UPGRADE_WARNING: Couldn't resolve default property of object rs(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskNmTipoEscolaridade.Text = rs("dsTipoEscolaridade").Value

			mskNmTipoEscolaridade.Enabled = False

			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False) 'False para desconsiderar a propriedade nomeRotina do form (colocar false caso as rotinas tenha permissão de acesso diferenciada)
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Limpa").Enabled = True

			mskCdTipoEscolaridade.Enabled = False

			Leitura()



		Catch ex As Exception
			supTrataErro(Err, Nothing)

		Finally
			'UPGRADE_NOTE: Object rs may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			If Not rs Is Nothing Then rs.Close()
			'UPGRADE_WARNING: Couldn't resolve default property of object cmdEscolaridadeProximo.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			cmdEscolaridadeProximo.Enabled = True
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		End Try

	End Sub

	Public Sub cmdEscolaridadeUltimo_Click()

		Dim rs As VBLibrary.DAORecordset

		Try
			'UPGRADE_WARNING: Couldn't resolve default property of object cmdEscolaridadeUltimo.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			cmdEscolaridadeUltimo.Enabled = False
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


			If Not supCreateRecordset("SELECT TOP 1 *
                    FROM SOLLERIO_TipoEscolaridade
                    ORDER BY cdTipoEscolaridade DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, rs) Then Exit Sub


			If rs.RecordCount = 0 Then

				supSMsgBox("Tabela Vazia", vbExclamation)

				supVoltaCampo(mskCdTipoEscolaridade)
				Exit Sub
			End If

			'UPGRADE_WARNING: Couldn't resolve default property of object rs(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskCdTipoEscolaridade.Text = rs("cdtipoEscolaridade").Value
			'UPGRADE_WARNING: Couldn't resolve default property of object rs(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mskNmTipoEscolaridade.Text = rs("dsTipoEscolaridade").Value

			mskNmTipoEscolaridade.Enabled = False

			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False) 'False para desconsiderar a propriedade nomeRotina do form (colocar false caso as rotinas tenha permissão de acesso diferenciada)
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Limpa").Enabled = True

			mskCdTipoEscolaridade.Enabled = False

			Leitura()


		Catch ex As Exception
			supTrataErro(Err, Nothing)

		Finally
			'UPGRADE_NOTE: Object rs may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			If Not rs Is Nothing Then rs.Close()
			'UPGRADE_WARNING: Couldn't resolve default property of object cmdEscolaridadeUltimo.Enabled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			cmdEscolaridadeUltimo.Enabled = True
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		End Try

	End Sub

	''' <summary>
	''' Loads the level named in the code field, then reloads its positions into glfCargo and the
	''' grid.
	''' </summary>
	Private Sub Leitura()

		Dim rs As VBLibrary.DAORecordset
		Dim rsCargo As VBLibrary.DAORecordset

		Try

			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			' The code field is locked while links are loaded. Grava and Exclui act on whatever
			' code it holds.
			mskCdTipoEscolaridade.Enabled = False

			If Not supCreateRecordset(String.Format("SELECT *
                    FROM SOLLERIO_TipoEscolaridade
                    WHERE CdTipoEscolaridade = {0}", Val(mskCdTipoEscolaridade.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, rs) Then Exit Sub


			' An unknown code unlocks the field and sends focus back, so the user can correct it.
			If rs.EOF Then

				rs.Close()
				supSMsgBox("Código informado não existe", vbExclamation)

				mskCdTipoEscolaridade.Enabled = True

				supVoltaCampo(mskCdTipoEscolaridade)

				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

				Exit Sub

			End If

			mskNmTipoEscolaridade.Text = rs("dsTipoEscolaridade").Value
			mskNmTipoEscolaridade.Enabled = False

			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

			' LEFT JOIN keeps links whose position no longer exists in CARGO, so they still appear
			' and are saved again by Grava.
			If Not supCreateRecordset(String.Format("SELECT TCA.cdCargo, CAR.nmCargo
                    FROM SOLLERIO_TipoEscolaridadeCargo TCA
                    LEFT JOIN CARGO CAR on CAR.CdCargo = TCA.cdCargo
                    WHERE TCA.CdTipoEscolaridade = {0}
                    ORDER BY 1 ", Val(mskCdTipoEscolaridade.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, rsCargo) Then Exit Sub

			' The array is rebuilt from the database on every read. Rows added but not saved are
			' lost when a level is reloaded.
			ReDim glfCargo(0)

			If Not rsCargo.EOF Then

				Do While Not rsCargo.EOF
					'UPGRADE_WARNING: Preserve has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DDA2AE4628E"'
					ReDim Preserve glfCargo(VB6ArrayMethods.UBound6(glfCargo, 1) + 1)
					'UPGRADE_WARNING: Couldn't resolve default property of object rsCargo(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glfCargo(VB6ArrayMethods.UBound6(glfCargo, 1)).campo1 = rsCargo("cdCargo").Value
					'UPGRADE_WARNING: Couldn't resolve default property of object rsCargo(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glfCargo(VB6ArrayMethods.UBound6(glfCargo, 1)).campo2 = rsCargo("nmCargo").Value
					rsCargo.MoveNext()
				Loop

			End If

			trgCargo.Clear()

			trgCargo.Rows = VB6ArrayMethods.UBound6(glfCargo, 1)

			trgCargo.Refresh(0)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		Finally
			'UPGRADE_NOTE: Object rs may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			If Not rs Is Nothing Then rs.Close()
			'UPGRADE_NOTE: Object rsCargo may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			If Not rsCargo Is Nothing Then rsCargo.Close()

		End Try

	End Sub

	Private Sub Limpa_form()

		Try

			sbbButtonBar.Buttons("Grava").Enabled = False
			sbbButtonBar.Buttons("Exclui").Enabled = False

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Opens the shared position lookup and writes the chosen position into the current grid row.
	''' </summary>
	Public Sub trgCargo_ButtonClick()

		Try
			VB6Methods.DoEvents6()

			If glbPlataforma = TpPlataforma.plaDAO Then
				glbConnect = ""

				glbNomeDatabase = glbDataBaseEmpresa.Name

			Else
				glbNomeDatabase = ""

				glbConnect = glbDatabaseEmpresaODBC.Connect

			End If

			glbTituloConsulta = "Cargos"

			glbNomeTabela = "Cargo"
			glbCampo = "[cdCargo] @[dsCargo]"

			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdCargo dsCargo"

			' glbItemSelect is cleared before the lookup so a selection left from an earlier
			' lookup is not taken as a new choice at the check below.
			glbSQL = ""
			'UPGRADE_WARNING: Couldn't resolve default property of object glbItemSelect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			glbItemSelect = ""
			supConsultaTabela("", Nothing)

			If glbItemSelect = "" Then Exit Sub

			supTGItemSelect(trgCargo)

			' The chosen position goes into the current grid row, read in glbRetorno order: code,
			' then description.
			glfCargo(trgCargo.RowIndex).campo1 = supRetiraRetorno()
			glfCargo(trgCargo.RowIndex).campo2 = supRetiraRetorno()

			trgCargo.Text = glfCargo(trgCargo.RowIndex).campo1

			' Moves focus on from the cell as if the user had pressed Tab.
			modRotinas.SendKeys("{TAB}", False)

			'UPGRADE_WARNING: Couldn't resolve default property of object glbItemSelect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			glbItemSelect = VB6VariantMethods.Null6
		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	Public Sub trgCargo_RowDelete(ByVal Row As Integer)

		Try

			ExcluirLinha()

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try


	End Sub

	''' <summary>
	''' Fills grid cells from glfCargo by row number. Column 1 is the code, column 2 the name, and
	''' any other column is left unchanged.
	''' </summary>
	Public Sub trgCargo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgCargo.Fetch

		Try

			Select Case col
				Case 1

					Value = glfCargo(Row).campo1

				Case 2

					Value = glfCargo(Row).campo2

			End Select

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Always appends a blank row at the end, whatever row the grid reports.
	''' </summary>
	Private Sub InserirLinha()

		'UPGRADE_WARNING: Preserve has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DDA2AE4628E"'
		ReDim Preserve glfCargo(VB6ArrayMethods.UBound6(glfCargo, 1) + 1)
		trgCargo.Rows = VB6ArrayMethods.UBound6(glfCargo, 1)

	End Sub

	Private Sub ExcluirLinha()

		Dim linha As Short

		' RowIndex 0 is the unused slot, so nothing is removed when no real row is current.
		If trgCargo.RowIndex > 0 Then

			' Shifts every row after the deleted one down by one slot before the array shrinks.
			' Example: rows 1..3, delete row 2: slot 2 takes row 3, then UBound drops to 2.
			For linha = trgCargo.RowIndex + 1 To trgCargo.Rows

				glfCargo(linha - 1).campo1 = glfCargo(linha).campo1
				glfCargo(linha - 1).campo2 = glfCargo(linha).campo2

			Next

			'UPGRADE_WARNING: Preserve has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DDA2AE4628E"'
			ReDim Preserve glfCargo(VB6ArrayMethods.UBound6(glfCargo, 1) - 1)

			' The grid is never left with zero rows. When the last row is removed, a blank one is
			' added back and the refresh below is skipped.
			If VB6ArrayMethods.UBound6(glfCargo, 1) = 0 Then

				InserirLinha()

				Exit Sub

			End If

			trgCargo.Rows = VB6ArrayMethods.UBound6(glfCargo, 1)
			trgCargo.Refresh(0)

		End If

	End Sub

	Public Sub trgCargo_RowInsert(ByVal Row As Integer)

		Try

			InserirLinha()

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try


	End Sub

	Public Sub trgCargo_Leave()

		Try

			supValidaCampo(trgCargo)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' True when another grid row already holds the same position code.
	''' </summary>
	Private Function funCargoJaInformado(ByVal parcdCArgo As Integer, ByVal parRow As Integer) As Boolean

		funCargoJaInformado = False

		Dim intI As Integer

		For intI = 1 To VB6ArrayMethods.UBound6(glfCargo, 1)

			' The row being edited is excluded, so re-validating a cell against its own value does
			' not count as a duplicate. Both sides are trimmed text, so " 10" matches "10".
			funCargoJaInformado = Trim(glfCargo(intI).campo1) = Trim(CStr(parcdCArgo)) And Not parRow = intI

			If funCargoJaInformado Then
				Exit For
			End If

		Next

	End Function

	''' <summary>
	''' Validates a typed position code before the grid accepts it. Setting Cancel rejects the
	''' entry.
	''' </summary>
	Public Sub trgCargo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgCargo.CellValidate

		Dim strDsCargo As String
		Dim strCriticaCargo As String

		strDsCargo = ""

		Try

			Select Case col

				Case 1
					' Checks run in this order: duplicate within the grid, position exists in
					' CARGO, position not linked to another level. Value is a string passed to
					' Integer parameters, so non-numeric text throws and ends in supTrataErro.
					If Not Trim(Value) = "" Then
						'Critica se o cargo já foi cadastrado
						If funCargoJaInformado(Value, Row) Then
							supSMsgBox("Cargo já foi informado!", vbExclamation)
							Cancel = True
							Exit Sub
						End If

						strDsCargo = funBuscaCargo(Value)

						If Not Trim(strDsCargo) = "" Then

							glfCargo(Row).campo1 = Value
							glfCargo(Row).campo2 = strDsCargo

							trgCargo.Refresh(trgCargo.RowIndex)
						Else
							supSMsgBox("Cargo não cadastrado!", vbExclamation)
							Cancel = True
							Exit Sub
						End If

						' Looks for the same position under any other level. The current level is
						' excluded by code, so re-entering a position that is already saved for
						' this level is allowed.
						strCriticaCargo = funCriticaCargo(Value, Val(mskCdTipoEscolaridade.Text))

						If Not strCriticaCargo = "" Then

							supSMsgBox("Cargo já informado no tipo de escolaridade " & strCriticaCargo, vbExclamation)
							Cancel = True
							Exit Sub
						End If

					End If


			End Select

			trgCargo.Refresh(Row)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	Public Sub New(ByVal parForm As ISUForm)
		MyBase.New(parForm)
	End Sub

End Class
