' Maps each education-level code from EventoOcorrencia (event 1) to a code picked from a fixed
' combo list, and stores the pairs in LANVILIX_293_GRAU_INSTRUCAO. Form_Load builds a three-column
' grid and sbbButtonBar_Limpa fills it from a LEFT JOIN. trgGrade_CellValidate enables saving when
' the mapping column changes. sbbButtonBar_Grava then writes every row back inside one
' transaction. The PossuiDepara value loaded with each row decides between INSERT and UPDATE,
' which is why the grid is reloaded after every save.
Imports SUControls.SUButtonBar
Imports SUControls.SUGroupBox
Imports SUControls.SULabel
Imports System
Imports SULibrary

Public Class clrLANVILIX_293_GrauInstrucao
	Inherits SUControlador

	Public WithEvents trgGrade As SUControls.ISUGrid
	''' <summary>
	''' Grid controller bound to trgGrade. Its Dados recordset keeps every queried field, including
	''' PossuiDepara, which is read by the save loop but never added as a grid column.
	''' </summary>
	Private WithEvents glfGrid As clsGridData
	''' <summary>
	''' Set in Form_Load and cleared on the first Form_Paint, so supLimpaForm runs only once however
	''' often the form repaints.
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
		' Rows come only from the query, so users can neither add nor remove them; they can only
		' pick a mapping value.
		glfGrid.PermiteExcluirRegistros = False
		glfGrid.PermiteInserirRegistros = False
		glfGrid.ExcluirLinhaVaziaAoSair = True
		glfGrid.Editavel = True

		If supAmbienteDesktop() Then
			trgGrade.ExitMode = SUControls.SUGridSelectionExitMode.OnExitGrid
		End If

		trgGrade.Editable = True

		' cria as colunas
		glfGrid.AdicionaColuna("CD_GRAU_INSTRUCAO_GP", enuGridColumnType.Código, "Código")

		' Read-only key column; its value becomes CD_GRAU_INSTRUCAO_GP in the INSERT or the
		' UPDATE's WHERE clause.
		With glfGrid.ColunaPorNome("CD_GRAU_INSTRUCAO_GP")
			.Editavel = False
			.Obrigatorio = False
			.ExibirBotaoConsulta = False
			.Tamanho = 4
			.Largura = 8
			.Visivel = True
			.SaiZerado = True
			.SaiVazio = True
		End With


		glfGrid.AdicionaColuna("DsGrauInstrucao", enuGridColumnType.Texto, "Descrição")

		With glfGrid.ColunaPorNome("DsGrauInstrucao")
			.Editavel = False
			.Visivel = True
			.Obrigatorio = True
			.Tamanho = 50
			.Largura = 50
			.AlinhamentoConteudo = SUControls.SUGridAlignment.ugaLeft
			.AlinhamentoTitulo = SUControls.SUGridAlignment.ugaLeft
		End With

		glfGrid.AdicionaColuna("CD_GRAU_INSTRUCAO_TCE", enuGridColumnType.Combo, "Grau de Instrução")

		With glfGrid.ColunaPorNome("CD_GRAU_INSTRUCAO_TCE")
			.Editavel = True
			.Visivel = True
			.Obrigatorio = True
			.Tamanho = 50
			.Largura = 50
			.AlinhamentoConteudo = SUControls.SUGridAlignment.ugaLeft
			.AlinhamentoTitulo = SUControls.SUGridAlignment.ugaLeft

			' The first argument of each item is the number saved as CD_GRAU_INSTRUCAO_TCE; keys 4
			' and 7 are not offered, so they can't be chosen here.
			.AdicionaItemCombo(0, Trim(""))
			.AdicionaItemCombo(1, Trim("01 - Alfabetização"))
			.AdicionaItemCombo(2, Trim("02 - Ensino fundamental"))
			.AdicionaItemCombo(3, Trim("03 - Ensino médio"))
			.AdicionaItemCombo(5, Trim("05 - Superior completo"))
			.AdicionaItemCombo(6, Trim("06 - Pós-graduação"))
			.AdicionaItemCombo(8, Trim("08 - Mestrado"))
			.AdicionaItemCombo(9, Trim("09 - Doutorado"))
		End With

		' Monta a Grade
		glfGrid.MontaGrid()

	End Sub

	''' <summary>
	''' Drops the grid's current rows and reloads them. In the shown code it runs only through
	''' sbbButtonBar_Limpa, so the grid stays empty until that routine is called.
	''' </summary>
	Private Sub subPopularGrid()

		glfGrid.Dados.DeleteAll()

		Dim SQL As String

		' The LEFT JOIN keeps every level even without a mapping row, and COALESCE turns the
		' missing TCE code into -1. For example, level 3 with no row gives CD_GRAU_INSTRUCAO_TCE
		' null and PossuiDepara -1, while a level mapped to 5 gives 5 in both.
		SQL = "SELECT 
            	GI.cdOcorrencia AS CD_GRAU_INSTRUCAO_GP
            	,GI.dsOcorrencia AS DsGrauInstrucao
            	,TCE.CD_GRAU_INSTRUCAO_TCE
            	,COALESCE(TCE.CD_GRAU_INSTRUCAO_TCE, - 1) PossuiDepara
            FROM EventoOcorrencia GI
            LEFT JOIN LANVILIX_293_GRAU_INSTRUCAO TCE
            	ON TCE.CD_GRAU_INSTRUCAO_GP = GI.cdOcorrencia
            WHERE GI.cdEvento = 1"

		glfGrid.Dados.LoadFromSQL(SQL, glbDataBaseODBC, 0, False)

		glfGrid.Atualiza()

		' aponta para a 1a linha de dados (linha 0 é a de títulos)
		trgGrade.RowIndex = 1

		' Deleting stays off because the rows mirror the source table.
		sbbButtonBar.Buttons.Item("Exclui").Enabled = False

	End Sub

	''' <summary>
	''' Used only for rows whose PossuiDepara is -1. For example, MontaInsert(3, 5) inserts the pair
	''' (3, 5); the padding spaces in the text don't change the statement.
	''' </summary>
	Private Function MontaInsert(parCodigoGP As Int16, parCodigoTCE As Int16) As String

		Return "INSERT INTO LANVILIX_293_GRAU_INSTRUCAO " &
               "               (                 " &
               "                 CD_GRAU_INSTRUCAO_GP   " &
               "               , CD_GRAU_INSTRUCAO_TCE  " &
               "               )                 " &
               "        Values                   " &
               "               (                 " &
               "                 " & CStr(parCodigoGP) &
               "               , " & CStr(parCodigoTCE) &
               "               )"

	End Function

	''' <summary>
	''' For example, MontaUpdate(3, 5) gives "UPDATE LANVILIX_293_GRAU_INSTRUCAO Set
	''' CD_GRAU_INSTRUCAO_TCE = 5 WHERE CD_GRAU_INSTRUCAO_GP = 3".
	''' </summary>
	Private Function MontaUpdate(parCodigoGP As Int16, parCodigoTCE As Int16) As String

		Return "UPDATE LANVILIX_293_GRAU_INSTRUCAO " &
               " Set CD_GRAU_INSTRUCAO_TCE = " & CStr(parCodigoTCE) &
               " WHERE CD_GRAU_INSTRUCAO_GP = " & CStr(parCodigoGP)

	End Function

	Public Sub Form_Paint()

		Try

			'*** carga de dados

			If Me.glfPrimeiraVez Then
				' Later paints skip the clearing because the flag is now False.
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

			' Without "Grava" permission the routine returns before any transaction begins, so
			' nothing is written.
			If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
				Exit Sub
			End If

			' posiciona no 1o. registro
			glfGrid.Dados.MoveFirst()

			' All inserts and updates share this transaction. They commit together at the end or
			' are rolled back together.
			supBeginTrans()

			Try
				Do While Not glfGrid.Dados.EOF

					' -1 means the join found no mapping row, so an INSERT is needed; any other
					' value means a row exists and is updated. Every loaded row is written,
					' whether edited or not.
					If glfGrid.Dados.Fields("PossuiDePara").AsInteger = -1 Then
						If Not supCreateRecordset(MontaInsert(glfGrid.Dados.Fields("CD_GRAU_INSTRUCAO_GP").AsInteger, glfGrid.Dados.Fields("CD_GRAU_INSTRUCAO_TCE").AsInteger), 0, glbDataBaseEmpresa, glbDataBaseODBC, TipoRecordset.RecordsetAtualizavel, glbPlataforma) Then
							' A failed statement rolls back and returns without reloading the
							' grid, so the user's choices stay on screen.
							supRollback()
							Exit Sub
						End If
						supLogAtualizacao(sbbButtonBar.Menu, "INC CD_GRAU_INSTRUCAO_TCE - GP: " & CStr(glfGrid.Dados.Fields("CD_GRAU_INSTRUCAO_GP").AsCurrency) & " TCE:" & CStr(glfGrid.Dados.Fields("CD_GRAU_INSTRUCAO_TCE").AsInteger))
					Else
						If Not supCreateRecordset(MontaUpdate(glfGrid.Dados.Fields("CD_GRAU_INSTRUCAO_GP").AsInteger, glfGrid.Dados.Fields("CD_GRAU_INSTRUCAO_TCE").AsInteger), 0, glbDataBaseEmpresa, glbDataBaseODBC, TipoRecordset.RecordsetAtualizavel, glbPlataforma) Then
							supRollback()
							Exit Sub
						End If
						supLogAtualizacao(sbbButtonBar.Menu, "ALT CD_GRAU_INSTRUCAO_TCE - GP: " & CStr(glfGrid.Dados.Fields("CD_GRAU_INSTRUCAO_GP").AsCurrency) & " TCE:" & CStr(glfGrid.Dados.Fields("CD_GRAU_INSTRUCAO_TCE").AsInteger))
					End If

					glfGrid.Dados.MoveNext()

				Loop

				' After the commit the grid is reloaded through sbbButtonBar_Limpa, so newly
				' inserted levels return with their real code instead of -1 and the next save
				' updates them instead of inserting again.
				supCommitTrans()
			Catch

				' An exception also rolls back. Throw passes it to the outer handler, which
				' reports it through supTrataErro.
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

			' Saving stays disabled until a mapping cell is edited again after the reload.
			sbbButtonBar.Buttons.Item("Grava").Enabled = False

			subPopularGrid()

		Catch ex As System.Exception
			supTrataErro(Err(), vbNullString)
		End Try

	End Sub

	Public Sub trgGrade_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
		Try

			' Only column 3 is watched, since the mapping combo is the only editable column. The
			' button's state is set only when the new value differs from the cell's current text,
			' and it then follows supPermiteGravacao.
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
