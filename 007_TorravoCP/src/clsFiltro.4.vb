' Prepares a filter object for the budget screens in two modes: sub_Inicializa_LDO builds its
' field list inline, while sub_Inicializa sets up the PPA mode through a fixed sequence of helper
' calls. Both first drop the views named by the stored suffix glfSufixoView and create new ones.
' They then fill glfCampos with clsFiltroCampo descriptors keyed by their description text, and
' bind those descriptions to the selection grid's popup list and, when one is given, to a grouping
' grid. The SubInserirFiltro overloads turn a field id or a CampoFiltroFactory service into such a
' descriptor. Bit masks of field ids decide which descriptors each grid offers.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports SUSQL = SULibrary.modSUSQL
Imports GARMETIX.Financeira
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio.Model
Imports GARMETIX.Financeira.Dominio.Interfaces
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports JALVIVIK.Xbrl.App
Imports JALVIVIK.Xbrl.Importador.XBRLExportador
Imports GARMETIX.Financeira.CP.Dominio.Model.ParametroLDO

Partial Public Class clsFiltro
    Implements IDisposable

    ''' <summary>
    ''' Builds the LDO field list inline and wires it into the grids. Both exclusion masks are ByRef
    ''' and get extra bits added here, so the caller sees the widened masks after the call. The
    ''' Unidade and Departamento masks and the Departamento labels come from ParametrosPPA, so a
    ''' missing or unreadable parameter row stops the whole setup with error 50901 before any grid
    ''' is touched.
    ''' </summary>
    Public Sub sub_Inicializa_LDO(parTrueGrid As SUControls.SUGrid, parLDO As Short, parnrVersao As Short, parInicioPPA As Short, Optional ByRef parExcluirCamposDoFiltro As enuCamposDoFiltro = enuCamposDoFiltro.sqlexcluiCampoTipoDetalhe, Optional parGridAgrupamento As SUControls.SUGrid = Nothing, Optional ByRef parExcluirCamposDoAgrupamento As enuCamposDoFiltro = enuCamposDoFiltro.sqlexcluiCampoTipoDetalhe, Optional parObjetoComAsConsultas As Object = Nothing, Optional parComeventos As Boolean = False, Optional ByVal parinPosicaoDados As enuPosicaoDados = enuPosicaoDados.enuPosicaoEspecifica, Optional ByVal parDtReferencia As Date = #12/30/1899#)
        ' The same flag is set to True by sub_Inicializa, so it records which of the two setups
        ' ran last.
        Me.glfPPA = False
        ' Views from an earlier initialisation are dropped before new ones are created, because
        ' glfSufixoView is overwritten on the next line and the old suffix would otherwise be
        ' lost.
        If Trim(Me.glfSufixoView) <> "" Then Call subExcluiViewsLDO(Me.glfSufixoView)
        Me.glfSufixoView = funCriaViewsLDO(parLDO, parnrVersao, parinPosicaoDados, parDtReferencia, CType(6, enuBancoFinanceira), False)
        ' When no external object is supplied, the lookup routines named in NmConsulta are looked
        ' up on this instance itself.
        If parObjetoComAsConsultas Is Nothing Then Me.glfObjetoConsulta = Me Else Me.glfObjetoConsulta = parObjetoComAsConsultas

        Dim locOrdem As Short
        Dim locrst As VBLibrary.DAORecordset
        Dim locSQL As String = ""

        Call subInicializaParametrosMovimento()

        glfdtAnoReferencia = parLDO
        Me.glfNrVersaoPPA = parnrVersao
        ' In this mode the start field receives the LDO year too; parInicioPPA is not read
        ' anywhere in this method.
        Me.glfdtInicioPPA = parLDO
        Me.glfComEventos = parComeventos

        ' All three collections are recreated, so calling this method again discards the fields
        ' and filter rows of a previous run.
        Me.glfCampos = New Collection
        Me.glfCamposAgrupamento = New Collection
        Me.glfRegistrosFiltro = New Collection
        Me.UnidadeGestora = glbCdUgCriacao


        Dim locCampoFiltro As clsFiltroCampo

        ' A placeholder entry with a blank description; its lookup name points to
        ' funNaoImplementada.
        locCampoFiltro = New clsFiltroCampo
        With locCampoFiltro
            .idCampo = 1
            .nmCampo = "emBranco"
            .dsCampo = "  "
            .SgCampo = "Branco"
            .NmConsulta = "funNaoImplementada"
            .IdArgumento = " = '"
            .IdFimArgumento = "'"
            .DsFormato = "#"
            .FormataComZerosDireita = False
        End With
        ' Collection keys are the description text, so two fields with the same dsCampo make Add
        ' raise an error and abort the setup.
        Me.glfCampos.Add(locCampoFiltro, locCampoFiltro.dsCampo)

        ' 
        'Tabela
        '
        locCampoFiltro = New clsFiltroCampo
        With locCampoFiltro
            .idCampo = 2
            .nmCampo = "cdUnidadeGestora"
            .NmCampoFormatado = "cdUnidadeGestora"
            .dsCampo = "Unidade Gestora"
            .SgCampo = "UG"
            .NmConsulta = "funConsultaUnidadeGestora"
            .IdArgumento = " = '"
            .IdFimArgumento = "'"
            .DsFormato = "0000"
            .FormataComZerosDireita = False
        End With
        Me.glfCampos.Add(locCampoFiltro, locCampoFiltro.dsCampo)

        '
        'Orgao
        '
        locCampoFiltro = New clsFiltroCampo
        With locCampoFiltro
            ' Field ids are distinct bit values (2, 8, 16, 32, 64, 128, 512, 1024, 2048), which
            ' lets the exclusion masks further down switch single fields on and off with And.
            .idCampo = 512
            .nmCampo = "cdOrgao"
            .NmCampoFormatado = "cdOrgao"
            .dsCampo = "Orgao"
            .SgCampo = "Orgao"
            .NmConsulta = "funConsultaClassInst"
            ' With " like '" and "%'" a typed code such as 02 becomes a prefix match, like '02%',
            ' so every code that starts with it is selected.
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = "00"
            .FormataComZerosDireita = False
        End With
        Me.glfCampos.Add(locCampoFiltro, locCampoFiltro.dsCampo)

        '
        'Unidade
        '
        If glbModuloLDO Then
            ' In the LDO module this takes every parameter row whose dtVigencia equals the latest
            ' one falling in or before the LDO year; for an LDO of 2024 a row dated in 2023
            ' qualifies but one dated in 2025 does not.
            locSQL = "SELECT * FROM ParametrosPPA "
            locSQL = locSQL & "WHERE dtVigencia = "
            locSQL = locSQL & " (SELECT MAX(dtVigencia) FROM ParametrosPPA PPPA "
            locSQL = locSQL & " WHERE YEAR(PPPA.dtVigencia) <= " & parLDO
            locSQL = locSQL & " ) "
        Else
            ' Outside the LDO module the year limit comes from the global movement date, and TOP 1
            ' with the descending order keeps only the newest qualifying row.
            locSQL = " SELECT TOP 1 * FROM ParametrosPPA "
            locSQL = locSQL & " WHERE Year ( ParametrosPPA.dtVigencia ) <= " & Year(Dominio.VariaveisGlobais.glbDtMovimento) & " ORDER BY ParametrosPPA.dtVigencia DESC"
        End If

        ' The recordset is read forward only, and only its first row is used below.
        If Not supCreateRecordset(locSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.optForward, SULibrary.modSUSQL.glbPlataforma, locrst) Then
            Err.Raise(50901, "filtroGlobal", "Falha ao tentar carregar os parametros do orcamento")
        End If
        ' The recordset is closed before raising so the empty-result path does not leave it open.
        If locrst.EOF Then
            locrst.Close()
            Err.Raise(50901, "filtroGlobal", "Parametros do orcamento ausentes")
        End If

        locCampoFiltro = New clsFiltroCampo
        With locCampoFiltro
            .idCampo = 1024
            .nmCampo = "cdUnidade"
            .NmCampoFormatado = "cdUnidade"
            .dsCampo = "Unidade "
            .SgCampo = "Unidade"
            .NmConsulta = "funConsultaClassInst"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            ' The mask is built by String6 from the configured digit count nrMascaraUnidade and
            ' the character "0", so the display format follows the parameter table rather than a
            ' fixed width.
            .DsFormato = String6(CInt(locrst("nrMascaraUnidade").Value), "0")
            .FormataComZerosDireita = True
        End With
        Me.glfCampos.Add(locCampoFiltro, locCampoFiltro.dsCampo)

        '
        'Departamento
        '
        locCampoFiltro = New clsFiltroCampo

        With locCampoFiltro
            .idCampo = 2048
            .nmCampo = "cdDepartamento"
            .NmCampoFormatado = "Departamento"
            ' Description and short name of this level are taken from the parameters, so both the
            ' grid label and the collection key for this field vary by installation.
            .dsCampo = Trim(locrst("dsDepartamento").Value)
            .SgCampo = Trim(locrst("dsDeptoReduzido").Value)
            .NmConsulta = "funConsultaClassInst"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = String6(CInt(locrst("nrMascaraDepartamento").Value), "0")
            .FormataComZerosDireita = True
        End With
        Me.glfCampos.Add(locCampoFiltro, locCampoFiltro.dsCampo)

        ' Closed only after the last field that reads from it; the Departamento block above still
        ' needs the row.
        locrst.Close()

        ' The factory call picks the ICampoFiltroServico overload of SubInserirFiltro, which
        ' copies the service's settings into a new descriptor.
        Me.SubInserirFiltro(CampoFiltroFactory.Obter(enuCamposDoFiltro.ClassificadorInstitucional, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), Me.glfCampos)

        '
        'Funcao
        '
        locCampoFiltro = New clsFiltroCampo
        With locCampoFiltro
            .idCampo = 8
            .nmCampo = "cdFuncao"
            .NmCampoFormatado = "cdFuncao"
            .dsCampo = "Função"
            .SgCampo = "Função"
            .NmConsulta = "funConsultaFuncao"
            .IdArgumento = " = '"
            .IdFimArgumento = "'"
            .DsFormato = "#0"
            .FormataComZerosDireita = False
        End With
        Me.glfCampos.Add(locCampoFiltro, locCampoFiltro.dsCampo)

        '
        'Subfuncao
        '
        locCampoFiltro = New clsFiltroCampo
        With locCampoFiltro
            .idCampo = 16
            .nmCampo = "cdSubFuncao"
            .NmCampoFormatado = "cdSubFuncao"
            .dsCampo = "Subfunção"
            .SgCampo = "Subfunção"
            .NmConsulta = "funConsultaSubFuncao"
            .IdArgumento = " = '"
            .IdFimArgumento = "'"
            .DsFormato = "##0"
            .FormataComZerosDireita = False
        End With
        Me.glfCampos.Add(locCampoFiltro, locCampoFiltro.dsCampo)

        '
        'Programa
        '
        locCampoFiltro = New clsFiltroCampo
        With locCampoFiltro
            .idCampo = 32
            .nmCampo = "cdPrograma"
            .NmCampoFormatado = "cdPrograma"
            .dsCampo = "Programa"
            .SgCampo = "Programa"
            .NmConsulta = "funConsultaPrograma"
            .IdArgumento = " = '"
            .IdFimArgumento = "'"
            .DsFormato = "###0"
            .FormataComZerosDireita = False
        End With
        Me.glfCampos.Add(locCampoFiltro, locCampoFiltro.dsCampo)

        '
        'Ação
        '
        locCampoFiltro = New clsFiltroCampo
        With locCampoFiltro
            .idCampo = 64
            .nmCampo = "nrAcao"
            .NmCampoFormatado = "Acao"
            .dsCampo = "Ação"
            .SgCampo = "Ação"
            .NmConsulta = "funConsultaProjetoAtividade"
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            .DsFormato = "0.000.000"
            .FormataComZerosDireita = True
        End With
        Me.glfCampos.Add(locCampoFiltro, locCampoFiltro.dsCampo)

        '
        'Natureza
        '

        locCampoFiltro = New clsFiltroCampo
        With locCampoFiltro
            .idCampo = 128
            .nmCampo = "nrCategoria"
            .NmCampoFormatado = "Natureza"
            ' The label uses the locTipoCategoriaLOA field, which this method never assigns, so it
            ' keeps the value set by the last sub_Inicializa call or the field's initial value.
            .dsCampo = If(locTipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa, "Natureza da Despesa", "Natureza da Receita")
            .NmConsulta = "funConsultaCategoria"
            .SgCampo = If(locTipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa, "Nat.Despesa", "Nat.Receita")
            .IdArgumento = " like '"
            .IdFimArgumento = "%'"
            ' The mask is chosen from TipoCategoriaLOA, a different member from the one used for
            ' the label and short name above.
            If TipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa Then
                .DsFormato = glfMascaraDespesa
            Else
                .DsFormato = glfMascaraReceita
            End If
            .FormataComZerosDireita = True
        End With
        Me.glfCampos.Add(locCampoFiltro, locCampoFiltro.dsCampo)
        Me.SubInserirFiltro(CampoFiltroFactory.Obter(enuCamposDoFiltro.NaturezaDespesaLOA, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), Me.glfCampos)

        '
        'Fonte
        '
        If glbidUtilizaAplicacao <> 0 Then
            ' The fonte de recursos field is added only when glbidUtilizaAplicacao is non-zero;
            ' otherwise it is absent from both grids.
            Me.SubInserirFiltro(CampoFiltroFactory.Obter(enuCamposDoFiltro.fonteRecursos, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), Me.glfCampos)
        End If


        ' Column 1 holds the field chosen from the popup list, column 2 the value typed for it,
        ' and column 3 is read-only and shows its text as a tooltip.
        Me.glfGridSelecao = parTrueGrid
        ' Leaving column 2 unformatted keeps the typed code exactly as entered.
        Me.glfGridSelecao.ColumnDoNotFormat(2) = True
        Me.glfGridSelecao.VListColumn = 1
        Me.glfGridSelecao.VListStyle = SUControls.SUGridVListStyle.VListStylePopup
        Me.glfGridSelecao.VListCount = 0
        Me.glfGridSelecao.LineInsertType = SUControls.SUGridLineInsertType.CurrentLine
        Me.glfGridSelecao.ColumnEditable(1) = True
        Me.glfGridSelecao.ColumnEditable(2) = True
        Me.glfGridSelecao.ColumnEditable(3) = False
        Me.glfGridSelecao.ColumnRequired(1) = True
        Me.glfGridSelecao.ColumnRequired(2) = True
        Me.glfGridSelecao.ColumnRequired(3) = False
        Me.glfGridSelecao.ColumnLeaveIfEmpty(1) = True
        Me.glfGridSelecao.ColumnLeaveIfEmpty(2) = True
        Me.glfGridSelecao.ColumnLeaveIfEmpty(3) = True
        Me.glfGridSelecao.ColumnLeaveIfZero(1) = True
        Me.glfGridSelecao.ColumnLeaveIfZero(2) = True
        Me.glfGridSelecao.ColumnLeaveIfZero(3) = True

        Me.glfGridSelecao.ColumnToolTipType(3) = SUControls.SUGridToolTipType.ToolTipTypeField
        Me.glfGridSelecao.ColumnAlign(2) = SUControls.SUGridAlignment.GridAlignLeft

        locOrdem = 1

        ' 7680 is 512 + 1024 + 2048 + 4096, so Orgao, Unidade, Departamento and the field with id
        ' 4096 are always kept out of the selection list in this mode.
        Dim locExcluirCampoGrid As enuCamposDoFiltro = 7680
        ' The bits are combined with plain addition, and because the parameter is ByRef the
        ' caller's variable is changed too.
        parExcluirCamposDoFiltro = parExcluirCamposDoFiltro + locExcluirCampoGrid


        For Each locCampoFiltro In Me.glfCampos

            ' A field is listed unless every one of its id bits is in the mask; for example 7680
            ' And 1024 gives 1024, so Unidade is skipped, while 7680 And 8 gives 0, so Função is
            ' listed unless the caller's own mask has bit 8.
            If (parExcluirCamposDoFiltro And locCampoFiltro.idCampo) <> locCampoFiltro.idCampo Then
                ' locOrdem rises only for listed fields, so the popup entries stay consecutive
                ' from position 1 without gaps for skipped fields.
                Me.glfGridSelecao.VListData(locOrdem) = locCampoFiltro.dsCampo
                locOrdem += 1
            End If

        Next

        ' 
        'Popula a Grid de Agrupamento
        ' 
        If Not parGridAgrupamento Is Nothing Then
            Me.glfGridAgrupamento = parGridAgrupamento

            Me.glfRegistrosAgrupamento = New Collection
            Me.glfGridAgrupamento.VListColumn = 1
            Me.glfGridAgrupamento.VListStyle = SUControls.SUGridVListStyle.VListStylePopup
            Me.glfGridAgrupamento.VListCount = 0
            Me.glfGridAgrupamento.LineInsertType = SUControls.SUGridLineInsertType.CurrentLine

            ' The ClassificadorInstitucional field is always kept out of the grouping list, on top
            ' of whatever the caller excludes.
            Dim locExcluirFiltroAgrupamento As enuCamposDoFiltro = enuCamposDoFiltro.ClassificadorInstitucional
            parExcluirCamposDoAgrupamento = parExcluirCamposDoAgrupamento + locExcluirFiltroAgrupamento


            Me.glfGridAgrupamento = parGridAgrupamento
            ' 
            'Popula a Colecao de campos de Agrupamento
            ' 
            locOrdem = 1
            For Each locCampoFiltro In Me.glfCampos

                ' Same bit test as the selection list, but matching fields are also added to
                ' glfCamposAgrupamento under their description, so a duplicate description raises
                ' here as well.
                If (parExcluirCamposDoAgrupamento And locCampoFiltro.idCampo) <> locCampoFiltro.idCampo Then

                    Me.glfCamposAgrupamento.Add(locCampoFiltro, locCampoFiltro.dsCampo)
                    Me.glfGridAgrupamento.VListData(locOrdem) = locCampoFiltro.dsCampo
                    locOrdem += 1

                End If

            Next

            ' locOrdem ends one past the last entry, so with five grouping fields this stores 6.
            Me.glfQtdeMaxCamposAgrupamento = locOrdem

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grouping grid from glfCamposDisponiveis instead of glfCampos.
    ''' glfCamposAgrupamento is not created here, so it must already exist and must not yet hold any
    ''' of the same descriptions. The popup lists the descriptions in alphabetical order.
    ''' </summary>
    Public Sub InicializarGridAgrupamento(parGridAgrupamento As SUControls.SUGrid)
        Dim locOrdem As Integer
        Dim locCampoContainer As SULibrary.clsContainer

        locCampoContainer = New SULibrary.clsContainer
        locCampoContainer.AddField("dsCampo", SULibrary.enuContainerDataType.ContainerString)

        Me.glfGridAgrupamento = parGridAgrupamento

        Me.glfRegistrosAgrupamento = New Collection
        Me.glfGridAgrupamento.VListColumn = 1
        Me.glfGridAgrupamento.VListStyle = SUControls.SUGridVListStyle.VListStylePopup
        Me.glfGridAgrupamento.VListCount = 0
        Me.glfGridAgrupamento.LineInsertType = SUControls.SUGridLineInsertType.CurrentLine

        Me.glfGridAgrupamento = parGridAgrupamento
        ' 
        'Popula a Colecao de campos de Agrupamento
        ' 
        locOrdem = 1


        ' Each available field is added to the grouping collection and its description copied into
        ' the container, which is later sorted.
        For Each CelulaCampo In Me.glfCamposDisponiveis
            Me.glfCamposAgrupamento.Add(CelulaCampo, CelulaCampo.dsCampo)

            locCampoContainer.Insert()
            locCampoContainer.FieldByName("dsCampo").AsString = CelulaCampo.dsCampo

            locOrdem += 1
        Next


        ' The container already holds copies of the descriptions taken in the loop above, so the
        ' popup shows the text as it was before this adjustment.
        Call SubAjustarNomeDosCamposAgrupamento()

        ' Sorting by dsCampo puts the popup entries in alphabetical order rather than in the order
        ' of glfCamposDisponiveis.
        locCampoContainer.OrderBy("dsCampo")

        Dim locPosicao As Integer = 1
        While Not locCampoContainer.EOF
            Me.glfGridAgrupamento.VListData(locPosicao) = locCampoContainer.FieldByName("dsCampo").AsString
            locPosicao += 1

            locCampoContainer.MoveNext()
        End While


        ' As in the LDO setup, this stores the field count plus one because locOrdem starts at 1.
        Me.glfQtdeMaxCamposAgrupamento = locOrdem
    End Sub

    ''' <summary>
    ''' Maps a factory field id to the name of its lookup routine; any id other than 9081, 9151 and
    ''' 9152 gets an empty name.
    ''' </summary>
    Private Function FunRetornaNomeDaConsulta(parIdCampoFiltroServico As Integer) As String
        Select Case parIdCampoFiltroServico
            Case 9081
                Return "funConsultaNaturezaDespesa"
            Case 9151, 9152
                Return "funConsultaNaturezaDespesaTodaSituacao"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Shortcut for callers holding only an enum value: the factory is asked for the matching
    ''' service with the three global ODBC connections and False, then the service overload does the
    ''' rest.
    ''' </summary>
    Private Sub SubInserirFiltro(parFiltro As enuCamposDoFiltro, parListaCampos As Collection)
        SubInserirFiltro(CampoFiltroFactory.Obter(parFiltro, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False), parListaCampos)
    End Sub

    ''' <summary>
    ''' Unpacks every property of the service's Campo into the full overload; only the lookup name
    ''' comes from FunRetornaNomeDaConsulta instead of the service.
    ''' </summary>
    Private Sub SubInserirFiltro(ByVal parCampoFiltroServico As ICampoFiltroServico, ByVal parListaCampos As Collection)
        SubInserirFiltro(parCampoFiltroServico.Campo.Id, parCampoFiltroServico.Campo.Nome, parCampoFiltroServico.Campo.NomeFormatado, parCampoFiltroServico.Campo.Descricao, parCampoFiltroServico.Campo.Sigla, Me.FunRetornaNomeDaConsulta(parCampoFiltroServico.Campo.Id), parCampoFiltroServico.Campo.IdentificadorArgumento, parCampoFiltroServico.Campo.IdentificadorInicioArgumento, parCampoFiltroServico.Campo.IdentificadorFimArgumento, parCampoFiltroServico.Campo.Mascara, parCampoFiltroServico.Campo.FormataComZerosDireita, parCampoFiltroServico.Campo.Tamanho, parCampoFiltroServico, parListaCampos)
    End Sub

    ''' <summary>
    ''' Creates one descriptor and appends it to the given collection, keyed by its description.
    ''' Beyond the fields set inline it records the start delimiter, the size and the service
    ''' itself, so later code can reach the service through campoFiltroServico.
    ''' </summary>
    Private Sub SubInserirFiltro(ByVal paridCampo As enuCamposDoFiltro,
                               ByVal parnmCampo As String,
                               ByVal parnmCampoFormatado As String,
                               ByVal pardsCampo As String,
                               ByVal parSgCampo As String,
                               ByVal parnmConsulta As String,
                               ByVal parIDArgumento As String,
                               ByVal parIdInicioArgumento As String,
                               ByVal paridFimArgumento As String,
                               ByVal pardsFormato As String,
                               ByVal parFormataComZerosDireita As Boolean, parTamanho As Short, parCampoFiltroServico As ICampoFiltroServico, parListaCampos As Collection)

        Dim locCampoFiltro As clsFiltroCampo

        locCampoFiltro = New clsFiltroCampo
        With locCampoFiltro
            .idCampo = paridCampo
            .nmCampo = parnmCampo
            .NmCampoFormatado = parnmCampoFormatado
            .dsCampo = pardsCampo
            .SgCampo = parSgCampo
            .NmConsulta = parnmConsulta
            .IdArgumento = parIDArgumento
            .IdInicioArgumento = parIdInicioArgumento
            .IdFimArgumento = paridFimArgumento
            .DsFormato = pardsFormato
            .FormataComZerosDireita = parFormataComZerosDireita
            .Tamanho = parTamanho
            .campoFiltroServico = parCampoFiltroServico
        End With
        ' Adding under an existing description raises an error, so each description may appear
        ' only once per list.
        parListaCampos.Add(locCampoFiltro, locCampoFiltro.dsCampo)
    End Sub


    ''' <summary>
    ''' Sets up the PPA mode. Unlike the LDO setup, the field list here comes from helper calls, and
    ''' parCamposPesquisa supplies fields for the search grid. The nature type given here also sets
    ''' locTipoCategoriaLOA, which the LDO setup reads later.
    ''' </summary>
    Public Sub sub_Inicializa(parTrueGrid As SUControls.SUGrid, parPPA As Short, parnrVersao As Short, parInicioPPA As Short, Optional ByRef parExcluirCamposDoFiltro As enuCamposDoFiltro = enuCamposDoFiltro.sqlexcluiCampoTipoDetalhe, Optional parGridAgrupamento As SUControls.SUGrid = Nothing, Optional ByRef parExcluirCamposDoAgrupamento As enuCamposDoFiltro = enuCamposDoFiltro.sqlexcluiCampoTipoDetalhe, Optional parObjetoComAsConsultas As Object = Nothing, Optional parComeventos As Boolean = False, Optional ByVal parinPosicaoDados As enuPosicaoDados = enuPosicaoDados.enuPosicaoEspecifica, Optional ByVal parDtReferencia As Date = #12/30/1899#, Optional parTipoNatureza As enumTipoCategoriaEconomica = enumTipoCategoriaEconomica.catdespesa, Optional parCamposPesquisa As SULibrary.clsContainer = Nothing)

        ' Set before anything else so the helpers called below run with the PPA flag already in
        ' place.
        Me.glfPPA = True

        If Trim(Me.glfSufixoView) <> "" Then Call subExcluiViewsPPA(Me.glfSufixoView)
        ' The PPA views replace the previous ones, and the new suffix is kept so that the next
        ' initialisation can drop them.
        Me.glfSufixoView = funCriaViewsPPA(parPPA, parnrVersao, parinPosicaoDados, parDtReferencia, CType(6, enuBancoFinanceira), False)
        Me.locTipoCategoriaLOA = parTipoNatureza

        If parObjetoComAsConsultas Is Nothing Then
            Me.glfObjetoConsulta = Me
        Else
            Me.glfObjetoConsulta = parObjetoComAsConsultas
        End If

        Call subInicializaParametrosMovimento()

        Me.glfChavePrimariaPPA = parPPA
        Me.glfNrVersaoPPA = parnrVersao
        Me.glfdtInicioPPA = parInicioPPA
        Me.glfComEventos = parComeventos

        Me.UnidadeGestora = glbCdUgCriacao

        ' The order matters: the collections are created first, filled from the old PPA filters
        ' and the available fields, and only then bound to the selection and grouping grids; the
        ' names are adjusted last.
        Call Me.SubInicializarColecoes()
        Call SubIncluiFiltrosAntigosPPA(Me.glfCampos, parPPA)
        Call subIncluiFiltrosDisponiveisContainer(Me.glfCampos, parCamposPesquisa)
        Call Me.SubMontarGridSelecao(parTrueGrid)
        ' The caller's exclusion mask is passed on ByRef, so changes made by the helper reach the
        ' caller.
        Call Me.SubIncluirFiltrosGrid(parCamposPesquisa, False, parExcluirCamposDoFiltro)
        Call Me.SubIncluirFiltrosGridAgrupamento(parGridAgrupamento, parExcluirCamposDoAgrupamento)
        Call SubAjustarNomeDosCampos(parCamposPesquisa)
    End Sub

    ''' <summary>
    ''' Only when search fields were supplied, the ClassificadorInstitucional field gets
    ''' "ClassificacaoInstitucional" as its new name; otherwise the names stay as loaded.
    ''' </summary>
    Private Sub SubAjustarNomeDosCampos(parCamposPesquisa As SULibrary.clsContainer)
        If Not parCamposPesquisa Is Nothing Then
            subAlteraNomeDosCampos(enuCamposDoFiltro.ClassificadorInstitucional, "ClassificacaoInstitucional")
        End If
    End Sub

    ''' <summary>
    ''' Returns True when at least one ProjetoAtividade row has cdSubProjetoSubAtividade greater
    ''' than zero. If the recordset cannot be created, the result stays at its default False.
    ''' </summary>
    Private Function funUtilizaSubProjetoSubAtividade() As Boolean
        glbSQL = " SELECT cdSubProjetoSubAtividade FROM ProjetoAtividade where cdSubProjetoSubATividade  > 0 "
        ' The branch runs when Not of the result equals 0, which is the case for a True or -1
        ' result; the rows are then read through the shared glbSnapShot recordset and closed.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.optForward, SULibrary.modSUSQL.glbPlataforma)) = 0 Then
            funUtilizaSubProjetoSubAtividade = Not SUSQL.glbSnapShot.EOF
            SUSQL.glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns the unit code or codes as text for use in SQL.
    ''' </summary>
    Private Function funRetornaGrupoUnidadeGestora() As String
        ' InStr gives the position of a comma, and any non-zero position counts as True; a list
        ' such as 1,3 is returned as (1,3) without a query.
        If InStr(Me.UnidadeGestora, ",") Then
            funRetornaGrupoUnidadeGestora = "(" & Me.UnidadeGestora & ")"
        Else
            ' A single code is looked up as a group number in GRUPOUNIDADEGESTORA, with " (0) "
            ' passed as the default argument of supValorSQL.
            funRetornaGrupoUnidadeGestora = supValorSQL(" SELECT inGrupoUnidadeGestora  FROM GRUPOUNIDADEGESTORA where cdGrupoUnidadegestora =  " & Me.UnidadeGestora, 512,
             glbDatabaseMvtoODBC, "inGrupoUnidadeGestora", " (0) ")
        End If
    End Function

End Class
