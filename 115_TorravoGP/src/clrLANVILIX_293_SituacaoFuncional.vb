' Maps each employment-bond code from VINCULOEMPREGATICIO to a code picked from a fixed combo
' list, and keeps the pairs in LANVILIX_293_VINCULO_EMPREGATICIO. The grid is built once in
' Form_Load and filled by sbbButtonBar_Limpa from a LEFT JOIN. Editing the mapping column enables
' saving, and sbbButtonBar_Grava inserts or updates every row in one transaction. After a commit
' the grid is reloaded so that the PossuiDepara flag matches the table again.
Imports SUControls.SUButtonBar
Imports SUControls.SUGroupBox
Imports SUControls.SULabel
Imports System
Imports SULibrary

Public Class clrLANVILIX_293_SituacaoFuncional
	Inherits SUControlador

	Public WithEvents trgGrade As SUControls.ISUGrid
	''' <summary>
	''' Grid controller bound to trgGrade. Its Dados recordset also keeps PossuiDepara, which has no
	''' grid column but is read by the save loop.
	''' </summary>
	Private WithEvents glfGrid As clsGridData
	''' <summary>
	''' True from Form_Load until the first Form_Paint, limiting the form clearing to a single run.
	''' </summary>
	Private glfPrimeiraVez As Boolean
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

	Public Sub Form_Load()
		Try
			glfPrimeiraVez = True
			ajustaPropriedadesPadrao(Form)
			InicializaGrid()
		Catch ex As System.Exception
			supTrataErro(Err(), vbNullString)
		End Try
	End Sub

	Private Sub InicializaGrid()

		' limpa a Grade
		trgGrade.Clear()

		' cria o Controlador de Grade
		glfGrid = New clsGridData()
		glfGrid.Grid = trgGrade
		' Users can't add or delete rows; each bond from the source table appears once, and only
		' its mapping can be changed.
		glfGrid.PermiteExcluirRegistros = False
		glfGrid.PermiteInserirRegistros = False
		glfGrid.ExcluirLinhaVaziaAoSair = True
		glfGrid.Editavel = True

		If supAmbienteDesktop() Then
			trgGrade.ExitMode = SUControls.SUGridSelectionExitMode.OnExitGrid
		End If

		trgGrade.Editable = True

		' cria as colunas
		glfGrid.AdicionaColuna("CD_VINCULO_GP", enuGridColumnType.Código, "Código")

		' Read-only key column; its value goes into CD_VINCULO_GP when the row is saved.
		With glfGrid.ColunaPorNome("CD_VINCULO_GP")
			.Editavel = False
			.Obrigatorio = False
			.ExibirBotaoConsulta = False
			.Tamanho = 4
			.Largura = 8
			.Visivel = True
			.SaiZerado = True
			.SaiVazio = True
		End With


		glfGrid.AdicionaColuna("DsVinculoEmpregaticio", enuGridColumnType.Texto, "Descrição")

		With glfGrid.ColunaPorNome("DsVinculoEmpregaticio")
			.Editavel = False
			.Visivel = True
			.Obrigatorio = True
			.Tamanho = 50
			.Largura = 50
			.AlinhamentoConteudo = SUControls.SUGridAlignment.ugaLeft
			.AlinhamentoTitulo = SUControls.SUGridAlignment.ugaLeft
		End With

		glfGrid.AdicionaColuna("CD_VINCULO_TCE", enuGridColumnType.Combo, "Situação Funcional")

		With glfGrid.ColunaPorNome("CD_VINCULO_TCE")
			.Editavel = True
			.Visivel = True
			.Obrigatorio = True
			.Tamanho = 50
			.Largura = 50
			.AlinhamentoConteudo = SUControls.SUGridAlignment.ugaLeft
			.AlinhamentoTitulo = SUControls.SUGridAlignment.ugaLeft

			' Item keys are the numbers stored as CD_VINCULO_TCE; keys 7, 8 and 10 are not
			' offered, so they can't be picked.
			.AdicionaItemCombo(0, Trim(""))
			.AdicionaItemCombo(1, Trim("01 - Efetivo - Estatutário"))
			.AdicionaItemCombo(2, Trim("02 - Agente Político"))
			.AdicionaItemCombo(3, Trim("03 - Comissionado Extraquadro"))
			.AdicionaItemCombo(4, Trim("04 - Efetivo com Função de Confiança"))
			.AdicionaItemCombo(5, Trim("05 - Contratação temporária por excepcional interesse público"))
			.AdicionaItemCombo(6, Trim("06 - Efetivo Celetista"))
			.AdicionaItemCombo(9, Trim("09 - Pensionista Previdenciário"))
			.AdicionaItemCombo(11, Trim("11 - Efetivos ocupantes de cargo comissionado"))
			.AdicionaItemCombo(12, Trim("12 - Requisitado"))
			.AdicionaItemCombo(13, Trim("13 - Outras"))
			.AdicionaItemCombo(14, Trim("14 - Pensionista Especial"))
			.AdicionaItemCombo(15, Trim("15 - Inativo"))
			.AdicionaItemCombo(16, Trim("16 - Estagiário"))
			.AdicionaItemCombo(17, Trim("17 - Disponibilidade"))
			.AdicionaItemCombo(18, Trim("18 - Conselheiro Tutelar"))
		End With

		' Monta a Grade
		glfGrid.MontaGrid()

	End Sub

	''' <summary>
	''' Replaces the grid's rows with a fresh query. In the shown code it is called only from
	''' sbbButtonBar_Limpa.
	''' </summary>
	Private Sub subPopularGrid()
		glfGrid.Dados.DeleteAll()

		Dim SQL As String

		' Every bond is listed with no filter. A bond without a mapping row gets CD_VINCULO_TCE
		' null and PossuiDepara -1; for example, bond 4 mapped to 11 shows 11 in both columns.
		SQL = "SELECT 
            	VE.CdVinculoEmpregaticio AS CD_VINCULO_GP
            	,VE.DsVinculoEmpregaticio
            	,TVE.CD_VINCULO_TCE
            	,COALESCE(TVE.CD_VINCULO_TCE, - 1) PossuiDepara
            FROM VINCULOEMPREGATICIO VE
            LEFT JOIN LANVILIX_293_VINCULO_EMPREGATICIO TVE
            	ON TVE.CD_VINCULO_GP = VE.CdVinculoEmpregaticio"

		glfGrid.Dados.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)

		glfGrid.Atualiza()

		' aponta para a 1a linha de dados (linha 0 é a de títulos)
		trgGrade.RowIndex = 1

		' Deleting stays off because rows come only from the source table.
		sbbButtonBar.Buttons.Item("Exclui").Enabled = False

	End Sub

	''' <summary>
	''' Called for rows whose PossuiDepara is -1. For example, MontaInsert(4, 11) inserts the pair
	''' (4, 11) into the mapping table.
	''' </summary>
	Private Function MontaInsert(parCodigoGP As Int16, parCodigoTCE As Int16) As String

		Return "Insert Into LANVILIX_293_VINCULO_EMPREGATICIO " &
               "               (                 " &
               "                 CD_VINCULO_GP   " &
               "               , CD_VINCULO_TCE  " &
               "               )                 " &
               "        Values                   " &
               "               (                 " &
               "                 " & CStr(parCodigoGP) &
               "               , " & CStr(parCodigoTCE) &
               "               )                 "

	End Function

	''' <summary>
	''' For example, MontaUpdate(4, 11) gives "Update LANVILIX_293_VINCULO_EMPREGATICIO Set
	''' CD_VINCULO_TCE = 11 where CD_VINCULO_GP = 4".
	''' </summary>
	Private Function MontaUpdate(parCodigoGP As Int16, parCodigoTCE As Int16) As String

		Return "Update LANVILIX_293_VINCULO_EMPREGATICIO " &
               " Set CD_VINCULO_TCE = " & CStr(parCodigoTCE) &
               " where CD_VINCULO_GP = " & CStr(parCodigoGP)

	End Function

	Public Sub Form_Paint()

		Try

			'*** carga de dados

			If Me.glfPrimeiraVez Then
				' Clearing the flag here keeps later repaints from clearing the form again.
				Me.glfPrimeiraVez = False

				'-----------------------------------------------------------
				' Limpa form (trata TextBoxes e ComboBoxes inclusive dentro de TabControl)
				'-----------------------------------------------------------
				supLimpaForm(Form)
				'-----------------------------------------------------------

			End If

		Catch ex As Exception

			supTrataErro(Err(), vbNullString)

		End Try

	End Sub

	Public Sub sbbButtonBar_Grava()

		Try

			'---------------------------------
			' rotina de vetoriamento da grade
			'---------------------------------

			glfGrid.Dados.MoveFirst()

			' Without "Grava" permission the routine exits before a transaction is opened.
			If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
				Exit Sub
			End If

			' posiciona no 1o. registro
			glfGrid.Dados.MoveFirst()

			' Every statement in the loop runs in this one transaction, so a save commits all rows
			' or none.
			supBeginTrans()

			Try
				Do While Not glfGrid.Dados.EOF

					' -1 means no mapping row existed when the grid was loaded, so the row is
					' inserted; otherwise it is updated. Unchanged rows are written too.
					If glfGrid.Dados.Fields("PossuiDePara").AsInteger = -1 Then
						If Not supCreateRecordset(MontaInsert(glfGrid.Dados.Fields("CD_VINCULO_GP").AsInteger, glfGrid.Dados.Fields("CD_VINCULO_TCE").AsInteger), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetAtualizavel, glbPlataforma) Then
							' A false result from supCreateRecordset rolls back and leaves the
							' grid untouched, so the unsaved choices remain visible.
							supRollback()
							Exit Sub
						End If
						' The log names the table and both codes, with "INC" for a new mapping and
						' "ALT" for a changed one.
						supLogAtualizacao(sbbButtonBar.Menu, "INC LANVILIX_293_VINCULO_EMPREGATICIO - GP: " & CStr(glfGrid.Dados.Fields("CD_VINCULO_GP").AsCurrency) & " TCE:" & CStr(glfGrid.Dados.Fields("CD_VINCULO_TCE").AsInteger))
					Else
						If Not supCreateRecordset(MontaUpdate(glfGrid.Dados.Fields("CD_VINCULO_GP").AsInteger, glfGrid.Dados.Fields("CD_VINCULO_TCE").AsInteger), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetAtualizavel, glbPlataforma) Then
							supRollback()
							Exit Sub
						End If
						supLogAtualizacao(sbbButtonBar.Menu, "ALT LANVILIX_293_VINCULO_EMPREGATICIO - GP: " & CStr(glfGrid.Dados.Fields("CD_VINCULO_GP").AsCurrency) & " TCE:" & CStr(glfGrid.Dados.Fields("CD_VINCULO_TCE").AsInteger))
					End If

					glfGrid.Dados.MoveNext()

				Loop

				' Once committed, the reload in sbbButtonBar_Limpa refreshes PossuiDepara, so rows
				' just inserted are updated, not inserted again, on the next save.
				supCommitTrans()
			Catch

				' Rolls back on any exception, then Throw hands it to the outer Catch for
				' supTrataErro.
				Call supRollback()
				Throw

			End Try

			' Limpa form (trata TextBoxes e ComboBoxes inclusive dentro de TabControl)
			supLimpaForm(Form)

			' Executa rotina de limpeza
			sbbButtonBar_Limpa()

		Catch ex As System.Exception
			supTrataErro(Err(), vbNullString)
		End Try

	End Sub

	Public Sub sbbButtonBar_Limpa()

		Try

			' Disabled until a mapping cell changes again.
			sbbButtonBar.Buttons.Item("Grava").Enabled = False

			subPopularGrid()

		Catch ex As System.Exception
			supTrataErro(Err(), vbNullString)
		End Try

	End Sub

	Public Sub trgGrade_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
		Try

			' Only column 3, the mapping combo and the only editable column, affects saving. The
			' button is set only when the value differs from the cell's current text, and
			' supPermiteGravacao decides whether it is enabled.
			If col = 3 Then
				' se o valor final é diferente de inicial
				If Value <> trgGrade.ColumnText(col) Then
					sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
				End If
			End If

		Catch ex As System.Exception
			supTrataErro(Err(), vbNullString)
		End Try
	End Sub

	Public Sub New(parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub

End Class
