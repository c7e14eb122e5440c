' Lets the user pick an AnexoFonte source code (cdFonte) from a tree and hands the chosen code
' back to the caller. funSelecionaAnexoOrigemInformacao stores the search mode, the level, the
' starting code and the vigência date, then shows the form modally. Form_Load reads the serial
' from Parametros and may seed group rows. It then configures the tree and grid, and
' subCarregarDados builds the level rows through subCarregaContainerNiveis and
' subCarregaGruposCampos2 before drawing and preselecting the tree. Node clicks set glfcdFonte and
' locFoiClicadoCampo, and double-click or Enter closes the form only after a selectable node was
' clicked, while the search box walks the matches one at a time through funTreeViewFindNode.
Imports SULibrary

Public Class frmConsultaEmNivel

    ''' <summary>
    ''' Tag values compared in the Expand and Collapse handlers; a node tagged FONTES (-1) clears
    ''' the selection state.
    ''' </summary>
    Const FONTES As Short = -1
    Const TABELAS As Short = -2

    ''' <summary>
    ''' Search mode set by subSetParTipo. Mode 2 narrows the tree to the one section chosen by
    ''' locParTipoNivel and to system fields 14, 15 and 16. Modes 1 and 2 both preselect the node of
    ''' the incoming code.
    ''' </summary>
    Dim locParTipoBusca As Short
    ''' <summary>
    ''' Used only with search mode 2, where it chooses which origin section is built: 1 Receitas, 2
    ''' Despesas, 3 Contabilidade.
    ''' </summary>
    Dim locParTipoNivel As Short
    ''' <summary>
    ''' True only after a click on a node that may be returned. DblClick and Enter close the form
    ''' only while it is set, and every NodeClick starts by clearing it.
    ''' </summary>
    Dim locFoiClicadoCampo As Boolean
    Dim glfinNovoItem As Short
    ''' <summary>
    ''' Serves as both input and output. It holds the starting code for preselection, is zeroed by
    ''' subInicializaCamposOrigem once the tree has loaded, and holds the clicked code when the
    ''' modal form closes.
    ''' </summary>
    Dim glfcdFonte As Double
    ''' <summary>
    ''' Set by the caller before Show and written as dtVigencia on the rows seeded by
    ''' subInicializaGrupos.
    ''' </summary>
    Dim glfDtVigencia As Date
    Dim glfcdFonteOriginal As Double
    Dim glfNrSerie As Double
    ''' <summary>
    ''' Last six digits of glfNrSerie. For non-developer users it prefixes the code ranges used for
    ''' new cdFonte and idGrupo values.
    ''' </summary>
    Dim glfLIC As Integer
    ''' <summary>
    ''' Makes Form_Paint run its focus step on the first paint only.
    ''' </summary>
    Dim glfPrimeiroAcesso As Boolean
    ''' <summary>
    ''' Tree loader holding the records behind trvPrincipal. NodeClick reads its Registros by node
    ''' index, so record positions must follow node order.
    ''' </summary>
    Dim locCarregaPrincipal As objCarregaArvore
    Dim locGridData As SULibrary.clsGridData
    Dim cGruposCombo As SULibrary.clsContainer

    ''' <summary>
    ''' Win32 ANSI message box; returns the id of the pressed button, which mskProcura_Leave
    ''' compares with MsgBoxResult.No.
    ''' </summary>
    Private Declare Function MessageBox Lib "user32" Alias "MessageBoxA" (ByVal hWnd As Integer, ByVal lpText As String, ByVal lpCaption As String, ByVal uType As Integer) As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public Sub subSetParTipo(ByVal parTipo As Short)
        Me.locParTipoBusca = parTipo
    End Sub

    Public Sub subSetParTipoNivel(ByVal parTipo As Short)
        Me.locParTipoNivel = parTipo
    End Sub

    ''' <summary>
    ''' Seeds the group rows of AnexoFonte when the check query finds none. Developers check for
    ''' group 1 with classifications 101 to 104; other users check for any group above 100000. When
    ''' seeding, every row's idGrupo is reset to 0 and five group rows are inserted, for
    ''' classifications 9, 101, 102, 103 and 104. After each insert, subAtualizaGrupo moves the rows
    ''' of classification 9, 1, 2, 3 or 4 into the new group. The chain stops at the first failed
    ''' insert.
    ''' </summary>
    Private Sub subInicializaGrupos()
        Dim locContainer As New SULibrary.clsContainer
        If glbcdTipoUsuario = enuTipoUsuario.enuTipoUsuarioDESENVOLVEDOR Then
            Call modContainer.CarregaSQL_CP("Select * from AnexoFonte where idGrupo = 1 and idClassificacao in(101,102,103,104)", locContainer, False)
        Else
            Call modContainer.CarregaSQL_CP("Select TOP 1 * from AnexoFonte where idGrupo > 100000", locContainer, False)
        End If
        If locContainer.Count = 0 Then
            Dim objContainer As New clsContainerDB
            ' Clears every group before the new ones are inserted, so rows of classifications not
            ' reassigned below end with idGrupo 0.
            glbSQL = "Update AnexoFonte set idGrupo = 0"
            If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.supDynasetInconsistent, modSUSQL.glbPlataforma) = True Then
                ' Fields shared by all five inserts are set once here; only cdFonte,
                ' idClassificacao and idGrupo change between inserts.
                objContainer.Inicializar("AnexoFonte", (GARMETIX.Financeira.Dominio.enuBancoFinanceira.bfCONTROLEPROJETO), (TipoParametro.supParIdentificaoRegistro))
                objContainer.Servico = enumContainerDBServico.enuInsert

                objContainer.Item("dsFonte").AsString = If(glbcdTipoUsuario = enuTipoUsuario.enuTipoUsuarioDESENVOLVEDOR, "DDN", "GRUPO")
                objContainer.Item("dsDocumentacao").AsString = "Grupo"
                objContainer.Item("cdFonteOriginal").AsCurrency = 0
                objContainer.Item("dtAlteracao").AsDate = GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento
                objContainer.Item("lgRegistroExcluido").AsString = "N"
                objContainer.Item("idOrigem").AsCurrency = 1
                ' Stored as a double through DateToDouble6, so glfDtVigencia must already be set
                ' by funSelecionaAnexoOrigemInformacao before the form loads.
                objContainer.Item("dtVigencia").AsCurrency = VBLibrary.VB6Support.DateToDouble6(Me.glfDtVigencia)
                
                objContainer.Item("cdFonte").AsCurrency = funNovoCodigoFonte()
                objContainer.Item("idClassificacao").AsCurrency = 9
                objContainer.Item("idGrupo").AsCurrency = funNovoCodigoGrupo()
                If objContainer.Executar Then
                    ' The classification 9 group takes all rows of classification 9. The later
                    ' inserts pair 101 with 1, 102 with 2, 103 with 3 and 104 with 4.
                    Call subAtualizaGrupo(objContainer.Item("idGrupo").AsCurrency, 9)
                    ' Returns to the first record before the three changing fields are rewritten
                    ' for the next insert.
                    objContainer.Data.MoveFirst()

                    objContainer.Item("cdFonte").AsCurrency = funNovoCodigoFonte()
                    objContainer.Item("idClassificacao").AsCurrency = 101
                    objContainer.Item("idGrupo").AsCurrency = funNovoCodigoGrupo()
                    If objContainer.Executar Then
                        Call subAtualizaGrupo(objContainer.Item("idGrupo").AsCurrency, 1)

                        objContainer.Data.MoveFirst()
                        objContainer.Item("idClassificacao").AsCurrency = 102
                        objContainer.Item("idGrupo").AsCurrency = funNovoCodigoGrupo()
                        objContainer.Item("cdFonte").AsCurrency = funNovoCodigoFonte()
                        If objContainer.Executar Then
                            Call subAtualizaGrupo(objContainer.Item("idGrupo").AsCurrency, 2)

                            objContainer.Data.MoveFirst()
                            objContainer.Item("idClassificacao").AsCurrency = 103
                            objContainer.Item("idGrupo").AsCurrency = funNovoCodigoGrupo()
                            objContainer.Item("cdFonte").AsCurrency = funNovoCodigoFonte()
                            If objContainer.Executar Then
                                Call subAtualizaGrupo(objContainer.Item("idGrupo").AsCurrency, 3)

                                objContainer.Data.MoveFirst()
                                objContainer.Item("idClassificacao").AsCurrency = 104
                                objContainer.Item("idGrupo").AsCurrency = funNovoCodigoGrupo()
                                objContainer.Item("cdFonte").AsCurrency = funNovoCodigoFonte()
                                If objContainer.Executar Then
                                    Call subAtualizaGrupo(objContainer.Item("idGrupo").AsCurrency, 4)
                                End If
                            End If
                        End If
                    End If
                End If
                objContainer = Nothing
            End If
        End If
        locContainer = Nothing
    End Sub

    ''' <summary>
    ''' Configures the tree loader for manual loading, with dsFonte as node text and levels hidden.
    ''' Also sets up a grid of three editable, required columns: origin code, origin field and
    ''' column number, the first two with a lookup button.
    ''' </summary>
    Private Sub subInicializaObjetos()
        locCarregaPrincipal = New objCarregaArvore

        locCarregaPrincipal.TreeView = Me.trvPrincipal
        locCarregaPrincipal.ExibirNivel = False
        locCarregaPrincipal.Tipo = enumTipoArvore.enuManual
        locCarregaPrincipal.CampoDescricao = "dsFonte"
        locCarregaPrincipal.Mascara = "#.##.############.############"

        cGruposCombo = New SULibrary.clsContainer

        ' The current grid object is passed to fugLiberaCriaGridData and replaced by its result.
        locGridData = fugLiberaCriaGridData(locGridData)

        locGridData.Editavel = True
        locGridData.PermiteExcluirRegistros = True
        locGridData.PermiteInserirRegistros = True

        Call locGridData.AdicionaColuna("cdOrigem", SULibrary.enuGridColumnType.enuString, "Código")
        Call locGridData.AdicionaColuna("cdCampoOrigem", SULibrary.enuGridColumnType.enuString, "Origem da Informação")
        '01/06/2005 - Adicionada a Coluna 'Numero da Coluna'
        Call locGridData.AdicionaColuna("nrColuna", SULibrary.enuGridColumnType.enuString, "Coluna")

        locGridData.ColunaPorNome("cdOrigem").Editavel = True
        locGridData.ColunaPorNome("cdCampoOrigem").Editavel = True
        locGridData.ColunaPorNome("nrColuna").Editavel = True

        locGridData.ColunaPorNome("cdOrigem").ExibirBotaoConsulta = True
        locGridData.ColunaPorNome("cdOrigem").Tamanho = 10
        locGridData.ColunaPorNome("cdCampoOrigem").ExibirBotaoConsulta = True
        locGridData.ColunaPorNome("cdCampoOrigem").Obrigatorio = True
        locGridData.ColunaPorNome("cdCampoOrigem").Tamanho = 75
        locGridData.ColunaPorNome("cdCampoOrigem").Obrigatorio = True

        locGridData.ColunaPorNome("nrColuna").Obrigatorio = True
        locGridData.ColunaPorNome("cdOrigem").Obrigatorio = True
    End Sub

    ''' <summary>
    ''' Fills parContainer with one row per tree node, keyed by the dotted Nivel string. Section
    ''' headers are inserted first. Then each section's non-excluded AnexoFonte rows, of a group
    ''' classification or its field classification, are loaded and expanded. Outside mode 2 every
    ''' section is built: 1.01 to 1.04, then 2 with 2.01 to 2.03, then 9.00 without system fields
    ''' 14, 15 and 16. Mode 2 builds only the matching 1.0x section and 9.00 with just those three
    ''' fields.
    ''' </summary>
    Sub subCarregaContainerNiveis(ByVal parContainer As SULibrary.clsContainer)
        Dim parContainerFonte As New SULibrary.clsContainer
        Dim parContainerFonteFormatado As New SULibrary.clsContainer
        Dim parContainerSistema As New SULibrary.clsContainer
        Dim parContainerSistema2 As New SULibrary.clsContainer

        ' The field list must exist before any Insert. Nivel is the key the tree is built from,
        ' and later rows copy matching fields from the loaded containers.
        Call parContainer.AddField("cdFonte", SULibrary.enuContainerDataType.conCurrency)
        Call parContainer.AddField("dsFonte", SULibrary.enuContainerDataType.conString)
        Call parContainer.AddField("idClassificacao", SULibrary.enuContainerDataType.conInteger)
        Call parContainer.AddField("idGrupo", SULibrary.enuContainerDataType.conCurrency)

        Call parContainer.AddField("cdAnexo", SULibrary.enuContainerDataType.conCurrency)
        Call parContainer.AddField("dsAnexo", SULibrary.enuContainerDataType.conString)
        Call parContainer.AddField("cdNivel", SULibrary.enuContainerDataType.conInteger)

        Call parContainer.AddField("Nivel", SULibrary.enuContainerDataType.conString)

        ' Root row "1" is always inserted, so the tree has at least this node even when mode 2
        ' with an unmatched level builds no section below it.
        parContainer.Insert()
        parContainer.FieldByName("Nivel").AsString = "1"
        parContainer.FieldByName("dsFonte").AsString = "Origem da Informação"

        ' In mode 2 only the section whose number equals locParTipoNivel passes. For example,
        ' locParTipoBusca 2 with locParTipoNivel 2 skips this block and builds only Despesas.
        If (Me.locParTipoNivel = 1) Or (Me.locParTipoBusca <> 2) Then
            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = "1.01"
            parContainer.FieldByName("dsFonte").AsString = "Receitas"

            ' The CASE reports idOrigem 3 rows with a non-zero cdFonteOriginal as idOrigem 2. The
            ' WHERE filter still matches the stored idOrigem.
            Call CarregaSQL_CP("SELECT cdFonte, dsFonte, idClassificacao, (CASE WHEN (idOrigem=3 and cdFonteOriginal<>0) THEN 2 ELSE idOrigem END) as idOrigem, idGrupo From AnexoFonte where lgRegistroExcluido = 'N' and (idClassificacao = " & enuFonteClassificacao.enufonteGrupoReceita & " or idclassificacao = " & enuFonteClassificacao.enufonteRECEITA & ") and idOrigem = " & enuOrigemFonte.enumTipoFonte & "  order by idGrupo,cdFonte", parContainerFonte, False)
            Call subCarregaGruposCampos(parContainer, parContainerFonte, enuFonteClassificacao.enufonteGrupoReceita, enuFonteClassificacao.enufonteRECEITA, enuOrigemFonte.enumTipoFonte)
        End If

        If (Me.locParTipoNivel = 2) Or (Me.locParTipoBusca <> 2) Then
            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = "1.02"
            parContainer.FieldByName("dsFonte").AsString = "Despesas"

            'Chamado 81430 - 29/10/2009: Adicionada a BUSCA do CAMPO de DESPESA de acordo com o
            'GRUPO DE DESPESA selecionado (Antes, só trazia DESPESA de OUTROS GRUPOS também)
            Call CarregaSQL_CP("SELECT cdFonte, dsFonte, idClassificacao, (CASE WHEN (idOrigem=3 and cdFonteOriginal<>0) THEN 2 ELSE idOrigem END) as idOrigem, idGrupo From AnexoFonte where lgRegistroExcluido = 'N' and (idClassificacao = " & enuFonteClassificacao.enufonteGrupoDespesa & " or idclassificacao = " & enuFonteClassificacao.enufontEDESPESA & ") and idOrigem = " & enuOrigemFonte.enumTipoFonte & "  order by idGrupo,cdFonte", parContainerFonte, False)
            Call subCarregaGruposCampos(parContainer, parContainerFonte, enuFonteClassificacao.enufonteGrupoDespesa, enuFonteClassificacao.enufontEDESPESA, enuOrigemFonte.enumTipoFonte)
        End If

        If (Me.locParTipoNivel = 3) Or (Me.locParTipoBusca <> 2) Then
            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = "1.03"
            parContainer.FieldByName("dsFonte").AsString = "Contabilidade"

            Call CarregaSQL_CP("SELECT cdFonte, dsFonte, idClassificacao, (CASE WHEN (idOrigem=3 and cdFonteOriginal<>0) THEN 2 ELSE idOrigem END) as idOrigem, idGrupo From AnexoFonte where lgRegistroExcluido = 'N' and (idClassificacao = " & enuFonteClassificacao.enufonteGrupoContabilidade & " or idclassificacao = " & enuFonteClassificacao.enufonteCONTABILIDADE & ") and idOrigem = " & enuOrigemFonte.enumTipoFonte & "  order by idGrupo,cdFonte", parContainerFonte, False)
            Call subCarregaGruposCampos(parContainer, parContainerFonte, enuFonteClassificacao.enufonteGrupoContabilidade, enuFonteClassificacao.enufonteCONTABILIDADE, enuOrigemFonte.enumTipoFonte)
        End If

        If Me.locParTipoBusca <> 2 Then
            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = "1.04"
            parContainer.FieldByName("dsFonte").AsString = "Restos A Pagar"

            Call CarregaSQL_CP("SELECT cdFonte, dsFonte, idClassificacao, (CASE WHEN (idOrigem=3 and cdFonteOriginal<>0) THEN 2 ELSE idOrigem END) as idOrigem, idGrupo From AnexoFonte where lgRegistroExcluido = 'N' and (idClassificacao = " & enuFonteClassificacao.enufonteGrupoRestosAPagar & " or idclassificacao = " & enuFonteClassificacao.enufonteRESTOSAPAGAR & ") and idOrigem = " & enuOrigemFonte.enumTipoFonte & "  order by idGrupo,cdFonte", parContainerFonte, False)
            Call subCarregaGruposCampos(parContainer, parContainerFonte, enuFonteClassificacao.enufonteGrupoRestosAPagar, enuFonteClassificacao.enufonteRESTOSAPAGAR, enuOrigemFonte.enumTipoFonte)

        End If

        If Me.locParTipoBusca <> 2 Then
            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = "2"
            parContainer.FieldByName("dsFonte").AsString = "Níveis de Visualização"

            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = "2.01"
            parContainer.FieldByName("dsFonte").AsString = "Receitas"

            ' Visualization levels accept rows of both enumTipoNiveis and
            ' enumTipoNiveisVisaoAdministrativa.
            Call CarregaSQL_CP("SELECT cdFonte, dsFonte, idClassificacao, (CASE WHEN (idOrigem=3 and cdFonteOriginal<>0) THEN 2 ELSE idOrigem END) as idOrigem, idGrupo From AnexoFonte where lgRegistroExcluido = 'N' and (idClassificacao = " & enuFonteClassificacao.enufonteGrupoReceita & " or idclassificacao = " & enuFonteClassificacao.enufonteRECEITA & ") and idOrigem IN ( " & enuOrigemFonte.enumTipoNiveis & ", " & enuOrigemFonte.enumTipoNiveisVisaoAdministrativa & ")  order by idGrupo,cdFonte", parContainerFonte, False)
            Call subCarregaGruposCampos(parContainer, parContainerFonte, enuFonteClassificacao.enufonteGrupoReceita, enuFonteClassificacao.enufonteRECEITA, enuOrigemFonte.enumTipoNiveis)

            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = "2.02"
            parContainer.FieldByName("dsFonte").AsString = "Despesas"

            'Chamado 81430 - 29/10/2009: Adicionada a BUSCA do CAMPO de DESPESA de acordo com o
            'GRUPO DE DESPESA selecionado (Antes, só trazia DESPESA de OUTROS GRUPOS também)
            Call CarregaSQL_CP("SELECT cdFonte, dsFonte, idClassificacao, (CASE WHEN (idOrigem=3 and cdFonteOriginal<>0) THEN 2 ELSE idOrigem END) as idOrigem, idGrupo From AnexoFonte where lgRegistroExcluido = 'N' and (idClassificacao = " & enuFonteClassificacao.enufonteGrupoDespesa & " or idclassificacao = " & enuFonteClassificacao.enufontEDESPESA & ") and idOrigem IN ( " & enuOrigemFonte.enumTipoNiveis & ", " & enuOrigemFonte.enumTipoNiveisVisaoAdministrativa & ")  order by idGrupo,cdFonte", parContainerFonte, False)
            Call subCarregaGruposCampos(parContainer, parContainerFonte, enuFonteClassificacao.enufonteGrupoDespesa, enuFonteClassificacao.enufonteDESPESA, enuOrigemFonte.enumTipoNiveis)

            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = "2.03"
            parContainer.FieldByName("dsFonte").AsString = "Contabilidade"

            Call CarregaSQL_CP("SELECT cdFonte, dsFonte, idClassificacao, (CASE WHEN (idOrigem=3 and cdFonteOriginal<>0) THEN 2 ELSE idOrigem END) as idOrigem, idGrupo From AnexoFonte where lgRegistroExcluido = 'N' and (idClassificacao = " & enuFonteClassificacao.enufonteGrupoContabilidade & " or idclassificacao = " & enuFonteClassificacao.enufonteCONTABILIDADE & ") and idOrigem IN ( " & enuOrigemFonte.enumTipoNiveis & ", " & enuOrigemFonte.enumTipoNiveisVisaoAdministrativa & ") order by idGrupo,cdFonte", parContainerFonte, False)
            Call subCarregaGruposCampos(parContainer, parContainerFonte, enuFonteClassificacao.enufonteGrupoContabilidade, enuFonteClassificacao.enufonteCONTABILIDADE, enuOrigemFonte.enumTipoNiveis)
        End If

        If Me.locParTipoBusca <> 2 Then
            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = "9.00"
            parContainer.FieldByName("dsFonte").AsString = "Campos do Sistema"

            ' Outside mode 2 the system fields 14, 15 and 16 are left out; the Else branch loads
            ' exactly those three.
            Call CarregaSQL_CP("SELECT cdFonte, dsFonte, idClassificacao, idOrigem From AnexoFonte WHERE idClassificacao=0 and idOrigem=1 and lgRegistroExcluido = 'N' AND cdFonte NOT IN (14,15,16)", parContainerSistema, False)
            Call subCarregaGruposCampos2(parContainer, parContainerSistema, enuFonteClassificacao.enufonteSISTEMA, enuFonteClassificacao.enufonteSISTEMA, enuOrigemFonte.enumTipoSistema)
        Else
            parContainer.Insert()
            parContainer.FieldByName("Nivel").AsString = "9.00"
            parContainer.FieldByName("dsFonte").AsString = "Campos do Sistema"

            Call CarregaSQL_CP("SELECT cdFonte, dsFonte, idClassificacao, idOrigem From AnexoFonte WHERE idClassificacao=0 and idOrigem=1 and lgRegistroExcluido = 'N' AND cdFonte IN (14,15,16)", parContainerSistema2, False)
            Call subCarregaGruposCampos2(parContainer, parContainerSistema2, enuFonteClassificacao.enufonteSISTEMA, enuFonteClassificacao.enufonteSISTEMA, enuOrigemFonte.enumTipoSistema)
        End If
    End Sub

    ''' <summary>
    ''' Adds group and field rows to parcNiveis from parContainerTodos, using two separately
    ''' filtered copies of the source. For system origin, each row becomes a child of 9.00 with its
    ''' cdFonte padded to four digits. Otherwise each group gets the Nivel
    ''' unit.classification.idGrupo. Each field of the same idGrupo is inserted right after its
    ''' group with its cdFonte appended, so fields follow their group.
    ''' </summary>
    Sub subCarregaGruposCampos2(ByVal parcNiveis As SULibrary.clsContainer, ByVal parContainerTodos As SULibrary.clsContainer, ByVal parClassificacaoGrupo As enuFonteClassificacao, ByVal parClassificacaoCampo As enuFonteClassificacao, ByVal parTipoOrigem As enuOrigemFonte)

        Dim parcGrupos As New SULibrary.clsContainer
        Dim parcCampos As New SULibrary.clsContainer
        Dim locNivel As String = ""
        Dim locUnidade As String = ""

        ' Both containers load the full set, so the group and field filters apply independently
        ' and parContainerTodos is left untouched.
        parcGrupos.LoadFieldsFromContainer(parContainerTodos)
        parcGrupos.LoadFromContainer(parContainerTodos, "", False)

        parcCampos.LoadFieldsFromContainer(parContainerTodos)
        parcCampos.LoadFromContainer(parContainerTodos, "", False)

        ' Only enumTipoFonte ("1") and enumTipoNiveis ("2") set a unit. Any other origin outside
        ' the system branch gives a Nivel that starts with a dot.
        If parTipoOrigem = enuOrigemFonte.enumTipoFonte Then
            locUnidade = "1"
        ElseIf parTipoOrigem = enuOrigemFonte.enumTipoNiveis Then
            locUnidade = "2"
        End If

        If parTipoOrigem = enuOrigemFonte.enumTipoSistema Then
            parcGrupos.FilterFields = "idClassificacao,idOrigem"
            parcGrupos.Filter.FieldByName("idClassificacao").AsCurrency = enuFonteClassificacao.enufonteSISTEMA
            parcGrupos.Filter.FieldByName("idOrigem").AsCurrency = 1
            parcGrupos.OrderBy("cdFonte")
            parcGrupos.FilterApply()
            parcGrupos.MoveFirst()
            Do While Not parcGrupos.EOF
                parcNiveis.Insert()
                parcNiveis.LoadRecordFromContainer(parcGrupos)
                ' Pads by prefixing four zeros and keeping the last four characters. cdFonte 14
                ' gives "000014", then "0014", so Nivel becomes "9.00.0014"; codes above 9999 keep
                ' only their last four digits.
                locNivel = "9.00." & Strings.Right("0000" & parcGrupos.FieldByName("cdFonte").AsCurrency, 4)
                parcNiveis.FieldByName("Nivel").AsString = locNivel
                parcGrupos.MoveNext()
            Loop
        Else
            parcGrupos.FilterFields = "idClassificacao,idOrigem"
            parcGrupos.Filter.FieldByName("idClassificacao").AsCurrency = parClassificacaoGrupo
            parcGrupos.Filter.FieldByName("idOrigem").AsCurrency = parTipoOrigem
            parcGrupos.FilterApply()

            parcCampos.FilterFields = "idClassificacao,idOrigem"
            parcCampos.Filter.FieldByName("idClassificacao").AsCurrency = parClassificacaoCampo
            parcCampos.Filter.FieldByName("idOrigem").AsCurrency = parTipoOrigem
            parcCampos.FilterApply()
            parcCampos.OrderBy("cdFonte")

            parcGrupos.MoveFirst()
            Do While Not parcGrupos.EOF
                parcNiveis.Insert()
                parcNiveis.LoadRecordFromContainer(parcGrupos)
                locNivel = locUnidade & "." & parClassificacaoCampo & "." & parcGrupos.FieldByName("idGrupo").AsCurrency
                parcNiveis.FieldByName("Nivel").AsString = locNivel
                parcCampos.MoveFirst()
                ' Each group rescans the whole field list from the start, so cost grows with
                ' groups times fields. Fields whose idGrupo matches no group never reach
                ' parcNiveis.
                Do While Not parcCampos.EOF
                    If parcCampos.FieldByName("idGrupo").AsCurrency = parcGrupos.FieldByName("idGrupo").AsCurrency Then
                        parcNiveis.Insert()
                        parcNiveis.LoadRecordFromContainer(parcCampos)
                        parcNiveis.FieldByName("Nivel").AsString = locNivel & "." & parcCampos.FieldByName("cdFonte").AsCurrency
                    End If
                    parcCampos.MoveNext()
                Loop
                parcGrupos.MoveNext()
            Loop
        End If

        parcGrupos = Nothing
        parcCampos = Nothing

    End Sub

    ''' <summary>
    ''' Runs when the modal form opens, after the caller has set the parameters. Reads nrSerie from
    ''' Parametros to set the user type and glfLIC, and seeds groups for developers or when
    ''' glbUFPrefeitura is "ES". Then builds the tree and grid and loads the data. If the Parametros
    ''' query cannot be opened, none of the setup below it runs.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Me.glfPrimeiroAcesso = True
        Me.locFoiClicadoCampo = False

        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supTornaLabelTransparente(Me)

        glbSQL = "Select nrSerie From Parametros"
        If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.supSnapshot, modSUSQL.glbPlataforma) = True Then
            If glbSnapShot.EOF = False Then
                glfNrSerie = glbSnapShot("nrSerie").Value
            End If
            glbSnapShot.Close()
            ' glbcdTipoUsuario is global, so this choice also drives funNovoCodigoFonte,
            ' funNovoCodigoGrupo and subInicializaGrupos.
            glbcdTipoUsuario = enuTipoUsuario.enuTipoUsuarioCLIENTE
            If glfNrSerie = 9852017353 Then
                glbcdTipoUsuario = enuTipoUsuario.enuTipoUsuarioDESENVOLVEDOR
            End If
            ' Keeps the last six characters of the serial: nrSerie 1234567890 gives "567890",
            ' stored as glfLIC 567890.
            glfLIC = Strings.Right(glfNrSerie, 6)
            If glbcdTipoUsuario = enuTipoUsuario.enuTipoUsuarioDESENVOLVEDOR Or glbUFPrefeitura = "ES" Then
                subInicializaGrupos()
            End If
            subInicializaObjetos()

            ' Places the form against the right edge of the main window, two button-bar heights
            ' below its top.
            Me.Top = mdiPrincipal.Top + mdiPrincipal.sbbButtonBar.Height * 2
            Me.Left = mdiPrincipal.ScaleWidth - Me.Width

            Call subCarregarDados()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End If
    End Sub

    ''' <summary>
    ''' Builds the level rows, copies them into the tree loader and draws the tree. Bolds the
    ''' section headers and the group nodes, also sorting the groups, then expands every node. In
    ''' search modes 1 and 2 it selects the node whose text equals the description of glfcdFonte. It
    ''' ends by clearing glfcdFonte, so the caller gets 0 back unless a node click sets a code.
    ''' </summary>
    Private Sub subCarregarDados()
        Dim parContainer As New SULibrary.clsContainer

        Call subCarregaContainerNiveis(parContainer)

        ' Fields are copied and old records deleted first, so loading does not stack new rows on
        ' earlier ones.
        locCarregaPrincipal.Registros.LoadFieldsFromContainer(parContainer)
        locCarregaPrincipal.Registros.DeleteAll()
        locCarregaPrincipal.Registros.LoadFromContainer(parContainer, "", False)

        locCarregaPrincipal.CarregaArvore()
        Dim cdFonte As Double = locCarregaPrincipal.Registros.FieldByName("cdFonte").AsCurrency
        Dim cdAnexo As Double = locCarregaPrincipal.Registros.FieldByName("cdAnexo").AsCurrency

        Dim locNivelFormatado As String = locCarregaPrincipal.Registros.FieldByName("NivelFormatado").AsString
        Dim VoltagemAtual As Boolean = (Mid(locNivelFormatado, 1, 1) = "1")
        Dim locGrupoDestino As Boolean = (Mid(locNivelFormatado, 1, 1) = "3")
        Dim locClassificacao As Boolean = (Mid(locNivelFormatado, 1, 1) = "2")

        locCarregaPrincipal.NEGRITO("1", True)
        locCarregaPrincipal.NEGRITO("1.01", True)
        locCarregaPrincipal.NEGRITO("1.02", True)
        locCarregaPrincipal.NEGRITO("1.03", True)
        locCarregaPrincipal.NEGRITO("1.04", True)
        locCarregaPrincipal.NEGRITO("9.00", True)
        locCarregaPrincipal.NEGRITO("2", True)
        locCarregaPrincipal.NEGRITO("2.01", True)
        locCarregaPrincipal.NEGRITO("2.02", True)
        locCarregaPrincipal.NEGRITO("2.03", True)
        locCarregaPrincipal.NEGRITO("3", True)

        Call locCarregaPrincipal.Registros.MoveFirst()

        Dim locNivelCarregado As String = ""
        Do While Not locCarregaPrincipal.Registros.EOF
            locNivelCarregado = locCarregaPrincipal.Registros.FieldByName("NivelFormatado").AsString
            ' Only group nodes have their children sorted; the fixed section headers are bolded
            ' above by their Nivel.
            If funEhGrupoOrigem(locNivelCarregado) Or funEhGrupoDestino(locNivelCarregado) Or funEhGrupoNivel(locNivelCarregado) Or funEhGrupoSistema(locNivelCarregado) Then
                locCarregaPrincipal.Sorted(locNivelCarregado, True)
                locCarregaPrincipal.NEGRITO(locNivelCarregado, True)
            End If
            locCarregaPrincipal.Registros.MoveNext()
        Loop

        Dim i As Short, X As Short
        Dim locEncontrado As Boolean

        ' Node indexes start at 1, following the VB6 TreeView collection.
        For i = 1 To locCarregaPrincipal.TreeView.Nodes.Count
            locCarregaPrincipal.TreeView.Nodes(i).Expanded = True
        Next

        Dim locItemSelecionadoOriginal As String
        locItemSelecionadoOriginal = ""

        If locParTipoBusca = 2 Then
            locItemSelecionadoOriginal = funRetornaDescricao(glfcdFonte)

            ' A zero code skips the search. A code with no non-excluded row gives an empty
            ' description, and the first node is selected instead.
            If Val(glfcdFonte) Then
                For i = 1 To locCarregaPrincipal.TreeView.Nodes.Count
                    ' Matching uses the exact node text, so when two nodes share a description the
                    ' first in tree order wins.
                    If locCarregaPrincipal.TreeView.Nodes(i).Text = locItemSelecionadoOriginal Then
                        X = i
                        locEncontrado = True
                        Exit For
                    End If
                Next i
                If locEncontrado Then
                    locCarregaPrincipal.TreeView.Nodes(X).Selected = True
                End If
            End If

            If locItemSelecionadoOriginal = "" Then
                locCarregaPrincipal.TreeView.Nodes(1).Selected = True
            End If
        End If

        If locParTipoBusca = 1 Then
            locItemSelecionadoOriginal = funRetornaDescricao(Val(glfcdFonte))

            If Val(glfcdFonte) Then
                For i = 1 To locCarregaPrincipal.TreeView.Nodes.Count
                    If locCarregaPrincipal.TreeView.Nodes(i).Text = locItemSelecionadoOriginal Then
                        X = i
                        locEncontrado = True
                        Exit For
                    End If
                Next i
                If locEncontrado Then
                    locCarregaPrincipal.TreeView.Nodes(X).Selected = True
                End If
            End If

            If locItemSelecionadoOriginal = "" Then
                locCarregaPrincipal.TreeView.Nodes(1).Selected = True
            End If
        End If

        ' Clears the incoming code once preselection is done, so only a later NodeClick sets the
        ' value returned to the caller.
        Call subInicializaCamposOrigem()

        If trvPrincipal.Nodes.Count > 0 Then
            trvPrincipal.Nodes(1).Expanded = True
        End If
    End Sub

    ''' <summary>
    ''' Returns dsFonte of the non-excluded AnexoFonte row with this cdFonte, or an empty string
    ''' when there is none.
    ''' </summary>
    Public Function funRetornaDescricao(ByVal parCdFonte As Double) As String
        Dim RSTFontes As New SULibrary.clsContainer

        Call modContainer.CarregaSQL_CP("SELECT dsFonte From AnexoFonte WHERE lgRegistroExcluido = 'N' AND cdFonte = " & parCdFonte, RSTFontes, False)

        If RSTFontes.EOF Then
            funRetornaDescricao = ""
        Else
            funRetornaDescricao = RSTFontes.FieldByName("dsFonte").AsString
        End If

        RSTFontes = Nothing
    End Function

    ''' <summary>
    ''' Resets the selection state: no code, no original code, and glfinNovoItem at -1.
    ''' </summary>
    Private Sub subInicializaCamposOrigem()
        Me.glfinNovoItem = -1
        Me.glfcdFonte = 0
        Me.glfcdFonteOriginal = 0
    End Sub

    ''' <summary>
    ''' Developers draw codes below 100000. Other users get a range built by string concatenation of
    ''' glfLIC with 100000 and 999999. For example, glfLIC 567890 gives "cdFonte BETWEEN
    ''' 567890100000 AND 567890999999". A result of 1 is replaced by the range's lower bound, here
    ''' 567890100000.
    ''' </summary>
    Private Function funNovoCodigoFonte() As Double
        If glbcdTipoUsuario = enuTipoUsuario.enuTipoUsuarioDESENVOLVEDOR Then
            funNovoCodigoFonte = fugProximoCodigo("PPAAnexoFonte", "cdFonte", "cdFonte<" & 100000)
        Else
            funNovoCodigoFonte = fugProximoCodigo("PPAAnexoFonte", "cdFonte", "cdFonte BETWEEN " & glfLIC & 100000 & " AND " & glfLIC & 999999)
            If funNovoCodigoFonte = 1 Then funNovoCodigoFonte = glfLIC & 100000
        End If

    End Function

    ''' <summary>
    ''' Same scheme as funNovoCodigoFonte, applied to idGrupo values.
    ''' </summary>
    Private Function funNovoCodigoGrupo() As Double
        If glbcdTipoUsuario = enuTipoUsuario.enuTipoUsuarioDESENVOLVEDOR Then
            funNovoCodigoGrupo = fugProximoCodigo("PPAAnexoFonte", "idGrupo", "idGrupo<" & 100000)
        Else
            funNovoCodigoGrupo = fugProximoCodigo("PPAAnexoFonte", "idGrupo", "idGrupo BETWEEN " & glfLIC & 100000 & " AND " & glfLIC & 999999)
            If funNovoCodigoGrupo = 1 Then funNovoCodigoGrupo = glfLIC & 100000
        End If

    End Function

    ''' <summary>
    ''' Moves every row of one classification into the given group. A failed update is not reported
    ''' to the caller.
    ''' </summary>
    Private Sub subAtualizaGrupo(ByVal paridGrupo As Double, ByVal paridClassificacao As Integer)
        If supCreateRecordset("Update AnexoFonte set idGrupo = " & paridGrupo & " where idClassificacao = " & paridClassificacao, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.supDynasetInconsistent, modSUSQL.glbPlataforma) = False Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Hands the search box to supVoltaCampo on the first paint; clearing glfPrimeiroAcesso keeps
    ''' later repaints from repeating it.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If glfPrimeiroAcesso Then
            glfPrimeiroAcesso = False
            Call supVoltaCampo(Me.mskProcura)
        End If
    End Sub

    ''' <summary>
    ''' Esc closes the form. Enter becomes TAB, so focus leaves the box and mskProcura_Leave runs
    ''' the search.
    ''' </summary>
    Private Sub mskProcura_KeyPress(ByRef KeyAscii As Short) Handles mskProcura.KeyPress
        If KeyAscii = Keys.Escape Then 'Esc
            Call supFechaForm()
        End If

        If KeyAscii = Keys.Return Then ' ENTER
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Finds the first, second, third and later nodes containing the typed text, selecting each and
    ''' asking whether to continue. The loop ends when the user answers No or no further match
    ''' exists, and the box is then cleared. uType 36 is Yes/No buttons (4) plus a question icon
    ''' (32).
    ''' </summary>
    Private Sub mskProcura_Leave() Handles mskProcura.Leave
        Dim locNode As VBLibrary.VB6Node
        Dim locTexto As String
        Dim locTitulo As String
        Dim i As Integer
        Dim locPosicaoNo As Integer
        If Me.mskProcura.Text <> "" Then
            Do
                locPosicaoNo = locPosicaoNo + 1
                ' locPosicaoNo grows on each pass, so each call returns the next match rather than
                ' the first again.
                locNode = funTreeViewFindNode(Me.trvPrincipal, mskProcura.Text, True, locPosicaoNo)
                If locNode Is Nothing Then
                    Exit Do
                End If
                locNode.EnsureVisible()
                locNode.Selected = True
                i = Me.hWnd
                locTexto = "Localizado " & locNode.Text & "." & vbCrLf & vbCrLf & "Deseja continuar pesquisando? "
                locTitulo = "Mensagem informativa"
            Loop While MessageBox(i, locTexto, locTitulo, 36) <> MsgBoxResult.No
            Me.mskProcura.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Returns the lItemIndex-th node whose text contains sFindItem, ignoring case, in collection
    ''' order. Returns Nothing when there are fewer matches. With bSearchAll False only root nodes
    ''' are counted. For nodes "Receitas", "Despesas" and "Receitas Correntes" and the text "rec",
    ''' index 1 gives "Receitas", 2 gives "Receitas Correntes" and 3 gives Nothing.
    ''' </summary>
    Public Function funTreeViewFindNode(ByVal tvFind As VBLibrary.VB6TreeView, ByVal sFindItem As String, Optional ByVal bSearchAll As Boolean = True, Optional ByVal lItemIndex As Integer = 1) As VBLibrary.VB6Node
        Dim locNode As VBLibrary.VB6Node
        Dim iTempCounter As Integer
        Dim bProcessNode As Boolean

        bProcessNode = True
        funTreeViewFindNode = Nothing

        sFindItem = UCase(sFindItem)
        For Each locNode In tvFind.Nodes
            If Not bSearchAll Then
                If locNode.Parent IsNot Nothing Then
                    bProcessNode = False
                Else
                    bProcessNode = True
                End If
            End If
            If bProcessNode Then
                If InStr(1, locNode.Text, sFindItem, CompareMethod.Text) Then
                    iTempCounter = iTempCounter + 1
                    If iTempCounter >= lItemIndex Then
                        Return locNode
                    End If
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Collapsing a node tagged FONTES clears the selected code.
    ''' </summary>
    Private Sub trvPrincipal_Collapse(ByVal Node As VBLibrary.VB6Node) Handles trvPrincipal.Collapse
        If (Node.Tag = FONTES) Then
            Call subInicializaCamposOrigem()
        ElseIf (Node.Tag = TABELAS) Then
        End If
    End Sub

    ''' <summary>
    ''' Entry point for callers. The second argument becomes the level and the third becomes the
    ''' search mode. The starting code and the vigência date are stored before Show because
    ''' Form_Load reads them. The form is shown modally, and glfcdFonte is returned after it closes;
    ''' it is 0 unless a node click set it.
    ''' </summary>
    Public Function funSelecionaAnexoOrigemInformacao(ByVal parCdFonte As Double, ByVal parTipoConsulta As Short, ByVal ParTipoConsultaGrupoChamado As Short, ByVal parDtVigencia As Date) As Double
        Call subSetParTipoNivel(parTipoConsulta)
        Call subSetParTipo(ParTipoConsultaGrupoChamado)
        Me.glfcdFonte = parCdFonte
        Me.glfDtVigencia = parDtVigencia
        Call Me.Show(1, Nothing)
        Return Me.glfcdFonte
    End Function

    ''' <summary>
    ''' Double-click closes the form only after a selectable node was clicked; clicks on headers
    ''' leave it open.
    ''' </summary>
    Private Sub trvPrincipal_DblClick() Handles trvPrincipal.DblClick
        If Me.locFoiClicadoCampo Then
            Call supFechaForm()
        End If
    End Sub

    Private Sub trvPrincipal_Expand(ByVal Node As VBLibrary.VB6Node) Handles trvPrincipal.Expand
        If (Node.Tag = FONTES) Then 'Fontes
            Call subInicializaCamposOrigem()
        ElseIf (Node.Tag = TABELAS) Then 'Tabelas
        End If
    End Sub

    Private Sub trvPrincipal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trvPrincipal.KeyDown
        If KeyCode = Keys.Escape Then
            Call supFechaForm()
        End If

        ' Enter closes the form only when the current node is selectable.
        If ((KeyCode = Keys.Return) AndAlso (Me.locFoiClicadoCampo)) Then ' SE ESTAVA SELECIONADO UM ITEM FOLHA
            Call supFechaForm()
        End If

    End Sub

    ''' <summary>
    ''' Maps the clicked node to its record by index and classifies it by its formatted level.
    ''' Section headers clear the code. Origin groups and fields set glfcdFonte, and fields also
    ''' mark the click as selectable. In search modes 1 and 2, system fields are resolved by
    ''' description through funRetornaCodigo. Other modes build a three-line text from grandparent,
    ''' parent and node, which requires the node to have two ancestors.
    ''' </summary>
    Private Sub trvPrincipal_NodeClick(ByVal Node As VBLibrary.VB6Node) Handles trvPrincipal.NodeClick
        Dim cdFonteSistema As String
        Dim cdFonte As Double
        Dim cdAnexo As Double
        Dim locNivelFormatado As String
        Dim VoltagemAtual As Boolean
        Dim locGrupoDestino As Boolean
        Dim locClassificacao As Boolean
        Dim locGrupoSistema As Boolean
        Dim locGrupoOrigem As Boolean
        Dim locCampoOrigem As Boolean
        Dim locCampoNivel As Boolean
        Dim locGrupoNivel As Boolean
        Dim locCampoSistema As Boolean
        Dim locGrupoSistemaTmp As Boolean

        cdFonteSistema = ""
        locFoiClicadoCampo = False

        ' Relies on record positions matching node indexes, so record i must describe tree node i.
        locCarregaPrincipal.Registros.Index = Node.Index

        cdFonte = locCarregaPrincipal.Registros.FieldByName("cdFonte").AsCurrency
        cdAnexo = locCarregaPrincipal.Registros.FieldByName("cdAnexo").AsCurrency

        locNivelFormatado = locCarregaPrincipal.Registros.FieldByName("NivelFormatado").AsString
        '1.XX.XXXXXXXXXXXXXXXX
        VoltagemAtual = (Mid(locNivelFormatado, 1, 1) = "1")
        locGrupoDestino = (Mid(locNivelFormatado, 1, 1) = "3")
        locClassificacao = (Mid(locNivelFormatado, 1, 1) = "2")
        locGrupoSistema = (Mid(locNivelFormatado, 1, 1) = "9.00")
        locGrupoOrigem = funEhGrupoOrigem(locNivelFormatado)
        locCampoOrigem = funEhCampoOrigem(locNivelFormatado)
        locCampoNivel = funEhCampoNivel(locNivelFormatado)
        locGrupoNivel = funEhGrupoNivel(locNivelFormatado)
        locCampoSistema = funEhCampoSistema(locNivelFormatado)
        locGrupoSistemaTmp = funEhGrupoSistema(locNivelFormatado)

        If locParTipoBusca = 1 Or locParTipoBusca = 2 Then
            If Not funEhSistema(locNivelFormatado) AndAlso (locCampoSistema Or locGrupoSistemaTmp) Then
                If locGrupoSistemaTmp Then
                    locFoiClicadoCampo = True
                End If

                If locCampoSistema Then
                    ' The code is looked up by node text, so each system field description must be
                    ' unique in AnexoFonte.
                    cdFonte = funRetornaCodigo(locCarregaPrincipal.TreeView.SelectedItem.Text)
                    glfcdFonte = cdFonte
                    locFoiClicadoCampo = True
                End If
                glfcdFonte = cdFonte
            End If
        Else
            cdFonteSistema = locCarregaPrincipal.TreeView.SelectedItem.Parent.Parent.Text & vbCrLf & Space(5) & locCarregaPrincipal.TreeView.SelectedItem.Parent.Text & vbCrLf & Space(10) & locCarregaPrincipal.TreeView.SelectedItem.Text
        End If

        '2 ou 1.01 ou 1.02 ou 1.03 ou 1.04 ou 1.04.01,  ,   1.04.01.02   ou   1.04.01.02.1

        If funEhOrigem(locNivelFormatado) Or funEhTipoOrigem(locNivelFormatado) Then
            ' Section headers such as "1" or "1.01" carry no code, so the selection is cleared and
            ' no code is kept.
            Call subInicializaCamposOrigem()
            Exit Sub
        End If

        If locCampoOrigem Or locGrupoOrigem Then
            ' The reset does not lose the code: cdFonte was read from the record earlier and is
            ' stored again below.
            Call subInicializaCamposOrigem()
            If funEhCampoOrigem(locNivelFormatado) Then
                locFoiClicadoCampo = True
            End If
            glfcdFonte = cdFonte
            Exit Sub
        End If

        ' Rows with prefix 3 only mark fields as selectable and leave glfcdFonte unchanged; all
        ' other rows store the record's code.
        If locGrupoDestino Then
            If funEhCampoDestino(locNivelFormatado) Then
                locFoiClicadoCampo = True
            End If
        Else
            glfcdFonte = cdFonte

            If funEhCampoNivel(locNivelFormatado) Then
                locFoiClicadoCampo = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns cdFonte of the non-excluded system field (classification 0, origin 1) whose
    ''' description equals parDescricao. Single quotes are doubled, so a description like D'Água
    ''' stays a single SQL string literal. The result is converted to Short.
    ''' </summary>
    Public Function funRetornaCodigo(ByVal parDescricao As String) As Short
        Dim parSistema As New SULibrary.clsContainer

        Call modContainer.CarregaSQL_CP("SELECT * From AnexoFonte WHERE idClassificacao=0 and idOrigem=1 and lgRegistroExcluido = 'N' AND dsFonte = '" & Replace(parDescricao, "'", "''") & "'", parSistema, False)

        funRetornaCodigo = parSistema.FieldByName("cdFonte").AsCurrency
        parSistema = Nothing
    End Function

    ''' <summary>
    ''' True only for a second-level origin header. "1.01" splits into "1" and "01" with upper bound
    ''' 1, giving True. "1.01.7" has upper bound 2 and "2.01" starts with 2, so both give False.
    ''' </summary>
    Private Function funEhTipoOrigem(ByVal parNivelFormatado As String) As Boolean
        Dim locVetor As Object

        locVetor = VBLibrary.VB6Methods.Split6(parNivelFormatado, ".", -1, CompareMethod.Binary)
        funEhTipoOrigem = ((locVetor(0) = "1") And (VBLibrary.VB6ArrayMethods.UBound6(locVetor, 1) = 1))
    End Function


End Class
