' Maintains the accounting rules stored in table PPACC_TCE_Regras as an editable grid that belongs
' to a master record. It implements IContainerObjeto. The grid container (glfDataView.Dados) holds
' what the user sees and edits. Cell events check each typed LCP, Elemento Comum and Origem
' against lookups and against the element list supplied through Elementos. ValidarDados rechecks
' every row before a save. AntesGravar copies the grid into glfServicosDB.Data, stamps the master
' key values on each row and deletes the master's stored rules, so the new set replaces the old
' one. New must run before Inicializar, and MasterObjeto, MasterCampos and Elementos must be set
' before saving or validating.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB

Public Class clsObjNegCCTCERegras
	Implements IContainerObjeto
	
	''' <summary>
	''' Table name shared by Inicializar, which binds the data services to it, and by Exclui, which
	''' deletes from it.
	''' </summary>
	Private Const kTabela As String = "PPACC_TCE_Regras"
	
	
	''' <summary>
	''' Refers to the same container as glfServicosDB.Data once Class_Initialize_VB6 has run, so the
	''' fields added in Inicializar land in the data services' container.
	''' </summary>
	Private glfDados As SULibrary.clsContainer
	Private glfServicosDB As clsContainerDB
	
	''' <summary>
	''' Declared WithEvents so the grid's ClickButton, FetchToolTip and ValidateCell events reach
	''' the handlers below.
	''' </summary>
	Private WithEvents glfDataView As SULibrary.clsGridData
	
	''' <summary>
	''' Linked screen objects; when Count is zero, ValidarDados skips its per-row checks, and
	''' AssociaObjetosVinculados reads the detail tab from it.
	''' </summary>
	Private glfObjetosVinculados As clsObjetosVinculados
	
	
	''' <summary>
	''' Record that owns these rules; its fields named in glfMasterCampos are copied onto each saved
	''' row and build the delete filter, and its dtAlteracao must equal the LCP vigência.
	''' </summary>
	Private glfMasterObjeto As clsObjBancoDados
	''' <summary>
	''' Object whose DataView rows list the idElementoComum values allowed for this account; it is
	''' scanned by subValidateCellidElementoComum and funLocalizaItem.
	''' </summary>
	Private glfElementosBD As clsObjBancoDados
	
	''' <summary>
	''' Comma-separated field names read from the master's Dados and written to this table's rows; a
	''' value "A,B" gives two fields, each copied and each ANDed into the delete filter.
	''' </summary>
	Private glfMasterCampos As String
	
	''' <summary>
	''' Tab control found under "AbaDetalhes"; when it is set, validation errors switch it to tab 2
	''' so the offending grid is shown.
	''' </summary>
	Private glfAba As SUControls.SUTab
	
	
	Private glfNoLock As Boolean
	''' <summary>
	''' Needs glfServicosDB to exist already, so New calls it only after creating the data services.
	''' </summary>
	Private Sub Class_Initialize_VB6()
		
		glfDados = glfServicosDB.Data
	End Sub
	
	''' <summary>
	''' Only idLancamento and idElementoComum show a lookup button, so these are the only two
	''' columns dispatched.
	''' </summary>
	Private Sub glfDataView_ButtonClick(ByVal ColumnName As String) Handles glfDataView.ClickButton
		If ColumnName = "idLancamento" Then 
			subClickConsultaidLancamento()
		ElseIf ColumnName = "idElementoComum" Then 
			subClickConsultaidElementoComum()
		End If
	End Sub
	
	Private Sub glfDataView_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal ColumnText As String, ByRef Value As String) Handles glfDataView.FetchToolTip
		If ColumnName = "dsDesElemento" Then 
			Value = funFetchToolTipdsDesElemento(Row)
		ElseIf ColumnName = "dsDesLCP" Then 
			Value = funFetchToolTipdsDesLCP(Row)
		End If
	End Sub
	
	''' <summary>
	''' Each value is passed through CShort and back to text before validation, so "7.6" reaches the
	''' validator as "8"; a False result sets Cancel and rejects the edit.
	''' </summary>
	Private Sub glfDataView_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfDataView.ValidateCell
		If ColumnName = "idOrigem" Then 
			Cancel = Not subValidateCellidOrigem(CStr(CShort(Value)))
		ElseIf ColumnName = "idLancamento" Then 
			Cancel = Not subValidateCellidLancamento(CStr(CShort(Value)))
		ElseIf ColumnName = "idElementoComum" Then 
			Cancel = Not subValidateCellidElementoComum(CStr(CShort(Value)))
		End If
	End Sub
	
	''' <summary>
	''' Always returns True; required-field and consistency checks run in ValidarDados at save time.
	''' </summary>
	Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
		
		' Nenhuma validação individual, tudo é realizado na gravação
		IContainerObjeto_ValidarDadosObrigatorio = True
	End Function
	
	Private ReadOnly Property IContainerObjeto_DataView() As SULibrary.clsGridData Implements IContainerObjeto.DataView
		Get
			IContainerObjeto_DataView = glfDataView
		End Get
	End Property
	
	Private ReadOnly Property IContainerObjeto_Container() As SULibrary.clsContainer Implements IContainerObjeto.Container
		Get
			IContainerObjeto_Container = glfDados
		End Get
	End Property
	
	Private ReadOnly Property IContainerObjeto_ServicoDB() As clsContainerDB Implements IContainerObjeto.ServicoDB
		Get
			IContainerObjeto_ServicoDB = glfServicosDB
		End Get
	End Property
	
	Public ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
		Get
			ObjetosVinculados = glfObjetosVinculados
		End Get
	End Property
	
	Public WriteOnly Property Elementos() As clsObjBancoDados
		Set(ByVal Value As clsObjBancoDados)
			glfElementosBD = Value
		End Set
	End Property
	
	Public Property MasterObjeto() As clsObjBancoDados
		Get
			MasterObjeto = glfMasterObjeto
		End Get
		Set(ByVal Value As clsObjBancoDados)
			glfMasterObjeto = Value
		End Set
	End Property
	
	
	Public Property MasterCampos() As String
		Get
			MasterCampos = glfMasterCampos
		End Get
		Set(ByVal Value As String)
			glfMasterCampos = Value
		End Set
	End Property
	
	Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
		Get
			NoLock = glfNoLock
		End Get
		Set(ByVal Value As Boolean)
			glfNoLock = Value
		End Set
	End Property
	
	''' <summary>
	''' Binds the services to the table and sets the composite key. It adds the two description
	''' fields that the load SQL fills through its dsDesLCP and dsDesElemento aliases. It then
	''' defines the grid columns in display order.
	''' </summary>
	Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As GARMETIX.Financeira.Dominio.enuBancoFinanceira) Implements IContainerObjeto.Inicializar
		
		glfServicosDB.Inicializar(kTabela, parDataBase, SULibrary.TipoParametro.tpUM)
		
		glfServicosDB.CamposChave = "cdContaCorrenteTCE,dtAlteracao,idLancamento,idDC,idElementoComum"
		
		glfDados.AddField("dsDesElemento", SULibrary.enuContainerDataType.ctString)
		glfDados.FieldByName("dsDesElemento").MemoryField = True
		
		glfDados.AddField("dsDesLCP", SULibrary.enuContainerDataType.ctString)
		glfDados.FieldByName("dsDesLCP").MemoryField = True
		
		
		' configuração das colunas
		' ------------------------
		
		glfDataView.AdicionaColuna("cdContaCorrenteTCE", SULibrary.enuGridColumnType.ctNumber, "cdContaCorrenteTCE")
		glfDataView.AdicionaColuna("dtAlteracao", SULibrary.enuGridColumnType.ctDate, "dtAlteracao")
		glfDataView.AdicionaColuna("idLancamento", SULibrary.enuGridColumnType.ctNumber, "Código LCP")
		glfDataView.AdicionaColuna("dsDesLCP", SULibrary.enuGridColumnType.ctString, "Descrição LCP")
		glfDataView.AdicionaColuna("idDC", SULibrary.enuGridColumnType.ctItemList, "Tipo")
		glfDataView.AdicionaColuna("idElementoComum", SULibrary.enuGridColumnType.ctNumber, "Elemento Comum")
		glfDataView.AdicionaColuna("dsDesElemento", SULibrary.enuGridColumnType.ctString, "Descrição")
		glfDataView.AdicionaColuna("idOrigem", SULibrary.enuGridColumnType.ctItemList, "Origem")
		
		' The two key columns stay hidden because their values come from the master when the
		' record is saved.
		glfDataView.ColunaPorNome("cdContaCorrenteTCE").Visivel = False
		
		glfDataView.ColunaPorNome("dtAlteracao").Visivel = False
		
		glfDataView.ColunaPorNome("idLancamento").Editavel = True
		glfDataView.ColunaPorNome("idLancamento").Visivel = True
		glfDataView.ColunaPorNome("idLancamento").ExibirBotaoConsulta = True
		
		glfDataView.ColunaPorNome("dsDesLCP").Tamanho = 30
		glfDataView.ColunaPorNome("dsDesLCP").Editavel = False
		glfDataView.ColunaPorNome("dsDesLCP").Visivel = True
		
		glfDataView.ColunaPorNome("idDC").Tamanho = 10
		
		' Debit/credit side of the rule, stored as 1 or 2.
		glfDataView.ColunaPorNome("idDC").AddItemCombo("1", "Débito")
		glfDataView.ColunaPorNome("idDC").AddItemCombo("2", "Crédito")
		
		glfDataView.ColunaPorNome("idDC").Editavel = True
		glfDataView.ColunaPorNome("idDC").Visivel = True
		
		
		glfDataView.ColunaPorNome("idElementoComum").Editavel = True
		glfDataView.ColunaPorNome("idElementoComum").ExibirBotaoConsulta = True
		
		glfDataView.ColunaPorNome("dsDesElemento").Tamanho = 30
		glfDataView.ColunaPorNome("dsDesElemento").Editavel = False
		glfDataView.ColunaPorNome("dsDesElemento").Visivel = True
		
		glfDataView.ColunaPorNome("idOrigem").Tamanho = 20
		
		' Item 0 has an empty caption so a row can exist with no origin. Validation rejects 0, and
		' changing the element resets the origin to 0. Codes 1 to 7 are the ones tested in
		' funValidaElementoOrigem.
		glfDataView.ColunaPorNome("idOrigem").AddItemCombo(CStr(0), Chr(0))
		glfDataView.ColunaPorNome("idOrigem").AddItemCombo(CStr(1), "Receita")
		glfDataView.ColunaPorNome("idOrigem").AddItemCombo(CStr(2), "Despesa")
		glfDataView.ColunaPorNome("idOrigem").AddItemCombo(CStr(3), "Empenho")
		glfDataView.ColunaPorNome("idOrigem").AddItemCombo(CStr(4), "Conta Débito")
		glfDataView.ColunaPorNome("idOrigem").AddItemCombo(CStr(5), "Conta Crédito")
		glfDataView.ColunaPorNome("idOrigem").AddItemCombo(CStr(6), "Conta de Retenção")
		glfDataView.ColunaPorNome("idOrigem").AddItemCombo(CStr(7), "Natureza de Receita Origem")
		
		glfDataView.ColunaPorNome("idOrigem").Editavel = True
		
	End Sub
	
	''' <summary>
	''' Saves the grid cursor, moves to the hovered row to read its element, and then restores the
	''' cursor so hovering does not change the current row. If the lookup finds nothing, it returns
	''' Nothing and no tooltip text is shown.
	''' </summary>
	Private Function funFetchToolTipdsDesElemento(ByVal parLinha As Object) As String
		
		Dim rsLev As SULibrary.clsContainer
		
		glfDataView.Dados.SaveIndex()
		glfDataView.Dados.Index = parLinha
		rsLev = New SULibrary.clsContainer
		rsLev = modConsultas.fugRetornaElementoComum(GARMETIX.Financeira.Dominio.enumTipoElementoComum.eComum, glfDataView.Dados.FieldByName("idElementoComum").AsInteger)
		If Not rsLev.EOF Then funFetchToolTipdsDesElemento = rsLev.FieldByName("dsElementoComum").AsString
		rsLev = Nothing
		glfDataView.Dados.LoadIndex()
		
	End Function
	
	''' <summary>
	''' Looks up the LCP description as of 31/12 of the working year glbExercicio, using the same
	''' save-and-restore of the grid cursor as the element tooltip.
	''' </summary>
	Private Function funFetchToolTipdsDesLCP(ByVal parLinha As Object) As String
		
		Dim rsLev As SULibrary.clsContainer
		
		glfDataView.Dados.SaveIndex()
		glfDataView.Dados.Index = parLinha
		rsLev = New SULibrary.clsContainer
		rsLev = modConsultas.fugRetornaLancamentoPadronizado(glfDataView.Dados.FieldByName("idLancamento").AsInteger, VBLibrary.VB6Methods.CDate6("31/12/" & glbExercicio))
		If Not rsLev.EOF Then funFetchToolTipdsDesLCP = rsLev.FieldByName("dsLancamento").AsString
		rsLev = Nothing
		glfDataView.Dados.LoadIndex()
		
	End Function
	
	''' <summary>
	''' Decides which origins fit an element. Elements 20, 21, 131, 132 and 133 accept origins 1 to
	''' 6, element 22 accepts 1 or 7, and element 23 accepts only 2. Elements 24 to 29 and any
	''' unlisted element leave the default False. For example, element 22 with origin 7 gives True,
	''' and element 23 with origin 1 gives False.
	''' </summary>
	Private Function funValidaElementoOrigem(ByVal paridElementoComum As Short, ByVal paridOrigem As Short) As Boolean
		
		Select Case paridElementoComum
			
			Case 20 'Despesa Total
				funValidaElementoOrigem = (paridOrigem = 1) Or (paridOrigem = 2) Or (paridOrigem = 3) Or (paridOrigem = 4) Or (paridOrigem = 5) Or (paridOrigem = 6)
				
			Case 21 'Receita Total
				funValidaElementoOrigem = (paridOrigem = 1) Or (paridOrigem = 2) Or (paridOrigem = 3) Or (paridOrigem = 4) Or (paridOrigem = 5) Or (paridOrigem = 6)
				
			Case 22 'Natureza de Receita
				funValidaElementoOrigem = (paridOrigem = 1) Or (paridOrigem = 7)
				
			Case 23 'Unidade Orçamentária
				funValidaElementoOrigem = (paridOrigem = 2)
				
				
			Case 131 'Saldo Contábil Anterior à Data de Corte
				funValidaElementoOrigem = (paridOrigem = 1) Or (paridOrigem = 2) Or (paridOrigem = 3) Or (paridOrigem = 4) Or (paridOrigem = 5) Or (paridOrigem = 6)
				
			Case 132 'Saldo Contábil Posterior à Data de Corte
				funValidaElementoOrigem = (paridOrigem = 1) Or (paridOrigem = 2) Or (paridOrigem = 3) Or (paridOrigem = 4) Or (paridOrigem = 5) Or (paridOrigem = 6)
				
			Case 133 'Saldo Contábil
				funValidaElementoOrigem = (paridOrigem = 1) Or (paridOrigem = 2) Or (paridOrigem = 3) Or (paridOrigem = 4) Or (paridOrigem = 5) Or (paridOrigem = 6)
				
				
			Case 24 'Conta Corrente
			Case 25 'Natureza da Informação
			Case 26 'Origem do Recurso
			Case 27 'Produto
			Case 28 'Município
			Case 29 'Objeto a Licitar
				
		End Select
		
	End Function
	
	''' <summary>
	''' Rejects 0 as a missing value. It then tests compatibility against the element already stored
	''' in the current row, so the element must be chosen before the origin.
	''' </summary>
	Private Function subValidateCellidOrigem(ByVal parValue As String) As Boolean
		
		If Val(parValue) = 0 Then
			supSMsgBox("Esta coluna tem conteúdo obrigatório", 48)
		ElseIf Not funValidaElementoOrigem(CShort(glfDataView.Dados.FieldByName("idElementoComum").AsInteger), CShort(parValue)) Then 
			supSMsgBox("A Origem selecionada é incompatível com o Elemento Comum.", 64)
		Else 
			subValidateCellidOrigem = True
		End If
	End Function
	
	''' <summary>
	''' A value of 0 returns False with no message, so the edit is cancelled. A found LCP (looked up
	''' as of 01/01 of glbExercicio) fills dsDesLCP and refreshes the grid before the edit is
	''' accepted.
	''' </summary>
	Private Function subValidateCellidLancamento(ByVal parValue As String) As Boolean
		
		If Val(parValue) <> 0 Then
			
			Dim rsLev As SULibrary.clsContainer
			rsLev = New SULibrary.clsContainer
			rsLev = modConsultas.fugRetornaLancamentoPadronizado(CInt(Val(parValue)), VBLibrary.VB6Methods.CDate6("01/01/" & glbExercicio))
			If rsLev.EOF Then
				supFMsgBox("LCP não cadastrado.", 64, 0)
			Else 
				glfDataView.Dados.FieldByName("dsDesLCP").Value = rsLev.FieldByName("dsLancamento").AsString
				glfDataView.Atualiza()
				rsLev = Nothing
				subValidateCellidLancamento = True
			End If
		End If
		
	End Function
	
	''' <summary>
	''' Opens the LCP search form for the working year. If the form returns False the cell is left
	''' untouched; otherwise the chosen code is written to the active cell and a TAB is sent so the
	''' grid moves on as if the value had been typed.
	''' </summary>
	Private Sub subClickConsultaidLancamento()
		
		Dim parLancamento As Integer
		
		Using frmPesquisa As New frmArgumentosPesquisaCLP_LCP
			With frmPesquisa
				If Not .MostraTela(enuTipoTelaArgumentoPesquisa.eLancamentoPadronizado, CDate("31/12/" & glbExercicio), parLancamento, #1/1/1900#, "") Then Exit Sub
				
			End With
		End Using
		
		glfDataView.PreencheCelulaAtiva(CStr(parLancamento))
		
		modRotinas.SendKeys("{TAB}", False)
	End Sub
	
	''' <summary>
	''' Checks three things in order: the element exists as a common element, it appears in the
	''' Elementos list, and whether it differs from the row's current element. Each failed check
	''' shows a message and returns False, and a value of 0 returns False silently.
	''' </summary>
	Private Function subValidateCellidElementoComum(ByVal parValue As String) As Boolean
		
		Dim auxValue As Short = CShort(parValue)
		
		If Val(auxValue) <> 0 Then
			Dim rsLev = New SULibrary.clsContainer
			Dim MensagemErro As String = ""
			rsLev = modConsultas.fugRetornaElementoComum(GARMETIX.Financeira.Dominio.enumTipoElementoComum.eComum, CInt(Val(auxValue)))
			If rsLev.EOF Then
				supSMsgBox("Elemento Comum não cadastrado.", 48)
				rsLev = Nothing
				Exit Function
			Else 
				' The element's description is kept here and later written to dsDesElemento.
				MensagemErro = rsLev.FieldByName("dsElementoComum").AsString
				rsLev = Nothing
			End If
			
			Dim Encontrou As Boolean = False
			' Scans the other object's container with its cursor saved and restored, so that
			' screen's current row is not changed.
			glfElementosBD.DataView.Dados.SaveIndex()
			glfElementosBD.DataView.Dados.MoveFirst()
			Do While ((Not glfElementosBD.DataView.Dados.EOF) And (Not Encontrou))
				If glfElementosBD.DataView.Dados.FieldByName("idElementoComum").AsInteger = auxValue Then
					Encontrou = True
				End If
				glfElementosBD.DataView.Dados.MoveNext()
			Loop
			glfElementosBD.DataView.Dados.LoadIndex()
			
			If Encontrou = False Then
				supSMsgBox("Elemento Comum não faz parte da Especificação da Conta Corrente", 48)
				Exit Function
			End If
			
			' Origin compatibility depends on the element, so a new element clears the origin to 0
			' and forces it to be picked again.
			If auxValue <> glfDataView.Dados.FieldByName("idElementoComum").AsInteger Then
				glfDataView.Dados.FieldByName("idOrigem").AsInteger = 0
			End If
			
			glfDataView.Dados.FieldByName("dsDesElemento").Value = MensagemErro
			glfDataView.Atualiza()
			
			subValidateCellidElementoComum = True
		End If
	End Function
	
	Private Sub subClickConsultaidElementoComum()
		
		Dim parElementoComum As Integer
		
		If modConsultas.fugConsultaElementoComum(GARMETIX.Financeira.Dominio.enumTipoElementoComum.eComum, parElementoComum) Then
			glfDataView.PreencheCelulaAtiva(CStr(parElementoComum))
			
			modRotinas.SendKeys("{TAB}", False)
		End If
	End Sub
	
	Private Sub subSetaFocoVinculado(ByVal parNomeCampo As String)
		
		Dim vCampo As SUControls.SUGrid
		
		vCampo = CType(glfObjetosVinculados.Objeto(parNomeCampo), SUControls.SUGrid)
		
		If Not vCampo Is Nothing Then
			subVoltaCampo(vCampo)
		End If
	End Sub
	
	Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
		
		' Nenhuma validação a fazer
		IContainerObjeto_ValidarDadosExclusao = True
	End Function
	
	''' <summary>
	''' Scans the same way as subValidateCellidElementoComum and stops after the first match. The
	''' Elementos cursor is restored before the result is returned.
	''' </summary>
	Private Function funLocalizaItem(ByVal parElementoComum As Short) As Boolean
		
		Dim Encontrou = False
		glfElementosBD.DataView.Dados.SaveIndex()
		glfElementosBD.DataView.Dados.MoveFirst()
		Do While ((Not glfElementosBD.DataView.Dados.EOF) And (Not Encontrou))
			If glfElementosBD.DataView.Dados.FieldByName("idElementoComum").AsInteger = parElementoComum Then
				Encontrou = True
			End If
			glfElementosBD.DataView.Dados.MoveNext()
		Loop
		glfElementosBD.DataView.Dados.LoadIndex()
		funLocalizaItem = Encontrou

	End Function
	
	''' <summary>
	''' Runs the duplicate check on every save. When linked objects exist, it also checks each row's
	''' element membership and LCP vigência. On failure it leaves the result False and points the
	''' grid and tab at the offending row.
	''' </summary>
	Private Function IContainerObjeto_ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados
		
		Dim parCampos As String
		Dim parIndex As Integer
		
		' The returned field list, shaped by the flag and the idOrigem argument, defines which
		' columns make two rows count as duplicates.
		parCampos = modFuncoesGerais.fugMontaListaCamposGrid(glfDataView, True, "idOrigem")
		
		' parIndex comes back holding the repeated row; it is selected in both the container and
		' the visible grid.
		If Not modFuncoesGerais.fugVerificaItemRepetidoContainer(glfDataView.Dados, parCampos, parIndex) Then
			glfDataView.Dados.Index = parIndex
			glfDataView.Grid.RowIndex = parIndex
			If Not (glfAba Is Nothing) Then CType(glfAba, VBLibrary.VB6SSTab).Tab = 2
			parMsgRetorno = "As Regras de Contabilização foram cadastradas em duplicidade."
			Exit Function
		End If
		
		If glfObjetosVinculados.Count > 0 Then
			Dim rsLev As SULibrary.clsContainer
			glfDataView.Dados.MoveFirst()
			Do While Not glfDataView.Dados.EOF
				If glfDataView.Dados.FieldByName("idElementoComum").AsInteger > 0 And Not funLocalizaItem(CShort(glfDataView.Dados.FieldByName("idElementoComum").AsInteger)) Then
					parMsgRetorno = "Elemento Comum não faz parte da Especificação da Conta Corrente"
					GoTo ExitWithError
				End If
				If glfDataView.Dados.FieldByName("idLancamento").AsInteger > 0 Then
					' The LCP is fetched as of dtAlteracao in the services' current row. The
					' vigência it returns must equal the master's dtAlteracao exactly, so a
					' vigência starting on any other date, earlier ones included, fails.
					rsLev = modConsultas.fugRetornaLancamentoPadronizado(glfDataView.Dados.FieldByName("idLancamento").AsInteger, glfServicosDB.Data.FieldByName("dtAlteracao").AsDate)
					If rsLev.EOF Then
						parMsgRetorno = "LCP " & glfDataView.Dados.FieldByName("idLancamento").AsInteger & " não cadastrado ou desativado."
						GoTo ExitWithError
					ElseIf rsLev.FieldByName("dtVigencia").AsDate <> glfMasterObjeto.Dados.FieldByName("dtAlteracao").AsDate Then
						parMsgRetorno = "LCP não possui vigência ativa para a vigência do cadastro."
						GoTo ExitWithError
					End If
				End If
				glfDataView.Dados.MoveNext()
			Loop
			
			glfDataView.Dados.MoveFirst()
		End If
		
		IContainerObjeto_ValidarDados = True
		
		Exit Function
		
' The row loop stopped on the failing row, so the container index is still on it and the grid is
' moved there.
ExitWithError: 
		glfDataView.Grid.RowIndex = glfDataView.Dados.Index
		If Not (glfAba Is Nothing) Then CType(glfAba, VBLibrary.VB6SSTab).Tab = 2
	End Function
	
	''' <summary>
	''' Rebuilds the data to save from scratch. Rows with idLancamento 0 are dropped, the master key
	''' values are stamped on each row, and Exclui removes the master's existing rules. Returns True
	''' even when the delete reports a message, which is only shown.
	''' </summary>
	Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
		Dim Msg As String = ""
		
		If Not glfMasterObjeto Is Nothing Then
			glfDataView.Dados.MoveFirst()
			glfServicosDB.Data.DeleteAll()
			Do While Not glfDataView.Dados.EOF
				If glfDataView.Dados.FieldByName("idLancamento").AsInteger <> 0 Then
					glfServicosDB.Data.Insert()
					glfServicosDB.Data.LoadRecordFromContainer(glfDataView.Dados)
				End If
				glfDataView.Dados.MoveNext()
			Loop
			
			' subAtualizaCamposChave walks from the current position, so the cursor must be at the
			' first row first.
			glfServicosDB.Data.MoveFirst()
			
			subAtualizaCamposChave()
		End If
		
		
		Call IContainerObjeto_Exclui("", Msg)
		
		If Msg <> "" Then
			supSMsgBox(Msg, 64)
		End If
		
		IContainerObjeto_AntesGravar = True
	End Function
	
	''' <summary>
	''' For each remaining row, copies every field named in glfMasterCampos from the master. With
	''' "A,B" and three rows, that makes six assignments. It ends with the cursor back on the first
	''' row.
	''' </summary>
	Public Sub subAtualizaCamposChave()
		
		Dim parCampos() As String
		Dim parCampo As Short
		
		parCampos = VBLibrary.VB6Methods.Split6(glfMasterCampos, ",", -1, CompareMethod.Binary)
		
		Do While Not glfServicosDB.Data.EOF
			For parCampo = 0 To VBLibrary.VB6ArrayMethods.UBound6(parCampos, 1)
				glfServicosDB.Data.FieldByName(parCampos(parCampo)).Value = glfMasterObjeto.Dados.FieldByName(parCampos(parCampo)).Value
			Next parCampo
			glfServicosDB.Data.MoveNext()
		Loop
		
		glfServicosDB.Data.MoveFirst()
	End Sub
	
	Private Function IContainerObjeto_DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
		
		IContainerObjeto_DepoisGravar = True
	End Function
	
	
	''' <summary>
	''' Wraps the rule query in a derived table, so parWhere is appended after WHERE as given and
	''' must use the derived column names, such as cdContaCorrenteTCE. Both joins are inner, so only
	''' rules with a common element and a matching LCP vigência are loaded.
	''' </summary>
	Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
		Dim MontaSQLCarrega As String = ""
		Dim blnAchou As Boolean
		
		Try
			IContainerObjeto_CarregaRegistro = False
			
			MontaSQLCarrega = "SELECT"
			MontaSQLCarrega = MontaSQLCarrega & "   *"
			MontaSQLCarrega = MontaSQLCarrega & " FROM"
			MontaSQLCarrega = MontaSQLCarrega & "   (SELECT"
			MontaSQLCarrega = MontaSQLCarrega & "      PPACC_TCE_Regras.cdContaCorrenteTCE,"
			MontaSQLCarrega = MontaSQLCarrega & "      PPACC_TCE_Regras.dtAlteracao,"
			MontaSQLCarrega = MontaSQLCarrega & "      PPACC_TCE_Regras.idLancamento,"
			MontaSQLCarrega = MontaSQLCarrega & "      PPALancamentoPadronizado.dsLancamento AS dsDesLCP,"
			MontaSQLCarrega = MontaSQLCarrega & "      PPACC_TCE_Regras.idDC,"
			MontaSQLCarrega = MontaSQLCarrega & "      PPACC_TCE_Regras.idElementoComum,"
			MontaSQLCarrega = MontaSQLCarrega & "      PPAElementoComum.dsElementoComum      AS dsDesElemento,"
			MontaSQLCarrega = MontaSQLCarrega & "      PPACC_TCE_Regras.idOrigem"
			MontaSQLCarrega = MontaSQLCarrega & "    FROM"
			MontaSQLCarrega = MontaSQLCarrega & "      PPACC_TCE_Regras"
			MontaSQLCarrega = MontaSQLCarrega & "      INNER JOIN (SELECT"
			MontaSQLCarrega = MontaSQLCarrega & "                    *"
			MontaSQLCarrega = MontaSQLCarrega & "                  FROM"
			MontaSQLCarrega = MontaSQLCarrega & "                    PPAElementoComum"
			MontaSQLCarrega = MontaSQLCarrega & "                  WHERE  idTipo = " & CStr(GARMETIX.Financeira.Dominio.enumTipoElementoComum.eComum) & ") AS PPAElementoComum"
			MontaSQLCarrega = MontaSQLCarrega & "        ON PPAElementoComum.idElementoComum = PPACC_TCE_Regras.idElementoComum"
			MontaSQLCarrega = MontaSQLCarrega & "      INNER JOIN PPALancamentoPadronizado"
			MontaSQLCarrega = MontaSQLCarrega & "        ON PPACC_TCE_Regras.idLancamento = PPALancamentoPadronizado.idLancamento"
			' Picks the latest LCP vigência not after the rule's dtAlteracao. With vigências 01/01
			' and 01/07, a rule dated 15/09 gets the 01/07 version and one dated 15/03 gets 01/01.
			MontaSQLCarrega = MontaSQLCarrega & "       AND PPALancamentoPadronizado.dtVigencia = (SELECT MAX(dtVigencia) FROM ppalancamentopadronizado Vigencia WHERE Vigencia.idLancamento = PPALancamentoPadronizado.idLancamento AND Vigencia.dtVigencia <= ppacc_tce_regras.dtAlteracao)"
			MontaSQLCarrega = MontaSQLCarrega & ") AS SelecaoRegras"
			MontaSQLCarrega = MontaSQLCarrega & " WHERE  " & parWhere
			
			Using rsCarrega As New RecordSetFinanceira
				With rsCarrega
					Call .setSQL(MontaSQLCarrega, GARMETIX.Financeira.Dominio.enuBancoFinanceira.bdExerc)
					
					' A failed query returns False and leaves the grid's previous contents in
					' place.
					If Not .Exec Then Exit Function
					blnAchou = (.RecordCount > 0)
					
					' The grid is emptied before loading, so a search with no match leaves it
					' empty and returns False.
					glfDataView.Dados.DeleteAll()
					glfDataView.Dados.LoadFromRecordset(.snapShot, False)
					
					' The refresh is skipped when no visual grid is bound to the data.
					If Not (glfDataView.Grid Is Nothing) Then glfDataView.Atualiza()
				End With
			End Using
			
			IContainerObjeto_CarregaRegistro = blnAchou
			
		Catch ex As Exception
			' Any exception is shown as a translated error, and the function returns False.
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
	End Function
	
	Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa
		
		glfDataView.Dados.DeleteAll()
		glfDataView.Atualiza()
		
	End Function
	
	
	''' <summary>
	''' Adds one equality per master key field to parWhere, joined with " and ". Each value is
	''' quoted as text with single quotes doubled, so ab'c becomes 'ab''c'. Without a master, the
	''' caller's filter is passed on as given.
	''' </summary>
	Private Function IContainerObjeto_Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
		Dim parCampos() As String
		Dim parCampo As Short
		
		If Not glfMasterObjeto Is Nothing Then
			parCampos = VBLibrary.VB6Methods.Split6(glfMasterCampos, ",", -1, CompareMethod.Binary)
			For parCampo = 0 To VBLibrary.VB6ArrayMethods.UBound6(parCampos, 1)
				If parWhere <> "" Then
					parWhere = parWhere & " and "
				End If
				parWhere = parWhere & (glfMasterObjeto.Dados.FieldByName(parCampos(parCampo)).Name & " = '" & Replace(glfMasterObjeto.Dados.FieldByName(parCampos(parCampo)).Value & "", "'", "''") & "'")
			Next parCampo
		End If
		
		IContainerObjeto_Exclui = funExcluiRegistros(parWhere, kTabela)
	End Function
	
	Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
		IContainerObjeto_AntesExcluir = True
	End Function
	
	Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
		IContainerObjeto_DepoisExcluir = True
	End Function
	
	Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta
		
	End Function
	
	''' <summary>
	''' Releases the services, grid and linked objects. glfDados, glfAba and the master references
	''' are not cleared here.
	''' </summary>
	Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar
		
		glfServicosDB = Nothing
		glfDataView = Nothing
		glfObjetosVinculados = Nothing
		
	End Sub
	
	Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
		
		IContainerObjeto_LostFocus = True
	End Function
	
	''' <summary>
	''' Must run before validation for error handling to switch to the detail tab; if "AbaDetalhes"
	''' is not a linked object, glfAba stays Nothing and the tab switch is skipped.
	''' </summary>
	Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados
		
		glfAba = CType(glfObjetosVinculados.Objeto("AbaDetalhes"), SUControls.SUTab)
		
	End Sub
	
	Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton
		
	End Function
	
	Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento
		
	End Function
	
	
	''' <summary>
	''' The data services are created before Class_Initialize_VB6 because that routine reads their
	''' Data container.
	''' </summary>
	Public Sub New()
		MyBase.New()
		
		glfServicosDB = New clsContainerDB
		glfDataView = New SULibrary.clsGridData
		glfObjetosVinculados = New clsObjetosVinculados
		glfMasterCampos = ""
		glfNoLock = False
		Class_Initialize_VB6()
	End Sub
End Class
