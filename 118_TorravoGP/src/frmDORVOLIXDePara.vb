' Edits a mapping between codes of a GP table and codes of a TCE list. The tables and columns come
' from a DePara configuration chosen by the type passed to Show. Form_Load picks that
' configuration and runs its additional-column loaders. CarregarGrid then fills a combo list for
' column 3 and builds one ItemDePara per GP row from a left join against the mapping table. The
' grid is virtual: Fetch reads cells from listaItemsDePara, and CellValidate writes edits back and
' enables Grava. Grava compares each item's CodigoTceOriginal with CodigoTce to issue DELETE,
' INSERT and UPDATE statements in one transaction, while Exclui empties the mapping table.
Option Explicit On
Option Infer On

Imports GP.Dominio
Imports Torravo.GP.ValidacoesDORVOLIX
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN.MousePointerConstants

Partial Public Class frmDORVOLIXDePara

#Region "Delegates"

	''' <summary>
	''' Signature of a column loader; Form_Load invokes one per additional column before the grid is
	''' filled.
	''' </summary>
	Private Delegate Sub CarregarColunaAdicional()

	''' <summary>
	''' Optional hooks on DePara: PermitirEdicao decides whether column 3 is editable, and
	''' PermitirExclusao gates the Exclui button. A Nothing hook imposes no restriction.
	''' </summary>
	Private Delegate Function PermitirEdicao() As Boolean
	Private Delegate Function PermitirExclusao() As Boolean

	''' <summary>
	''' Optional pre-save check; when it is set and returns False, Grava stops before any SQL runs.
	''' </summary>
	Private Delegate Function ValidacaoGravacao() As Boolean

#End Region

#Region "Vars"

	''' <summary>
	''' Set by Show before the base call so that Form_Load can find the matching configuration.
	''' Calling the base Show directly leaves the enum at its default value.
	''' </summary>
	Private _tipoDePara As Enums.DeParaFenreTec
	Private ignoreGridOnEnter
	''' <summary>
	''' Catalog searched in Form_Load, which needs an entry whose TipoDePara equals _tipoDePara,
	''' since First throws otherwise.
	''' </summary>
	Private ReadOnly listaDePara As List(Of DePara)
	Private deParaSelecionado As DePara
	''' <summary>
	''' One item per grid row, in the same order; grid row N maps to index N - 1 in Fetch,
	''' CellValidate and RowDelete.
	''' </summary>
	Private listaItemsDePara As List(Of ItemDePara)
	''' <summary>
	''' True while the grid holds unsaved edits. CellValidate and RowDelete set it; Grava, Exclui
	''' and Limpa_form clear it; Limpa checks it before discarding changes.
	''' </summary>
	Private locControleAbandona As Boolean

#End Region

	Public Overloads Sub Show(tipoDePara As Enums.DeParaFenreTec, Optional modal% = 0, Optional owner As Control = Nothing)
		Me._tipoDePara = tipoDePara
		MyBase.Show(modal, owner)
	End Sub

	Private Sub Form_Load()

		Try

			Screen6.MousePointer = vbHourglass

			Call ajustaPropriedadesPadrao(Me)

			deParaSelecionado = listaDePara.Where(Function(x) x.TipoDePara = _tipoDePara).First()

			Caption = deParaSelecionado.Caption

			' Additional columns are added before the grid is filled, so Fetch and CellValidate
			' can address them from grid column 4 onward.
			CarregarColunasAdicionais()

			' Column 3 displays through the virtual list filled in CarregarGrid, so a stored code
			' appears with its description.
			trgDePara.VListColumn = 3
			trgDePara.VListStyle = 17
			trgDePara.Clear()
			CarregarGrid()

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		Finally
			Screen6.MousePointer = vbDefault
		End Try

	End Sub

	Private Sub CarregarColunasAdicionais()

		For Each coluna In deParaSelecionado.ColunasAdicionais
			coluna.MetodoCarregamento.Invoke()
		Next

	End Sub

	Private Sub CarregarColunaTipoMovimentoAfastamento()

		Try

			Screen6.MousePointer = vbHourglass

			' Adds an editable combo column whose values are Ids from
			' DORVOLIXTipoMovimentacaoAfastamento; widening the form afterwards makes room for it.
			Dim coluna = trgDePara.AddColumn("Tipo de Movimentação TCE (Tab. 104)", SUGridColumnDataType.sudtLong, 0)
			coluna.Editable = True
			coluna.Width = 70
			coluna.Alignment = SUGridAlignment.sugAlignmentLeft
			coluna.HeaderAlign = SUGridAlignment.sugAlignmentCenter

			coluna.SetComboboxColumn(trgDePara)

			Dim listaTipoMovimentoAfastamento As clsContainer = ObterListaDORVOLIXTipoMovimentoAfastamento()
			' A blank first entry with value 0 lets the cell stay empty. Fetch shows 0 as empty,
			' and Grava writes NULL for it.
			coluna.AddComboBoxItem(1, 0, "")

			While Not listaTipoMovimentoAfastamento.EOF
				' Each entry stores the row's Id but displays its Codigo and Descricao, e.g.
				' Codigo 3 with Descricao X shows as "3 - X".
				coluna.AddComboBoxItem(listaTipoMovimentoAfastamento.Index + 1, listaTipoMovimentoAfastamento.Fields("Id").AsInteger, $"{listaTipoMovimentoAfastamento.Fields("Codigo").AsInteger} - {listaTipoMovimentoAfastamento.Fields("Descricao").AsString}")
				listaTipoMovimentoAfastamento.MoveNext()
			End While

			Width += 4000

			supCentralizaForm(Me)

		Finally
			Screen6.MousePointer = vbDefault
		End Try

	End Sub

	Private Function ObterListaDORVOLIXTipoMovimentoAfastamento() As clsContainer
		Dim listaTipoMovimentoAfastamento As New clsContainer
		' Some codes are left out of the offered list, which is ordered by Codigo.
		Dim strSQL$ =
			"
SELECT
	Id, 
	Codigo, 
	Descricao 
FROM DORVOLIXTipoMovimentacaoAfastamento
WHERE NOT CODIGO IN (11, 12, 13, 14, 15, 17, 19, 27)
ORDER BY Codigo"
		listaTipoMovimentoAfastamento.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)
		Return listaTipoMovimentoAfastamento

	End Function

	Private Sub CarregarGrid()

		Try

			Screen6.MousePointer = vbHourglass

			trgDePara.Clear()

			' Re-enabled on every load; VerificarSePermiteEdicao at the end may switch it off
			' again.
			trgDePara.Column(3).Editable = True

			Dim listaOpcoesTce As List(Of ListaOpcoesTce) = supEnumeraSQL(Of ListaOpcoesTce)($"
							SELECT
								{deParaSelecionado.CampoCodigoTabelaListaTce} AS Codigo,
								{deParaSelecionado.CampoDescricaoTabelaListaTce} AS Descricao
							FROM {deParaSelecionado.TabelaListaTce}
							ORDER BY {deParaSelecionado.CampoCodigoTabelaListaTce}", 512, glbDatabaseEmpresaODBC).ToList()

			' Virtual list entries start at index 1, and each entry's data is the code text that
			' column 3 cells hold.
			Dim linha As Integer = 1
			For Each opcao In listaOpcoesTce
				trgDePara.VListData(linha) = CStr(opcao.Codigo)
				trgDePara.VListText(linha) = Format6(opcao.Codigo, "###", 0, 0) & " - " & opcao.Descricao
				linha += 1
			Next

			' Selects each extra field under the TCE alias, e.g. "TCE.A,TCE.B" for two columns.
			' With none, the SELECT gets no trailing comma.
			Dim colunasAdicionais = String.Join(",", deParaSelecionado.ColunasAdicionais.Select(Function(ad) $"TCE.{ad.CampoTabelaDePara}"))

			' The left join keeps every GP row, even one without a mapping. The same TCE field is
			' read twice so that one copy stays as the saved baseline and the other takes edits.
			Dim strSQL$ = $"
							SELECT
								GP.{deParaSelecionado.CampoCodigoTabelaListaGp} AS CodigoGp,
								GP.{deParaSelecionado.CampoDescricaoTabelaListaGp} AS DescricaoGp,
								TCE.{deParaSelecionado.TabelaDeParaTceCampoCodigoTce} AS CodigoTceOriginal,
								TCE.{deParaSelecionado.TabelaDeParaTceCampoCodigoTce} AS CodigoTce
								{If(String.IsNullOrEmpty(colunasAdicionais), String.Empty, $",{colunasAdicionais}")}
							FROM {deParaSelecionado.TabelaListaGp} GP
								LEFT OUTER JOIN {deParaSelecionado.TabelaDeParaTce} TCE ON TCE.{deParaSelecionado.TabelaDeParaTceCampoCodigoGp} = GP.{deParaSelecionado.CampoCodigoTabelaListaGp}
							{If(Not String.IsNullOrWhiteSpace(deParaSelecionado.CondicaoTabelaListaGp), $"WHERE {deParaSelecionado.CondicaoTabelaListaGp}", String.Empty)}
							ORDER BY GP.{deParaSelecionado.CampoCodigoTabelaListaGp}"

			Dim rsOpcoesTce As DAORecordset

			Try

				' Cleared first so a reload replaces the items rather than appending to them.
				listaItemsDePara.Clear()

				Call funConsultaSQLEx(strSQL, 512, glbDatabaseEmpresaODBC, rsOpcoesTce)
				Do While Not rsOpcoesTce.EOF
					Dim itemDePara As New ItemDePara With {
						.CodigoGp = CInt(rsOpcoesTce("CodigoGp").Value),
						.DescricaoGp = CStr(rsOpcoesTce("DescricaoGp").Value),
						.CodigoTceOriginal = CInt(rsOpcoesTce("CodigoTceOriginal").Value),
						.CodigoTce = CInt(rsOpcoesTce("CodigoTce").Value)
					}

					For Each coluna In deParaSelecionado.ColunasAdicionais
						Dim nomeColuna = coluna.CampoTabelaDePara
						' Extra codes are stored by position, in the order of ColunasAdicionais.
						itemDePara.CodigosColunasAdicionais.Add(CInt(rsOpcoesTce(nomeColuna).Value))
					Next

					listaItemsDePara.Add(itemDePara)

					rsOpcoesTce.MoveNext()
				Loop
			Finally
				' Runs in Finally, so the recordset is closed even when a conversion fails partway
				' through.
				FecharRecordSet(rsOpcoesTce)
			End Try

			listaItemsDePara.SetarParaNaoModificado(False)

			HabilitarBotaoExcluir()

			' A fresh load has nothing to save, so Grava starts disabled.
			sbbButtonBar.ButtonEnabled("Grava") = False

			'definindo a qtd de linhas por itens do de para
			trgDePara.Rows = listaItemsDePara.Count
			trgDePara.RowIndex = 1
			trgDePara.ColumnIndex = 3

			trgDePara.Refresh(0)

			VerificarSePermiteEdicao()

		Finally
			Screen6.MousePointer = vbDefault
		End Try

	End Sub

	Private Sub HabilitarBotaoExcluir()
		' Exclui is enabled only when the user has delete permission, at least one row has a saved
		' mapping (CodigoTceOriginal > 0), and the PermitirExclusao hook, if present, returns
		' True.
		sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False) AndAlso
											   listaItemsDePara.Exists(Function(x) x.CodigoTceOriginal > 0) AndAlso
											   If(deParaSelecionado.PermitirExclusao IsNot Nothing, deParaSelecionado.PermitirExclusao.Invoke(), True)
	End Sub

	Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
		Try
			If Not locControleAbandona Then
				sbbButtonBar.ButtonEnabled("Grava") = False
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

		Try

			' The user confirms before the authorization check runs.
			If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) <> vbYes Then Exit Sub

			Screen6.MousePointer = vbHourglass

			If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
				MousePointer = vbDefault
				Return
			End If

			supBeginTrans()

			' Removes every row of the mapping table, not only the rows shown. It runs inside a
			' transaction that the Catch block rolls back on failure.
			Call funExecutaSQLEx($"DELETE FROM {deParaSelecionado.TabelaDeParaTce}", 512, glbDatabaseEmpresaODBC)

			supCommitTrans()

			' The in-memory items are zeroed to match the emptied table; the grid is then reloaded
			' from the database anyway.
			listaItemsDePara.ForEach(
				Sub(x)
					x.CodigoTceOriginal = 0
					x.CodigoTce = 0
					x.CodigosColunasAdicionais.ForEach(Sub(colAdic) colAdic = 0)
				End Sub)

			listaItemsDePara.SetarParaNaoModificado(True)

			sbbButtonBar.ButtonEnabled("Exclui") = False
			sbbButtonBar.ButtonEnabled("Grava") = False
			locControleAbandona = False

			Limpa_form()
			CarregarGrid()

		Catch ex As Exception
			supRollback()
			Call supTrataErro(Err, Nothing)
		Finally
			Screen6.MousePointer = vbDefault
		End Try

	End Sub

	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		Try

			Screen6.MousePointer = vbHourglass

			If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
				Return
			End If

			' Authorization and the validation hook both run before the transaction starts, so a
			' rejection leaves the database untouched.
			If deParaSelecionado.ValidacaoGravacao IsNot Nothing AndAlso Not deParaSelecionado.ValidacaoGravacao.Invoke() Then
				Return
			End If

			' itemsInclusao holds rows whose saved mapping was cleared, e.g. Original 5 and
			' current 0. Each one is removed by a DELETE keyed on its GP code and original TCE
			' code.
			Dim itemsInclusao = listaItemsDePara.Where(Function(x) x.CodigoTceOriginal > 0 And x.CodigoTce = 0).ToList()
			' itemsExclusao holds rows with no saved mapping that now have one, e.g. Original 0
			' and current 7; each becomes an INSERT.
			Dim itemsExclusao = listaItemsDePara.Where(Function(x) x.CodigoTceOriginal = 0 And x.CodigoTce > 0).ToList()
			' itemsEdicao holds saved, uncleared rows whose EstadoDaEntidade is Modificado, e.g. 5
			' changed to 7. Each becomes an UPDATE keyed on the GP code.
			Dim itemsEdicao = listaItemsDePara.Where(Function(x) x.CodigoTceOriginal > 0 And x.EstadoDaEntidade = DominioBase.EstadoEntidade.Modificado AndAlso Not itemsInclusao.Exists(Function(excluido) excluido Is x)).ToList()

			supBeginTrans()

			For Each item In itemsInclusao
				Call funExecutaSQLEx($"
						DELETE FROM {deParaSelecionado.TabelaDeParaTce}
						WHERE {deParaSelecionado.TabelaDeParaTceCampoCodigoGp} = {item.CodigoGp}
						  AND {deParaSelecionado.TabelaDeParaTceCampoCodigoTce} = {item.CodigoTceOriginal}", 512, glbDatabaseEmpresaODBC)
			Next

			Dim colunasAdicionais = String.Join(",", deParaSelecionado.ColunasAdicionais.Select(Function(ad) ad.CampoTabelaDePara))

			For Each item In itemsExclusao
				' Values follow the order of ColunasAdicionais, and 0 becomes NULL, so codes 4 and
				' 0 give "4,NULL".
				Dim valoresColunasAdicionais = String.Join(",", item.CodigosColunasAdicionais.Select(Function(val) If(val <> 0, CObj(val), "NULL")))

				' The extra column and value lists are appended only when extra columns exist, so
				' the statement stays valid without them.
				Call funExecutaSQLEx($"
					INSERT INTO {deParaSelecionado.TabelaDeParaTce} (
						{deParaSelecionado.TabelaDeParaTceCampoCodigoGp}, 
						{deParaSelecionado.TabelaDeParaTceCampoCodigoTce}
						{If(Not String.IsNullOrWhiteSpace(colunasAdicionais), $",{colunasAdicionais}", String.Empty)}) 
					VALUES (
						{item.CodigoGp},
						{item.CodigoTce}
	{If(Not String.IsNullOrWhiteSpace(valoresColunasAdicionais), $",{valoresColunasAdicionais}", String.Empty)}
)", 512, glbDatabaseEmpresaODBC)
			Next

			For Each item In itemsEdicao
				Dim setColAdic = String.Empty
				Dim indColAdic = 0
				' Builds assignments such as "A = 4, B = NULL", using NULL for any code that is
				' not above zero.
				For Each coluna In deParaSelecionado.ColunasAdicionais
					If indColAdic > 0 Then setColAdic += ","
					setColAdic += $" {coluna.CampoTabelaDePara} = {If(item.CodigosColunasAdicionais(indColAdic) > 0, CObj(item.CodigosColunasAdicionais(indColAdic)), " NULL ")}"
					indColAdic += 1
				Next

				Call funExecutaSQLEx($"
UPDATE {deParaSelecionado.TabelaDeParaTce} SET 
	{deParaSelecionado.TabelaDeParaTceCampoCodigoTce} = {item.CodigoTce}
	{If(Not String.IsNullOrWhiteSpace(setColAdic), $" , {setColAdic} ", String.Empty)}
WHERE {deParaSelecionado.TabelaDeParaTceCampoCodigoGp} = {item.CodigoGp}", 512, glbDatabaseEmpresaODBC)
			Next

			supCommitTrans()

			' After commit, the current codes become the new baseline, so the next save compares
			' against what is now stored.
			listaItemsDePara.ForEach(Sub(x) x.CodigoTceOriginal = x.CodigoTce)
			listaItemsDePara.SetarParaNaoModificado(True)

			' Re-evaluated because the save may have created or removed every saved mapping.
			HabilitarBotaoExcluir()

			sbbButtonBar.ButtonEnabled("Grava") = False

			locControleAbandona = False

		Catch ex As Exception
			supRollback()
			Call supTrataErro(Err, Nothing)
		Finally
			Screen6.MousePointer = vbDefault
		End Try
	End Sub

	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

		Try
			' se a gravacao estiver visivel (permitindo gravação)
			If sbbButtonBar.ButtonEnabled("Grava") And locControleAbandona Then
				If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
					Limpa_form()
					CarregarGrid()
				Else
					supVoltaCampo(trgDePara)
				End If
			Else
				Limpa_form()
				CarregarGrid()
			End If

			Screen6.MousePointer = vbDefault

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub Limpa_form()

		Try

			sbbButtonBar.ButtonEnabled("Grava") = False
			sbbButtonBar.ButtonEnabled("Exclui") = False

			locControleAbandona = False

			' Clears only the display; the callers rebuild listaItemsDePara by running
			' CarregarGrid next.
			trgDePara.Clear()
			trgDePara.Refresh(0)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub trgDePara_ColumnChange() Handles trgDePara.ColumnChange

		Try

			' Picks a help topic for the two fixed GP columns; other columns keep the current
			' topic.
			Select Case trgDePara.ColumnIndex
				Case 1
					trgDePara.HelpContextID = 314110
				Case 2
					trgDePara.HelpContextID = 314120
			End Select

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub trgDePara_RowDelete(Row As Integer) Handles trgDePara.RowDelete

		Try
			' The row is not removed. Its TCE code is cleared so that Grava deletes the saved
			' mapping, and the first two extra codes are reset when any extra columns exist.
			Dim item As ItemDePara = listaItemsDePara(Row - 1)

			item.CodigoTce = 0
			If deParaSelecionado.ColunasAdicionais.Count > 0 Then
				item.CodigosColunasAdicionais(0) = 0
				item.CodigosColunasAdicionais(1) = 0
			End If

			sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

			trgDePara.Refresh(0)
			locControleAbandona = True
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub trgDePara_Fetch(ByRef row As Integer, ByRef col As Short, ByRef Value As String) Handles trgDePara.Fetch

		Try

			' row starts at 1, so row 1 reads item 0.
			Dim itemDePara As ItemDePara = listaItemsDePara(row - 1)

			Select Case col

				Case 1
					Value = CStr(itemDePara.CodigoGp)

				Case 2
					Value = itemDePara.DescricaoGp

				Case 3
					Value = String.Empty
					' A zero code means no mapping and is shown as an empty cell.
					If itemDePara.CodigoTce > 0 Then Value = CStr(itemDePara.CodigoTce)

				Case Else

					If Not deParaSelecionado.ColunasAdicionais.Count > 0 Then Return

					' Extra columns start at grid column 4, so column 4 reads index 0 and column 5
					' reads index 1.
					Dim indColAdic = col - 4
					If itemDePara.CodigosColunasAdicionais(indColAdic) = 0 Then
						Value = String.Empty
					Else
						Value = CStr(itemDePara.CodigosColunasAdicionais(indColAdic))
					End If
			End Select

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub trgDePara_Enter() Handles trgDePara.Enter

		Try

			If ignoreGridOnEnter Then Return

			' Entering the grid lands on the TCE column unless ignoreGridOnEnter is set.
			trgDePara.ColumnIndex = 3

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub trgDePara_Leave() Handles trgDePara.Leave

		Try

			supValidaCampo(trgDePara)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub trgDePara_CellValidate(ByRef row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDePara.CellValidate

		Try

			' Nothing is stored when the shared field validation fails.
			If Not supValidaCampo(trgDePara) Then Return

			Dim itemDePara As ItemDePara = listaItemsDePara(row - 1)

			Select Case col

				Case 3
					' Val turns the cell text into a number, and an empty cell gives 0, meaning no
					' mapping. Only a real change, such as 7 replacing 5, marks edits as pending
					' and re-checks save permission.
					If itemDePara.CodigoTce <> CInt(Val(Value)) Then
						locControleAbandona = True
						sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
					End If
					itemDePara.CodigoTce = CInt(Val(Value))

				Case Else

					If Not deParaSelecionado.ColunasAdicionais.Count > 0 Then Return

					If itemDePara.CodigosColunasAdicionais(col - 4) <> CInt(Val(Value)) Then
						locControleAbandona = True
						sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
					End If
					itemDePara.CodigosColunasAdicionais(col - 4) = CInt(Val(Value))
			End Select

			trgDePara.RefreshRow = row

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Function PermitirEdicaoTipoCargo() As Boolean
		' The column is editable only when TipoDeCargoEnviadoComSucessoAoTce is False for the GP
		' code of the current row; RowIndex starts at 1.
		Return Not TipoDeCargoEnviadoComSucessoAoTce(listaItemsDePara(trgDePara.RowIndex - 1).CodigoGp)
	End Function

	Private Function PermitirExclusaoTipoCargo() As Boolean
		' Deletion is allowed only when ExisteTipoDeCargoEnviadoComSucessoAoTce is False for all
		' loaded GP codes.
		Return Not ExisteTipoDeCargoEnviadoComSucessoAoTce(listaItemsDePara.Select(Function(x) x.CodigoGp))
	End Function

	Private Sub trgDePara_RowChange() Handles trgDePara.RowChange
		' Re-evaluated on each row change, because the edit hook can depend on the current row.
		VerificarSePermiteEdicao()
	End Sub

	Private Sub VerificarSePermiteEdicao()
		If deParaSelecionado.PermitirEdicao IsNot Nothing Then
			' Without a hook, the column keeps the editable state set in CarregarGrid.
			trgDePara.Column(3).Editable = deParaSelecionado.PermitirEdicao.Invoke()
		End If
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub

#Region "Classes local"

	''' <summary>
	''' Configuration of one mapping: where the TCE options and GP rows come from, which table
	''' stores the mapping and its two key fields, plus optional extra columns and hooks.
	''' </summary>
	Private Class DePara
		Public Property TipoDePara As Enums.DeParaFenreTec
		Public Property Caption As String
		Public Property TabelaListaTce As String
		Public Property CampoCodigoTabelaListaTce As String
		Public Property CampoDescricaoTabelaListaTce As String
		Public Property ColunasAdicionais As New List(Of ColunaAdicionalTce)
		Public Property ValidacaoGravacao As ValidacaoGravacao
		Public Property PermitirEdicao As PermitirEdicao
		Public Property PermitirExclusao As PermitirExclusao
		Public Property TabelaListaGp As String
		Public Property CondicaoTabelaListaGp As String
		Public Property CampoCodigoTabelaListaGp As String
		Public Property CampoDescricaoTabelaListaGp As String
		Public Property TabelaDeParaTce As String
		Public Property TabelaDeParaTceCampoCodigoGp As String
		Public Property TabelaDeParaTceCampoCodigoTce As String
	End Class

	''' <summary>
	''' An extra mapping-table field, shown as a grid column after column 3 and added by its loader.
	''' </summary>
	Private Class ColunaAdicionalTce
		Public Property CampoTabelaDePara As String
		Public Property MetodoCarregamento As CarregarColunaAdicional
	End Class

	Private Class ListaOpcoesTce
		Public Property Codigo As Integer
		Public Property Descricao As String
	End Class

	''' <summary>
	''' One GP row holding its saved TCE code (CodigoTceOriginal) and its edited one (CodigoTce).
	''' Grava compares the two and also reads EstadoDaEntidade from DominioBase.
	''' </summary>
	Private Class ItemDePara
		Inherits DominioBase
		Public Property CodigoGp As Integer
		Public Property DescricaoGp As String
		Public Property CodigoTceOriginal As Integer
		Public Property CodigoTce As Integer
		Public Property CodigosColunasAdicionais As New List(Of Integer)
	End Class

#End Region

End Class
