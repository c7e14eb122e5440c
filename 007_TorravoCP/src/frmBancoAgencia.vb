' Looks up a bank by its code, shows its details and lists its branches and service posts in a
' read-only grid, filtered by status, type, municipality and neighbourhood, or by a single branch
' code. Leaving the bank code field loads the bank into glfBancoViewModel, and every later query
' and save depends on it. SubAtualizarRelacaoAgencias clears the grid, fills glfAgenciasBanco
' through three filters in order and copies it into the grid. Toolbar buttons, enabled per
' selected row in trgBancoAgencia_RowChange, open dialogs to include, edit, convert or remove
' entries; each write runs inside a transaction with a log entry and then reloads the list.
' Deleting the bank first deletes every agency in glfAgenciasBanco and then the bank itself.
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modImpressoesComuns
Imports GARMETIX.Financeira
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils

Partial Public Class frmBancoAgencia
    Inherits SUControls.SUForm

    ''' <summary>
    ''' These values index the optFiltroAgencias option array built in InitializeComponents (0 all,
    ''' 1 active, 2 inactive). The filter code reads optFiltroAgencias_000/_001/_002 directly, so
    ''' the array order must stay in step with these values.
    ''' </summary>
    Private Enum enuFiltroAgencia
        TODAS = 0
        ATIVAS = 1
        INATIVAS = 2
    End Enum

    ''' <summary>
    ''' Declared WithEvents so that glfGridAgencias_FetchToolTip can handle its tooltip event.
    ''' MontaGrid replaces it with the object returned by fugLiberaCriaGridData.
    ''' </summary>
    Private WithEvents glfGridAgencias As SULibrary.clsGridData

#Region "Variables"
    Private glfBarraProgresso As New SULibrary.clsProgresso
    ''' <summary>
    ''' Holds the bank loaded from the code field. It is Nothing until mskcdBanco_Leave finds a
    ''' registered bank, and limpa_form resets it. The filters, the insert model and the Consulta
    ''' button read its Id, CodigoBacen or Importado, so they need it loaded first.
    ''' </summary>
    Private glfBancoViewModel As Aplicacao.BancoViewModel
    ''' <summary>
    ''' Holds the result of the last filtered load. The grid is filled from it, the print button
    ''' depends on its count, and deleting the bank removes exactly these agencies.
    ''' </summary>
    Private glfAgenciasBanco As List(Of Aplicacao.AgenciaViewModel)
    ''' <summary>
    ''' The three services are created once in Form_Load and shared by every handler. A few handlers
    ''' still create their own BairroServico or AgenciaServico instance locally.
    ''' </summary>
    Private glfBancoServico As Aplicacao.IBancoServico
    Private glfAgenciaServico As Aplicacao.IAgenciaServico
    Private glfMunicipioServico As Aplicacao.IMunicipioServico
#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' InitializeComponents, overridden below, builds the optFiltroAgencias and optFiltroTipo
        ' option arrays from the designer controls. limpa_form and the print routine use those
        ' arrays.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        optFiltroAgencias = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optFiltroAgencias_000, optFiltroAgencias_001, optFiltroAgencias_002})
        optFiltroTipo = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optFiltroTipo_000, optFiltroTipo_001, optFiltroTipo_002})
        Me.ObjectIsInitializing = False
    End Sub

#Region "Básicas do Form"

    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)

        glfBancoServico = New Aplicacao.BancoServico(False)

        glfAgenciaServico = New Aplicacao.AgenciaServico(False)

        glfMunicipioServico = New Aplicacao.MunicipioServico(False)

        ' The grid columns are defined here, before any data load, because subCarregaGridAgencias
        ' and the row handlers address fields by column name.
        MontaGrid()

        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)

        ' The "#LIMPAR#" marker defers supLimpaForm to the first Paint, so the form is cleared
        ' once it is on screen instead of during Load.
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        ' Paint fires many times. Clearing the Tag first makes the clearing and the KeyPreview
        ' setup run only on the first paint.
        If Me.Tag = "#LIMPAR#" Then

            Me.Tag = ""

            supLimpaForm(Me)

            Me.KeyPreview = True

        End If

    End Sub

    ''' <summary>
    ''' Resets the inputs to their defaults: active status, the first type option, and empty
    ''' municipality, neighbourhood and agency. It also drops the loaded bank and list so that stale
    ''' data cannot feed a later action. It re-enables the bank code field, which mskcdBanco_Leave
    ''' locks after a successful load.
    ''' </summary>
    Private Sub limpa_form()

        mskCdBanco.Text = String.Empty

        mskCdBanco.Description = String.Empty

        txtNomeCompleto.Text = String.Empty

        chkAtivo.Checked = False

        lblRegistros.Caption = String.Empty

        ' By default the list shows only active agencies.
        optFiltroAgencias(enuFiltroAgencia.ATIVAS).Value = True

        optFiltroTipo_000.Value = True

        mskCodigoMunicipio.Text = ""
        mskCdBairro.Clear()
        mskCdAgencia.Clear()

        glfAgenciasBanco = Nothing

        glfBancoViewModel = Nothing

        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Imprime") = False

        mskCdBanco.Enabled = True

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        tabFiltros.Tab = 0

    End Sub

    ''' <summary>
    ''' Opens the bank search and, when a bank is picked, writes its Bacen code into the field. The
    ''' full record is then looked up by that code in mskcdBanco_Leave.
    ''' </summary>
    Private Sub mskcdBanco_ButtonClick() Handles mskCdBanco.ButtonClick

        glfBancoViewModel = glfBancoServico.Consultar(False, glbDataBasePAODBC)

        If glfBancoViewModel IsNot Nothing Then

            mskCdBanco.Text = glfBancoViewModel.CodigoBacen

            supProximoCampo(Me)

        End If

    End Sub

    ''' <summary>
    ''' Acts only when the field validates and has content. The grid is cleared first so that rows
    ''' from a previously loaded bank do not remain. The text is converted to Short, so the code
    ''' must fit that range.
    ''' </summary>
    Private Sub mskcdBanco_Leave() Handles mskCdBanco.Leave

        If (supValidaCampo(mskCdBanco) AndAlso supCampoPreenchido(mskCdBanco)) Then

            subLimpaGrid()

            glfBancoViewModel = funConsultaDadosBanco(CType(mskCdBanco.Text, Short))

            ' For an unknown code this warns, clears the description and puts focus back in the
            ' field. It exits with glfBancoViewModel left as Nothing, so subBindFromModel is never
            ' reached with a null model.
            If glfBancoViewModel Is Nothing Then

                supSMsgBox("Banco não cadastrado.", MsgBoxStyle.Exclamation)

                lblRegistros.Caption = String.Empty

                mskCdBanco.Description = String.Empty

                supVoltaCampo(mskCdBanco)

                Exit Sub

            Else

                ' Locks the code once a bank is loaded. Choosing another bank goes through Limpa,
                ' whose limpa_form re-enables the field.
                mskCdBanco.Enabled = False

            End If

            subBindFromModel()

        End If

    End Sub

    ''' <summary>
    ''' Looks up the bank by Bacen code. Callers treat a Nothing result as "not registered" or
    ''' "deleted by someone else".
    ''' </summary>
    Public Function funConsultaDadosBanco(parCodigoBacen As Short) As Aplicacao.BancoViewModel

        Return glfBancoServico.ObterPorCodigo(parCodigoBacen, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' Copies the loaded bank's full name, short name and active flag into the screen. This needs
    ''' glfBancoViewModel to be non-null, which mskcdBanco_Leave checks before the call.
    ''' </summary>
    Public Sub subBindFromModel()

        txtNomeCompleto.Text = glfBancoViewModel.NomeCompleto

        mskCdBanco.Description = glfBancoViewModel.NomeReduzido

        chkAtivo.Checked = glfBancoViewModel.Ativo

    End Sub

#End Region

#Region "Funções de Pesquisa"

    ''' <summary>
    ''' Filtra as agências pela situação
    ''' </summary>
    ''' <returns>Lista de Agências Filtradas</returns>
    Private Function FunFiltrarAgenciasSituacao() As List(Of Aplicacao.AgenciaViewModel)

        Dim resultado As New List(Of Aplicacao.AgenciaViewModel)

        ' Val gives 0 for blank or non-numeric text, so an empty agency field falls through to the
        ' list query in the Else branch.
        If Val(mskCdAgencia.Text) > 0 Then

            ' With an agency code typed, this fetches that one agency by bank Bacen code and
            ' agency code, then applies the status option in memory, so the result holds 0 or 1
            ' entries. For example, code 123 with "active" selected and agency 123 inactive
            ' returns an empty list.
            Dim agenciaFiltrada = glfAgenciaServico.ObterAgencia(glfBancoViewModel.CodigoBacen,
                                                                CShort(Val(mskCdAgencia.Text)),
                                                                glbDataBasePAODBC)

            If agenciaFiltrada Is Nothing Then Return resultado

            If optFiltroAgencias_000.Checked OrElse
               (optFiltroAgencias_001.Checked AndAlso agenciaFiltrada.Ativo) OrElse
               (optFiltroAgencias_002.Checked AndAlso Not agenciaFiltrada.Ativo) Then

                resultado.Add(agenciaFiltrada)

            End If

        Else

            ' The "all" option queries without a status argument. Otherwise the flag passed is
            ' whether the "active" option is checked: True returns active agencies, False returns
            ' inactive ones.
            If optFiltroAgencias_000.Checked Then

                resultado = glfAgenciaServico.ObterPorBanco(glfBancoViewModel.Id, glbDataBasePAODBC)

            Else

                resultado = glfAgenciaServico.ObterPorBanco(glfBancoViewModel.Id, optFiltroAgencias_001.Checked, glbDataBasePAODBC)

            End If

        End If

        Return resultado

    End Function

    ''' <summary>
    ''' Filtra as agências do parLista pelo tipo
    ''' </summary>
    ''' <param name="parLista">Lista de Agências</param>
    ''' <returns>Lista de Agências Filtradas</returns>
    Private Function FunFiltrarAgenciasTipo(parLista As List(Of Aplicacao.AgenciaViewModel)) As List(Of Aplicacao.AgenciaViewModel)

        ' The first type option returns the incoming list unchanged. The other two return new
        ' lists containing only Agencia or only PostoAtendimento entries.
        If optFiltroTipo_000.Checked Then

            Return parLista

        ElseIf optFiltroTipo_001.Checked Then

            Return parLista.Where(Function(a) a.Tipo = TipoAgenciaBancaria.Agencia).ToList

        Else

            Return parLista.Where(Function(a) a.Tipo = TipoAgenciaBancaria.PostoAtendimento).ToList

        End If

    End Function

    ''' <summary>
    ''' Filtra as agências da parLista pelo Município
    ''' </summary>
    ''' <param name="parLista">Lista de Agências</param>
    ''' <param name="parCodigoMunicipio">Código do Município</param>
    ''' <returns>Lista de Agências Filtradas</returns>
    Private Function FunFiltrarAgenciasMunicipio(parLista As List(Of Aplicacao.AgenciaViewModel), parCodigoMunicipio As Integer, parCodigoBairro As Integer) As List(Of Aplicacao.AgenciaViewModel)

        ' Val turns a blank municipality into 0, which skips location filtering entirely,
        ' including the neighbourhood. For example, municipality 10 with neighbourhood 0 keeps
        ' every agency whose neighbourhood belongs to municipality 10, while neighbourhood 5 keeps
        ' only those in neighbourhood 5 of that municipality. Agencies with no neighbourhood are
        ' dropped whenever a municipality is given.
        If parCodigoMunicipio = 0 Then

            Return parLista

        Else

            Return parLista.Where(Function(a) a.Bairro IsNot Nothing AndAlso
                                  a.Bairro.Municipio.Codigo = parCodigoMunicipio AndAlso
                                  (a.Bairro.Codigo = parCodigoBairro OrElse parCodigoBairro = 0)).ToList

        End If

    End Function


#End Region

#Region "Rotinas da Pesquisa Relaciona "
    ''' <summary>
    ''' Recupera as Agências de um determinado banco baseado nos filtros da tela.
    ''' </summary>
    Public Function SubCarregaListaAgencias() As Aplicacao.BancoViewModel

        ' Applies the filters in a fixed order: status (database query, or the single-code
        ' lookup), then type, then location, the last two in memory. This needs glfBancoViewModel
        ' loaded, because the first filter uses its Id or CodigoBacen.
        glfAgenciasBanco = FunFiltrarAgenciasSituacao()

        glfAgenciasBanco = FunFiltrarAgenciasTipo(glfAgenciasBanco)

        glfAgenciasBanco = FunFiltrarAgenciasMunicipio(glfAgenciasBanco,
                                                       CInt(Val(mskCodigoMunicipio.Text)),
                                                       CInt(Val(mskCdBairro.Text)))

    End Function

    ''' <summary>
    ''' Appends one grid row per entry in glfAgenciasBanco without clearing first. Callers clear the
    ''' grid beforehand, as SubAtualizarRelacaoAgencias does with subLimpaGrid.
    ''' </summary>
    Public Sub subCarregaGridAgencias()

        For Each agenciaViewModel As Aplicacao.AgenciaViewModel In glfAgenciasBanco

            glfGridAgencias.Dados.Insert()
            glfGridAgencias.Dados.FieldByName("id").AsInteger = agenciaViewModel.Id
            glfGridAgencias.Dados.FieldByName("codigo").AsInteger = agenciaViewModel.Codigo
            glfGridAgencias.Dados.FieldByName("dv").AsString = agenciaViewModel.Digito
            glfGridAgencias.Dados.FieldByName("nome").AsString = agenciaViewModel.Nome
            glfGridAgencias.Dados.FieldByName("cdAgenciaTC").AsString = agenciaViewModel.cdAgenciaTC
            ' The visible "ativa" column shows Sim/Não for the user, while the hidden idAtivo
            ' column keeps the boolean that the button rules read.
            glfGridAgencias.Dados.FieldByName("ativa").AsString = IIf(agenciaViewModel.Ativo, "Sim", "Não")
            ' Type is stored as the enum's integer value. The combo built in MontaGrid maps 1 to
            ' Agencia and 2 to PostoAtendimento.
            glfGridAgencias.Dados.FieldByName("TIPO").AsInteger = CInt(agenciaViewModel.Tipo)
            ' Neighbourhood, municipality and state columns are set only when the linked objects
            ' exist, so an agency without them shows those cells empty.
            If agenciaViewModel.Bairro IsNot Nothing Then
                glfGridAgencias.Dados.FieldByName("bairro").AsString = agenciaViewModel.Bairro.Nome
                If agenciaViewModel.Bairro.Municipio IsNot Nothing Then
                    glfGridAgencias.Dados.FieldByName("municipio").AsString = agenciaViewModel.Bairro.Municipio.Nome
                    glfGridAgencias.Dados.FieldByName("uf").AsString = agenciaViewModel.Bairro.Municipio.UnidadeFederacao
                End If
            End If
            glfGridAgencias.Dados.FieldByName("IdAgenciaBacen").AsInteger = agenciaViewModel.IdAgenciaBacen
            glfGridAgencias.Dados.FieldByName("IdPostoAtendimentoBacen").AsInteger = agenciaViewModel.IdPostoAtendimentoBacen
            glfGridAgencias.Dados.FieldByName("idAtivo").AsBoolean = agenciaViewModel.Ativo

        Next

        glfGridAgencias.Atualiza()

        ' The include button depends only on the user's access to agency registration, not on the
        ' selected row.
        sbbButtonBar.ButtonEnabled(BOTAO_INCLUI_AGENCIA) = fugUsuarioPossuiAcesso(glbSistema,
                                                                                  enuFormulario.CadastroAgencia,
                                                                                  True)

        sbbButtonBar.ButtonEnabled("Imprime") = (glfAgenciasBanco.Count > 0)

        lblRegistros.Caption = "Quantidade de Registros: " & glfAgenciasBanco.Count

    End Sub

    ''' <summary>
    ''' Removes all grid rows and disables the four row-dependent buttons, since no row remains
    ''' selected. The null check lets it run even when the grid object has not been built.
    ''' </summary>
    Private Sub subLimpaGrid()

        If glfGridAgencias IsNot Nothing Then

            glfGridAgencias.Dados.DeleteAll()

            glfGridAgencias.Atualiza()

        End If

        sbbButtonBar.ButtonEnabled(BOTAO_INCLUI_AGENCIA) = False
        sbbButtonBar.ButtonEnabled(BOTAO_EDITA_AGENCIA) = False
        sbbButtonBar.ButtonEnabled(BOTAO_EXCLUI_AGENCIA) = False
        sbbButtonBar.ButtonEnabled(BOTAO_CONVERTE) = False
        lblRegistros.Caption = ""

        sugProcessaEventos()

    End Sub
#End Region

#Region "Montagem da Grid Relaciona"

    ''' <summary>
    ''' fugLiberaCriaGridData takes the current grid data object and returns the one to use. The
    ''' grid is read-only, so rows come only from subCarregaGridAgencias. The hidden columns (id,
    ''' Bacen ids, idAtivo) carry the values that the row handlers and the edit, convert and delete
    ''' routines read.
    ''' </summary>
    Private Sub MontaGrid()

        glfGridAgencias = fugLiberaCriaGridData(glfGridAgencias)

        With glfGridAgencias

            .Grid = trgBancoAgencia
            .PermiteExcluirRegistros = False
            .PermiteInserirRegistros = False
            .Editavel = False

            'Adiciona colunas
            .AdicionaColuna("id", enuGridColumnType.ColTypeInteger, "Padrão")
            .AdicionaColuna("codigo", enuGridColumnType.ColTypeInteger, "Código")                       'AO07 
            .AdicionaColuna("dv", enuGridColumnType.ColTypeString, "DV")
            .AdicionaColuna("nome", enuGridColumnType.ColTypeString, "Nome")
            .AdicionaColuna("bairro", enuGridColumnType.ColTypeString, "Bairro")
            .AdicionaColuna("municipio", enuGridColumnType.ColTypeString, "Município")
            .AdicionaColuna("uf", enuGridColumnType.ColTypeString, "UF")
            .AdicionaColuna("cdAgenciaTC", enuGridColumnType.ColTypeString, "Agência TC")   'PE_000233
            .AdicionaColuna("ativa", enuGridColumnType.ColTypeString, "Ativa")
            .AdicionaColuna("Tipo", enuGridColumnType.ColTypeCombo, "Tipo")
            .AdicionaColuna("idAgenciaBacen", enuGridColumnType.ColTypeInteger, "idAgenciaBacen")
            .AdicionaColuna("idPostoAtendimentoBacen", enuGridColumnType.ColTypeInteger, "idPostoAtendimentoBacen")
            .AdicionaColuna("idAtivo", enuGridColumnType.ColTypeBoolean, "idAtivo")

            'Propriedades das colunas
            .ColunaPorNome("id").Visivel = False
            .ColunaPorNome("codigo").Tamanho = 8
            .ColunaPorNome("dv").Tamanho = 2
            .ColunaPorNome("dv").Largura = 3
            .ColunaPorNome("dv").Obrigatorio = False
            .ColunaPorNome("nome").Tamanho = 38
            .ColunaPorNome("bairro").Tamanho = 20
            .ColunaPorNome("municipio").Tamanho = 20
            .ColunaPorNome("uf").Tamanho = 3
            ' The TC agency column is shown only when glbUFPrefeitura equals "PR".
            .ColunaPorNome("cdAgenciaTC").Visivel = glbUFPrefeitura.Equals("PR")
            .ColunaPorNome("cdAgenciaTC").Tamanho = 10
            .ColunaPorNome("ativa").Tamanho = 5

            .ColunaPorNome("TIPO").Tamanho = 18
            ' Combo keys 1 and 2 are the TIPO values tested in trgBancoAgencia_RowChange and
            ' SubEditarAgencia.
            .ColunaPorNome("TIPO").AdicionaItemCombo(1, EnumHelper.GetEnumDescription(TipoAgenciaBancaria.Agencia))
            .ColunaPorNome("TIPO").AdicionaItemCombo(2, EnumHelper.GetEnumDescription(TipoAgenciaBancaria.PostoAtendimento))
            .ColunaPorNome("idAgenciaBacen").Visivel = False
            .ColunaPorNome("idPostoAtendimentoBacen").Visivel = False
            .ColunaPorNome("idAtivo").Visivel = False

        End With

        ' Applies all the column settings above to the grid control.
        Call glfGridAgencias.MontaGrid()

    End Sub

#End Region

    ''' <summary>
    ''' Find-or-create a neighbourhood by name within a municipality. It looks the name up, adds it
    ''' when absent, then looks it up again so that the returned model is the stored record with its
    ''' code. A failed add raises a message through sugRepassaMensagemExcecao.
    ''' </summary>
    Private Function FunObterBairro(paridMunicipio As Integer, parNomeBairro As String) As Aplicacao.BairroViewModel

        Dim bairro As Aplicacao.BairroViewModel
        Dim bairroServico As Aplicacao.IBairroServico = New Aplicacao.BairroServico(False)

        bairro = bairroServico.ObterPorNome(paridMunicipio, parNomeBairro, glbDataBasePAODBC)

        If (bairro Is Nothing) Then
            If Not bairroServico.Adicionar(paridMunicipio, parNomeBairro, glbDataBasePAODBC) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o bairro.")
            End If
            bairro = bairroServico.ObterPorNome(paridMunicipio, parNomeBairro, glbDataBasePAODBC)
        End If

        Return bairro

    End Function

    ''' <summary>
    ''' For an insert, this builds a new model with the year from glbExercicio, operation "I", the
    ''' loaded bank, and the code and digit from the dialog. For an edit, it reloads the stored
    ''' agency by the ID of the current grid row, so Dados.Index must already point at that row; it
    ''' marks operation "A" and keeps the stored code and digit.
    ''' </summary>
    Private Function FunPreencherViewModelAgencia(parInserindo As Boolean, parAgencia As Aplicacao.AgenciaViewModel) As Aplicacao.AgenciaViewModel

        Dim resultado As Aplicacao.AgenciaViewModel

        If parInserindo Then

            resultado = New Aplicacao.AgenciaViewModel() With {
                       .AnoCriacao = CShort(glbExercicio),
                       .idOperacao = "I",
                       .Banco = glfBancoViewModel,
                       .Codigo = parAgencia.Codigo,
                       .Digito = parAgencia.Digito
                       }

        Else

            resultado = glfAgenciaServico.ObterAgencia(CInt(glfGridAgencias.Dados.FieldByName("ID").AsInteger), glbDataBasePAODBC)
            resultado.idOperacao = "A"

        End If

        ' Both paths then copy the editable fields from the dialog result. The neighbourhood is
        ' resolved by name through FunObterBairro, so a newly typed name is created.
        ' parAgencia.Bairro must be non-null.
        resultado.Tipo = parAgencia.Tipo
        resultado.IdPostoAtendimentoBacen = parAgencia.IdPostoAtendimentoBacen
        resultado.Nome = parAgencia.Nome
        resultado.Bairro = FunObterBairro(parAgencia.Bairro.ID_MUNICIPIO, parAgencia.Bairro.Nome)
        resultado.cdAgenciaTC = parAgencia.cdAgenciaTC
        resultado.Ativo = parAgencia.Ativo

        Return resultado

    End Function

    Private Sub SubIncluirAgencia()

        Dim resultado As Aplicacao.AgenciaViewModel

        Try

            ' The dialog receives the bank code, agency 0 and PostoAtendimento as its starting
            ' type. A Nothing result means the user cancelled, and no transaction is opened.
            resultado = frmCadastroAgencia.MostrarTela(CShort(Val(mskCdBanco.Text)), 0, TipoAgenciaBancaria.PostoAtendimento)

            If resultado Is Nothing Then Return

            sugBeginTrans()

            ' The duplicate check by bank and code runs inside the transaction. Every failure path
            ' calls sugRepassaMensagemExcecao before sugCommitTrans, and the Catch block rolls
            ' back.
            If glfAgenciaServico.ObterAgencia(CShort(Val(mskCdBanco.Text)), CType(resultado.Codigo, Short), glbDataBasePAODBC) IsNot Nothing Then

                TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("A agência {0} já esta cadastrada.", resultado.Codigo))

            End If

            resultado = FunPreencherViewModelAgencia(True, resultado)

            If Not glfAgenciaServico.Adicionar(resultado, glbDataBasePAODBC) Then

                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível incluir o cadastro da agência.")

            End If

            glbFuncao = Me.Caption
            ' Produces log text such as "Inclusão agência - Banco: 1 - Código: 250".
            glbServico = "Inclusão agência - Banco: " & mskCdBanco.Text & " - Código: " & resultado.Codigo

            If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then

                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar o log.")

            End If

            sugCommitTrans()

            ' Reloads after commit so the new entry appears under the current filters.
            SubAtualizarRelacaoAgencias()

        Catch ex As Exception

            sugRollback()

            sugTrataMensagensSistema(ex)

        End Try

    End Sub

    Private Sub SubEditarAgencia()

        Dim resultado As Aplicacao.AgenciaViewModel
        Dim postoConvertidodaAgencia As Aplicacao.PostoAtendimentoViewModel

        ' Aligns the data cursor with the grid's selected row before any field is read.
        ' FunPreencherViewModelAgencia also reads the ID from this position.
        glfGridAgencias.Dados.Index = trgBancoAgencia.RowIndex

        Try

            'O forms frmCadastroAgenciaConverteParaPosto está sendo chamado para mostrar a lista de bancos disponíveis para
            'a conversão de Agência para Posto.
            If CInt(glfGridAgencias.Dados.FieldByName("TIPO").AsInteger) = 2 AndAlso Not CBool(glfGridAgencias.Dados.FieldByName("idAtivo").AsBoolean) Then

                postoConvertidodaAgencia = frmCadastroAgenciaConverteParaPosto.MostrarTela(CShort(Val(mskCdBanco.Text)),
                                                                                           CType(glfGridAgencias.Dados.FieldByName("Codigo").AsInteger, Short))
                If postoConvertidodaAgencia Is Nothing Then Return

            Else

                resultado = frmCadastroAgencia.MostrarTela(CShort(Val(mskCdBanco.Text)),
                                                           CType(glfGridAgencias.Dados.FieldByName("Codigo").AsInteger, Short),
                                                           glfGridAgencias.Dados.FieldByName("TIPO").AsInteger)

                If resultado Is Nothing Then Return

            End If

            sugBeginTrans()

            ' Only the conversion branch assigns postoConvertidodaAgencia, so a non-null value
            ' here selects conversion over update.
            If postoConvertidodaAgencia IsNot Nothing Then

                If Not glfAgenciaServico.ConverterAgenciaParaPostoAtendimento(glfGridAgencias.Dados.FieldByName("ID").AsInteger,
                                                                             postoConvertidodaAgencia.Id,
                                                                             glbDataBasePAODBC) Then

                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível converter a agência.")

                End If

            Else

                resultado = FunPreencherViewModelAgencia(False, resultado)

                If Not glfAgenciaServico.Atualizar(resultado, glbDataBasePAODBC) Then

                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o cadastro de agência.")

                End If

            End If

            glbFuncao = Me.Caption
            ' The log uses the code from the grid row, since the conversion path has no resultado.
            glbServico = "Alteração agência - Banco: " & mskCdBanco.Text & " - Código: " & glfGridAgencias.Dados.FieldByName("Codigo").AsInteger

            If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then

                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar o log.")

            End If

            sugCommitTrans()

            SubAtualizarRelacaoAgencias()

        Catch ex As Exception

            sugRollback()

            sugTrataMensagensSistema(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Converts the selected row's agency ID into the service post chosen in the dialog. Cancelling
    ''' the dialog returns before any transaction starts.
    ''' </summary>
    Private Sub SubConverterAgencia()

        Dim postoConvertidodaAgencia As Aplicacao.PostoAtendimentoViewModel

        glfGridAgencias.Dados.Index = trgBancoAgencia.RowIndex

        Try

            postoConvertidodaAgencia = frmCadastroAgenciaConverteParaPosto.MostrarTela(CShort(Val(mskCdBanco.Text)),
                                                                                       CType(glfGridAgencias.Dados.FieldByName("Codigo").AsInteger, Short))
            If postoConvertidodaAgencia Is Nothing Then Return

            sugBeginTrans()

            If Not glfAgenciaServico.ConverterAgenciaParaPostoAtendimento(glfGridAgencias.Dados.FieldByName("ID").AsInteger,
                                                                          postoConvertidodaAgencia.Id,
                                                                          glbDataBasePAODBC) Then

                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível converter a agência.")

            End If

            glbFuncao = Me.Caption
            ' The three concatenations produce text such as "Conversão agência - Banco: 1 -
            ' Código: 250 para Posto de Atendimento".
            glbServico = "Conversão agência - Banco: " & mskCdBanco.Text
            glbServico += " - Código: " & CType(glfGridAgencias.Dados.FieldByName("Codigo").AsInteger, String)
            glbServico += " para Posto de Atendimento"

            If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then

                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar o log.")

            End If

            sugCommitTrans()

            SubAtualizarRelacaoAgencias()

        Catch ex As Exception

            sugRollback()

            sugTrataMensagensSistema(ex)

        End Try

    End Sub

    Private Sub SubExcluirAgencia()

        Dim postoAgencia As Aplicacao.AgenciaViewModel

        glfGridAgencias.Dados.Index = trgBancoAgencia.RowIndex

        ' The stored record is read by the row's ID before confirmation. A Nothing result is
        ' reported only after the user confirms.
        postoAgencia = glfAgenciaServico.ObterAgencia(CInt(glfGridAgencias.Dados.FieldByName("ID").AsInteger), glbDataBasePAODBC)

        ' Starts empty and is passed to AgenciaEmUso, whose reason text is shown when the post is
        ' in use.
        Dim mensagem As VBLibrary.AutoStringBuilder = ""

        If supConfirmaExclusao() Then

            If postoAgencia Is Nothing Then

                supSMsgBox("Agência não encontrada. A mesma foi excluída por outro usuário.", MsgBoxStyle.Information)

                Return

            End If

            ' Only service posts can be removed. Entries of type Agencia are refused with a
            ' message.
            If postoAgencia.Tipo = TipoAgenciaBancaria.Agencia Then

                supSMsgBox("Não é possível excluir um cadastro de agência.", MsgBoxStyle.Information)

                Return

            End If

            Try

                sugBeginTrans()

                ' A post with IdAgenciaBacen greater than 0 is converted back into that Bacen
                ' agency instead of deleted. Otherwise it is deleted, but only after the in-use
                ' check passes.
                If postoAgencia.IdAgenciaBacen > 0 Then

                    If Not glfAgenciaServico.ConverterPostoAtendimentoParaAgencia(postoAgencia.Id, postoAgencia.IdAgenciaBacen, glbDataBasePAODBC) Then

                        TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível excluir o posto de atendimento.")

                    End If

                Else

                    If glfAgenciaServico.AgenciaEmUso(postoAgencia.Id, glbDataBasePAODBC, mensagem) Then

                        TratamentoExcecoes.sugRepassaMensagemExcecao(CType(mensagem, String))

                    End If

                    If Not glfAgenciaServico.Excluir(postoAgencia.Id, glbDataBasePAODBC) Then

                        TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível excluir a agência.")

                    End If

                End If

                sugCommitTrans()

                SubAtualizarRelacaoAgencias()

            Catch ex As Exception

                sugRollback()

                sugTrataMensagensSistema(ex)

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Deletes each agency in glfAgenciasBanco, which is the filtered list from the last load, not
    ''' necessarily every agency of the bank. It returns False at the first failure, leaving earlier
    ''' deletions to the caller's transaction. An empty list returns True.
    ''' </summary>
    Private Function FunExcluirTodasAgencias() As Boolean

        For Each agencia In glfAgenciasBanco
            If Not glfAgenciaServico.Excluir(agencia.Id, glbDataBasePAODBC) Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Returns the service's result, which the caller tests as a Boolean.
    ''' </summary>
    Private Function FunExcluirBanco(parIdBanco As Integer)

        Return glfBancoServico.Excluir(parIdBanco, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' Looks up the municipality by code. When it is not found, this warns, returns focus and
    ''' returns False. When found, it rewrites the field from the stored code and shows the
    ''' municipality name.
    ''' </summary>
    Private Function FunValidarMunicipio() As Boolean

        If String.IsNullOrWhiteSpace(mskCodigoMunicipio) Then Return True

        Dim municipioViewModel = glfMunicipioServico.ObterCodigo(CInt(mskCodigoMunicipio.Text), glbDataBasePAODBC)

        If (municipioViewModel Is Nothing) Then
            supSMsgBox("Município não está cadastrado.", MsgBoxStyle.Information)
            supVoltaCampo(mskCodigoMunicipio)
            Return False
        Else
            mskCodigoMunicipio.Text = municipioViewModel.Codigo.ToString
            mskCodigoMunicipio.Description = municipioViewModel.Nome
            Return True
        End If

    End Function

    ''' <summary>
    ''' Clearing must come before loading, because subCarregaGridAgencias appends rows. The wait
    ''' cursor covers the database queries.
    ''' </summary>
    Private Sub SubAtualizarRelacaoAgencias()

        Me.Cursor = Cursors.WaitCursor

        subLimpaGrid()
        SubCarregaListaAgencias()
        subCarregaGridAgencias()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Imported banks can never be deleted. BancoEmUso receives the Bacen code and fills mensagem
    ''' with the reason when the bank is still referenced.
    ''' </summary>
    Private Function FunPodeExcluirBanco(parBanco As Aplicacao.BancoViewModel) As Boolean

        Dim mensagem As VBLibrary.AutoStringBuilder = ""

        If parBanco.Importado Then

            supSMsgBox("Não é possível excluir um cadastro de banco importado.", MsgBoxStyle.Information)

            Return False

        ElseIf glfBancoServico.BancoEmUso(CInt(parBanco.CodigoBacen), glbDataBasePAODBC, mensagem) Then

            supSMsgBox(CType(mensagem, String), MsgBoxStyle.Information)

            Return False

        End If

        Return True

    End Function

    ''' <summary>
    ''' Only these columns supply tooltips, so long names, neighbourhoods and municipalities can be
    ''' read in full.
    ''' </summary>
    Private ReadOnly COLUNAS_GRID_TOOLTIP As String() = {"nome", "bairro", "municipio"}
    Private Sub glfGridAgencias_FetchToolTip(Row As Integer, Col As Short, ColumnName As String, ColumnText As String, ByRef Value As String) Handles glfGridAgencias.FetchToolTip

        ' The handler moves Index to the hovered row to read its text. SaveIndex and LoadIndex
        ' keep the selected-row position unchanged for the other routines.
        glfGridAgencias.Dados.SaveIndex()

        glfGridAgencias.Dados.Index = Row

        If COLUNAS_GRID_TOOLTIP.Contains(ColumnName) Then

            Value = glfGridAgencias.Dados.FieldByName(ColumnName).AsString

        End If

        glfGridAgencias.Dados.LoadIndex()

    End Sub

    ''' <summary>
    ''' These captions identify the custom buttons, both in ButtonEnabled and in the name received
    ''' by sbbButtonBar_OutrosEventos.
    ''' </summary>
    Private Const BOTAO_INCLUI_AGENCIA As String = "Inclui"
    Private Const BOTAO_EDITA_AGENCIA As String = "Edita"
    Private Const BOTAO_EXCLUI_AGENCIA As String = "Exclui Posto de Atendimento"
    Private Const BOTAO_CONVERTE As String = "Converte Agência para Posto"

    Private Sub trgBancoAgencia_RowChange() Handles trgBancoAgencia.RowChange

        ' The buttons are recomputed only for users with access to agency registration. For other
        ' users, the states set earlier stay as they are.
        If fugUsuarioPossuiAcesso(glbSistema, enuFormulario.CadastroAgencia, True) Then

            Try

                glfGridAgencias.Dados.SaveIndex()

                glfGridAgencias.Dados.Index = trgBancoAgencia.RowIndex

                sbbButtonBar.ButtonEnabled(BOTAO_INCLUI_AGENCIA) = (glfGridAgencias.Dados.Count > 0)

                ' Edit is enabled for type 1 with an idAgenciaBacen greater than 0, or for type 2
                ' with an idPostoAtendimentoBacen greater than 0. For example, a row with TIPO 1,
                ' idAgenciaBacen 77 and idAtivo False enables Edit and Convert but not Remove
                ' Post.
                sbbButtonBar.ButtonEnabled(BOTAO_EDITA_AGENCIA) = glfGridAgencias.Dados.Count > 0 AndAlso
                    ((CInt(glfGridAgencias.Dados.FieldByName("TIPO").AsInteger) = 1 AndAlso CInt(glfGridAgencias.Dados.FieldByName("idAgenciaBacen").AsInteger) > 0) OrElse
                     (CInt(glfGridAgencias.Dados.FieldByName("TIPO").AsInteger) = 2 AndAlso CInt(glfGridAgencias.Dados.FieldByName("idPostoAtendimentoBacen").AsInteger) > 0))

                ' Removal is offered only for service posts (type 2) with a Bacen post id. Convert
                ' is offered only for inactive rows of type 1.
                sbbButtonBar.ButtonEnabled(BOTAO_EXCLUI_AGENCIA) = (CInt(glfGridAgencias.Dados.FieldByName("TIPO").AsInteger) = 2 AndAlso CInt(glfGridAgencias.Dados.FieldByName("idPostoAtendimentoBacen").AsInteger) > 0)

                sbbButtonBar.ButtonEnabled(BOTAO_CONVERTE) = (CInt(glfGridAgencias.Dados.FieldByName("TIPO").AsInteger) = 1 AndAlso Not CBool(glfGridAgencias.Dados.FieldByName("idAtivo").AsBoolean))

            Finally

                ' Runs in Finally so the saved position is restored even if reading a field fails.
                glfGridAgencias.Dados.LoadIndex()

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Resets the inputs, returns focus to the bank code and empties the grid.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        limpa_form()

        supVoltaCampo(mskCdBanco)

        subLimpaGrid()

    End Sub

    ''' <summary>
    ''' Routes the custom buttons by caption to the routines above.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(name As String) Handles sbbButtonBar.OutrosEventos

        Select Case name
            Case BOTAO_INCLUI_AGENCIA
                SubIncluirAgencia()
            Case BOTAO_EDITA_AGENCIA
                SubEditarAgencia()
            Case BOTAO_EXCLUI_AGENCIA
                SubExcluirAgencia()
            Case BOTAO_CONVERTE
                SubConverterAgencia()
        End Select

    End Sub

    ''' <summary>
    ''' Before any write, the checks run in order: permission, reloading the bank by code (it may
    ''' have been removed), the imported and in-use rules, confirmation, then authorization. The
    ''' Finally block always restores the cursor and clears the form, including after the early Exit
    ''' Sub calls inside the Try.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim bancoViewModel As Aplicacao.BancoViewModel

        Try

            If Not supPermiteExclusao(Me, False, True) Then Exit Sub

            bancoViewModel = funConsultaDadosBanco(CType(mskCdBanco.Text, Short))

            If bancoViewModel Is Nothing Then

                supSMsgBox(" Banco não encontrado! O mesmo foi excluído por outro usuário. ", MsgBoxStyle.Information)

                supLimpaForm(Me)

                Exit Sub

            End If

            If Not FunPodeExcluirBanco(bancoViewModel) Then
                Exit Sub
            End If

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            If Not supConfirmaExclusao() Then

                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                Exit Sub

            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            sugBeginTrans()

            ' Inside the transaction, the order is: lock against concurrent use, delete the listed
            ' agencies, delete the bank, write the log, call supViabilizaBackup, then commit.
            SugBloqueiaAcessoMultiUsuario()

            If Not FunExcluirTodasAgencias() Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível excluir a agência.")
            End If

            If Not FunExcluirBanco(bancoViewModel.Id) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível excluir o banco.")
            End If

            glbFuncao = Me.Caption

            glbServico = "Exclusão: código " & mskCdBanco.Text

            If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then Exit Sub

            supViabilizaBackup()

            sugCommitTrans()

            supSMsgBox("Operação realizada com sucesso.", MsgBoxStyle.Information)

        Catch ex As Exception

            sugRollback()

            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)

        Finally

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            supLimpaForm(Me)

        End Try

    End Sub

    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        ' Needs a bank code, and relies on glfBancoViewModel having been loaded by
        ' mskcdBanco_Leave. Exclui is enabled only when the loaded bank is not imported.
        If supCampoPreenchido(mskCdBanco) Then

            SubAtualizarRelacaoAgencias()

            tabFiltros.Tab = 0

            If glfGridAgencias.Dados.Count = 0 Then

                supSMsgBox("Nenhum registro de agência selecionado.", MsgBoxStyle.Information)

            End If

            sbbButtonBar.ButtonEnabled("Exclui") = Not glfBancoViewModel.Importado

        End If

    End Sub

    Private Sub mskCodigoMunicipio_Leave(sender As Object, e As EventArgs) Handles mskCodigoMunicipio.Leave

        ' Checks the municipality only after the field's own validation passes.
        If supValidaCampo(mskCodigoMunicipio) Then
            FunValidarMunicipio()
        End If

    End Sub

    ''' <summary>
    ''' Opens the municipality search. A picked entry writes its code, and focus moves on.
    ''' </summary>
    Private Sub mskCodigoMunicipio_ButtonClick() Handles mskCodigoMunicipio.ButtonClick

        Dim municipio = glfMunicipioServico.Consultar(True, glbDataBasePAODBC)

        If municipio Is Nothing Then Return

        mskCodigoMunicipio.Text = municipio.Codigo.ToString()

        supProximoCampo(Me)

    End Sub

    ''' <summary>
    ''' The neighbourhood search is restricted to the typed municipality and does nothing while that
    ''' field is empty.
    ''' </summary>
    Private Sub mskCdBairro_ButtonClick() Handles mskCdBairro.ButtonClick

        Dim bairroServico As Aplicacao.IBairroServico = New Aplicacao.BairroServico(False)
        Dim bairro As Aplicacao.BairroViewModel

        If supCampoPreenchido(mskCodigoMunicipio) Then
            bairro = bairroServico.Consultar(glbDataBasePAODBC, CInt(mskCodigoMunicipio.Text))
            If bairro IsNot Nothing Then
                mskCdBairro.Text = bairro.Codigo.ToString()
                supProximoCampo(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Neighbourhood codes are looked up within a municipality, so without one the typed code is
    ''' cleared instead of checked. A code not found in that municipality warns and returns focus.
    ''' </summary>
    Private Sub mskCdBairro_Leave(sender As Object, e As EventArgs) Handles mskCdBairro.Leave

        Dim bairroServico As Aplicacao.IBairroServico = New Aplicacao.BairroServico(False)
        Dim bairro As Aplicacao.BairroViewModel

        If supValidaCampo(mskCdBairro) AndAlso Not String.IsNullOrWhiteSpace(mskCdBairro.Text) Then
            If Not supCampoPreenchido(mskCodigoMunicipio) Then
                mskCdBairro.Text = ""
                Exit Sub
            End If
            bairro = bairroServico.ObterPorCodigo(CInt(mskCdBairro.Text), CInt(mskCodigoMunicipio.Text), glbDataBasePAODBC)
            If bairro Is Nothing Then
                supSMsgBox("Bairro não está cadastrado.", MsgBoxStyle.Information)
                supVoltaCampo(mskCdBairro)
            Else
                mskCdBairro.Description = bairro.Nome
            End If
        End If

    End Sub

    ''' <summary>
    ''' Calls funArgumentosDePesquisa with the bank code and True. A non-null result fills the
    ''' agency code and its name.
    ''' </summary>
    Private Sub mskCdAgencia_ButtonClick() Handles mskCdAgencia.ButtonClick

        If supCampoPreenchido(mskCdBanco) Then

            Dim posto = funArgumentosDePesquisa(CInt(mskCdBanco.Text), True)

            If posto IsNot Nothing Then

                mskCdAgencia.Text = posto.Codigo
                mskCdAgencia.Description = posto.Nome

                supProximoCampo(Me)

            End If

        End If


    End Sub

    ''' <summary>
    ''' The agency code only has meaning with a bank, so it is cleared when the bank code is empty.
    ''' Otherwise it is looked up by bank and agency code, and the name is shown or a warning is
    ''' given.
    ''' </summary>
    Private Sub mskCdAgencia_Leave(sender As Object, e As EventArgs) Handles mskCdAgencia.Leave

        Dim agenciaViewModel As Aplicacao.AgenciaViewModel

        If supValidaCampo(mskCdAgencia) AndAlso Not String.IsNullOrWhiteSpace(mskCdAgencia.Text) Then
            If Not supCampoPreenchido(mskCdBanco) Then
                mskCdAgencia.Text = ""
                Exit Sub
            End If

            agenciaViewModel = CType(New Aplicacao.AgenciaServico(False), Aplicacao.IAgenciaServico).ObterAgencia(CType(Val(mskCdBanco.Text), Short),
                                                                                                                CType(Val(mskCdAgencia.Text), Short),
                                                                                                                glbDataBasePAODBC)
            If agenciaViewModel Is Nothing Then
                supMsgBox("Agência não encontrada.", MsgBoxStyle.Exclamation, "")
                supVoltaCampo(mskCdAgencia)
            Else
                mskCdAgencia.Description = agenciaViewModel.Nome
            End If
        End If

    End Sub

    ''' <summary>
    ''' Does nothing for an empty grid. The report header lists the bank code, full name, status and
    ''' type option groups and the municipality. The grid rows are then exported with
    ''' glbUFPrefeitura and the footer information, and focus returns to the bank code.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        If glfGridAgencias.Dados.Count = 0 Then Return

        Dim exportador As New ExportaGridDataStimulsoft

        exportador.TituloRelatorio = Me.Caption

        exportador.AdicionaLinhasPrimeiraPagina(mskCdBanco)
        exportador.AdicionaLinhasPrimeiraPagina(txtNomeCompleto)
        exportador.AdicionaLinhasPrimeiraPagina(fraSituacao, optFiltroAgencias)
        exportador.AdicionaLinhasPrimeiraPagina(fraTipoCadastro, optFiltroTipo)
        exportador.AdicionaLinhasPrimeiraPagina(mskCodigoMunicipio)

        exportador.ExportaGridData(glfGridAgencias, glbUFPrefeitura, ObterInformacoesRodape())

        supVoltaCampo(mskCdBanco)

    End Sub

End Class
