' Manages payroll record grids for a worker, one per calculation type, each on its own tab page.
' At construction it reads the calculation types from TipoCalculoDAO and creates a tab and a
' clsFichaFinanceiraGrid for each. It also adds two extra types: 90 after type 3, and 91 after
' type 10. Loading, validation, saving, deletion and permission changes go to every grid or to the
' one on the selected tab. After loading, tabs are shown or hidden by comparing the competencia
' with the lock and reference dates. A flag set around system-driven tab changes keeps the user's
' last chosen tab separate, so it can be restored.
Imports System.Globalization
Imports GARMETIX.GP.AcessoDados
Imports GP.Calculo
Imports GP.ControleDataBase
Imports GP.DAO
Imports GP.Dominio.DataModels
Imports SULibrary
Imports VBLibrary

Public Class clsFichaFinanceira
  Private ReadOnly _tabTipoCalculos As TabControl
  Private ReadOnly _gridVerbasBase As SUControls.SUGrid
  Private ReadOnly _fichaFinanceiraForm As frmFichaFinanceira
  ''' <summary>
  ''' Created with the field, and used only by VerificarSeExisteFichaporMatricula.
  ''' </summary>
  Private ReadOnly _fichaFinanceiraDAO As New FichaFinanceiraDAO(glbDatabaseEmpresaODBC)
  Private ReadOnly _verbaProventos As Integer
  Private ReadOnly _verbaDescontos As Integer
  Private ReadOnly _verbaSubDesconto As Integer
  Private ReadOnly _verbaVantagens As Integer
  Private ReadOnly _verbaSubVantagem As Integer
  Private ReadOnly _verbaLiquido As Integer
  Private ReadOnly _verbaLiquidoParcial As Integer
  Private ReadOnly _verbaSalarioHora1017 As Integer
  Private ReadOnly _verbaSalarioHora1198 As Integer
  Private ReadOnly _atualizarTotalizadores As clsFichaFinanceiraGrid.AtualizarTotalizadoresDelegate
  Private _permitirEdicao As Boolean
  Private ReadOnly _dataReferencia As DateTime
  Private ReadOnly _dataBloqueio As DateTime?
  ''' <summary>
  ''' When set, competencias in its year-month or later disable both Grava and Exclui.
  ''' </summary>
  Private ReadOnly _dataNbCasp As DateTime?
  ''' <summary>
  ''' Filled once by CriaTabTipoCalculo in tab creation order; CurrentGrid finds its grid by
  ''' matching Pagina against the selected tab by reference.
  ''' </summary>
  Private grids As New List(Of clsFichaFinanceiraGrid)
  ''' <summary>
  ''' True only while Carregar runs; its Finally block resets it.
  ''' </summary>
  Private _carregandoFichas As Boolean
  ''' <summary>
  ''' Set by Carregar from the DAO check; it hides lblSemFichas even when no grid has rows.
  ''' </summary>
  Private _haFichaFinanceira As Boolean
  ''' <summary>
  ''' Indica se o usuário possui permissões para executar exclusões de registros.
  ''' </summary>
  Private ReadOnly _usuarioPermissaoExcluir As Boolean
  ''' <summary>
  ''' Indica se o usuário possui permissões para executar inclusões/alterações de registros.
  ''' </summary>
  Private ReadOnly _usuarioPermissaoGravar As Boolean
  ''' <summary>
  ''' True only inside DefinirTabAtivaPeloSistema; while it is set, DefinirTabAtiva does not record
  ''' the selection as the user's.
  ''' </summary>
  Private _tabSelecionadaHeAcaoSistema As Boolean
  ''' <summary>
  ''' The user's last chosen tab; ExibirGuiasTipoCalculos reselects it when it is still among the
  ''' shown pages.
  ''' </summary>
  Private _tabSelecionadaPorUsuario As TabPage

  Public Sub New(fichaFinanceiraForm As frmFichaFinanceira,
                 tabTipoCalculos As TabControl,
                 gridVerbasBase As SUControls.SUGrid,
                 verbaSalarioHora1017 As Integer,
                 verbaSalarioHora1198 As Integer,
                 verbaProventos As Integer,
                 verbaDescontos As Integer,
                 verbaSubDesconto As Integer,
                 verbaVantagens As Integer,
                 verbaSubVantagem As Integer,
                 verbaLiquido As Integer,
                 verbaLiquidoParcial As Integer,
                 atualizarTotalizadores As clsFichaFinanceiraGrid.AtualizarTotalizadoresDelegate,
                 dataReferencia As DateTime,
                 dataBloqueio As DateTime?,
                 dataNbCasp As DateTime?)
    _fichaFinanceiraForm = fichaFinanceiraForm
    _tabTipoCalculos = tabTipoCalculos
    _gridVerbasBase = gridVerbasBase
    _verbaProventos = verbaProventos
    _verbaDescontos = verbaDescontos
    _verbaSubDesconto = verbaSubDesconto
    _verbaVantagens = verbaVantagens
    _verbaSubVantagem = verbaSubVantagem
    _verbaLiquido = verbaLiquido
    _verbaLiquidoParcial = verbaLiquidoParcial
    _verbaSalarioHora1017 = verbaSalarioHora1017
    _verbaSalarioHora1198 = verbaSalarioHora1198
    _atualizarTotalizadores = atualizarTotalizadores
    _dataReferencia = dataReferencia
    _dataBloqueio = dataBloqueio
    _dataNbCasp = dataNbCasp

    ' Permissions are read once; later changes on the form are not seen by this instance.
    _usuarioPermissaoExcluir = supPermiteExclusao(_fichaFinanceiraForm, False, False)
    _usuarioPermissaoGravar = supPermiteGravacao(_fichaFinanceiraForm, False, False)

    ' Must run last, because each grid receives the verba codes, delegate and permission fields
    ' assigned above.
    CriarGuiasTipoCalculos()
  End Sub

  ''' <summary>
  ''' tipoCalculo must match a created grid; otherwise FirstOrDefault yields Nothing and the
  ''' TodasVerbas access raises NullReferenceException.
  ''' </summary>
  Default Public ReadOnly Property TodasVerbas(tipoCalculo As Enums.TipoCalculo) As List(Of FichaFinanceiraModel)
    Get
      Return grids.Where(Function(x) x.TipoCalculo.CdTipoCalculo = tipoCalculo).FirstOrDefault().TodasVerbas
    End Get
  End Property

  ''' <summary>
  ''' Nothing when no tab is selected or the selected page has no grid; the delegating members below
  ''' rely on it.
  ''' </summary>
  Private ReadOnly Property CurrentGrid() As clsFichaFinanceiraGrid
    Get
      Return grids.Where(Function(x) x.Pagina Is _tabTipoCalculos.SelectedTab).FirstOrDefault()
    End Get
  End Property

  Public ReadOnly Property VerbasGrid() As List(Of FichaFinanceiraModel)
    Get
      Return CurrentGrid.VerbasGrid
    End Get
  End Property

  Public Property DataPagamento() As DateTime?
    Set(ByVal value As DateTime?)
      CurrentGrid.DataPagamento = value
    End Set
    Get
      Return CurrentGrid.DataPagamento
    End Get
  End Property

  Public ReadOnly Property NumeroDoRecibo() As Integer?
    Get
      Return CurrentGrid.NumeroDoRecibo
    End Get
  End Property

  Public ReadOnly Property CarregandoFichas() As Boolean
    Get
      Return _carregandoFichas
    End Get
  End Property

  ''' <summary>
  ''' Looks at every grid, not only the selected one, and stops at the first grid with rows.
  ''' </summary>
  Public ReadOnly Property PossuiFicha() As Boolean
    Get
      For Each grid In grids
        If grid.TodasVerbas.Any Then Return True
      Next
      Return False
    End Get
  End Property

  Public ReadOnly Property Proventos() As Decimal
    Get
      Return CurrentGrid.Proventos
    End Get
  End Property

  Public ReadOnly Property Descontos() As Decimal
    Get
      Return CurrentGrid.Descontos
    End Get
  End Property

  Public ReadOnly Property Vantagens() As Decimal
    Get
      Return CurrentGrid.Vantagens
    End Get
  End Property

  Public ReadOnly Property Liquido() As Decimal
    Get
      Return CurrentGrid.Liquido
    End Get
  End Property

  ''' <summary>
  ''' The setter pushes the value to every grid, so all tabs stay in the same edit mode.
  ''' </summary>
  Public Property PermitirEdicao() As Boolean
    Get
      Return _permitirEdicao
    End Get
    Set(value As Boolean)
      _permitirEdicao = value
      For Each gridFicha In grids
        gridFicha.PermitirEdicao = value
      Next
    End Set
  End Property

  Public ReadOnly Property TipoCalculo() As TipoCalculoModel
    Get
      Return CurrentGrid.TipoCalculo
    End Get
  End Property

  Public ReadOnly Property SequenciaCalculo() As Integer
    Get
      Return CurrentGrid.SequenciaCalculo
    End Get
  End Property

  Public Sub FocusOnGrid()
    CurrentGrid.FocusOnGrid()
  End Sub

  ''' <summary>
  ''' Does nothing while loading. Otherwise it clears each grid, puts back pages removed by
  ''' ExibirGuiasTipoCalculos, selects the first tab as a system action and makes it the remembered
  ''' user tab.
  ''' </summary>
  Public Sub Limpar(carregandoFichas As Boolean)
    If carregandoFichas Then Exit Sub

    _fichaFinanceiraForm.lblSemFichas.Visible = False

    For Each gridFicha In grids
      gridFicha.Limpar(False)

      If Not _tabTipoCalculos.TabPages.Contains(gridFicha.Pagina) Then
        _tabTipoCalculos.TabPages.Add(gridFicha.Pagina)
      End If
    Next

    ControlarEstadoBotoes()
    DefinirTabAtivaPeloSistema(_tabTipoCalculos.TabPages(0))
    _tabSelecionadaPorUsuario = _tabTipoCalculos.SelectedTab
  End Sub

  ''' <summary>
  ''' Order matters: the accounting-integration prompt comes first, then the missing hourly-salary
  ''' prompt, then each grid's own checks; the first False stops the rest.
  ''' </summary>
  Public Function ValidarGravacao() As Boolean
    If Not ValidarIntegracaoContabil() OrElse Not ValidarVerbasSalarios() Then Return False

    For Each gridFicha In grids
      If Not gridFicha.ValidarGravacao() Then Return False
    Next

    Return True
  End Function

  ''' <summary>
  ''' The current grid's checks run first; the exclusao flag makes the integration check ask for
  ''' delete confirmation when no integration is found.
  ''' </summary>
  Public Function ValidarExclusaoFicha() As Boolean
    If Not CurrentGrid.ValidarExclusaoFicha() Then Return False

    Return ValidarIntegracaoContabil(exclusao:=True)
  End Function

  ''' <summary>
  ''' Saves every grid, not only the one on the selected tab.
  ''' </summary>
  Public Sub Gravar()
    For Each gridFicha In grids
      gridFicha.Gravar()
    Next
  End Sub

  Public Function ExcluirFicha() As Boolean
    Return CurrentGrid.ExcluirFicha()
  End Function

  Public Sub ControlarEstadoBotoes()
    ' Print is enabled only if the current grid has a row with a non-empty Hash.
    _fichaFinanceiraForm.sbbButtonBar.ButtonEnabled("Imprime") = CurrentGrid.VerbasGrid.Where(Function(x) Not String.IsNullOrEmpty(x.Hash)).Any()

    ' Delete needs permission, a writable form, a filter with historical data enabled, and a
    ' competencia month at or after glbDtRef's. For types other than 90, the competencia must not
    ' be before _dataReferencia. When _dataNbCasp is set, the competencia month must be before its
    ' month, and some row must have a Hash. Six-digit year-month strings compare in date order.
    _fichaFinanceiraForm.sbbButtonBar.ButtonEnabled("Exclui") = (CurrentGrid IsNot Nothing AndAlso _usuarioPermissaoExcluir AndAlso Not _fichaFinanceiraForm.SomenteConsulta AndAlso
        CurrentGrid.Filtro IsNot Nothing AndAlso CurrentGrid.Filtro.ConsiderarDadosHistoricosAlterados AndAlso
        CurrentGrid.Filtro.Competencia.ToString("yyyyMM") >= VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) AndAlso
        Not (CurrentGrid.TipoCalculo.CdTipoCalculo <> 10 AndAlso CurrentGrid.Filtro.Competencia.ToString("yyyyMM") < VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0)) AndAlso
        Not (CurrentGrid.TipoCalculo.CdTipoCalculo <> 90 AndAlso CurrentGrid.Filtro.Competencia < _dataReferencia) AndAlso
        Not (_dataNbCasp.HasValue AndAlso CurrentGrid.Filtro.Competencia.ToString("yyyyMM") >= _dataNbCasp.GetValueOrDefault().ToString("yyyyMM"))) AndAlso
      CurrentGrid.VerbasGrid.Where(Function(x) Not String.IsNullOrEmpty(x.Hash)).Any()

    ' Save needs permission and a writable form. When _dataNbCasp is set, the current filter must
    ' exist and its month must be earlier. At least one grid must also allow saving, checked
    ' across all tabs.
    _fichaFinanceiraForm.sbbButtonBar.ButtonEnabled("Grava") = (CurrentGrid IsNot Nothing AndAlso
        _usuarioPermissaoGravar AndAlso
        Not _fichaFinanceiraForm.SomenteConsulta AndAlso
        (Not _dataNbCasp.HasValue OrElse
         (CurrentGrid.Filtro IsNot Nothing AndAlso
          CurrentGrid.Filtro.Competencia.ToString("yyyyMM") < _dataNbCasp.GetValueOrDefault().ToString("yyyyMM"))) AndAlso
        VerificarHabilitarGravar())
  End Sub

  ''' <summary>
  ''' Only selections made outside DefinirTabAtivaPeloSistema are remembered.
  ''' </summary>
  Public Sub DefinirTabAtiva(tabAtiva As TabPage)
    If Not _tabSelecionadaHeAcaoSistema Then _tabSelecionadaPorUsuario = tabAtiva
  End Sub

  ''' <summary>
  ''' Skips grids with no filter or with historical data disabled; returns True at the first
  ''' remaining grid whose HabilitarBotaoGravar is True.
  ''' </summary>
  Private Function VerificarHabilitarGravar() As Boolean
    For Each grid In grids
      If grid.Filtro Is Nothing OrElse Not grid.Filtro.ConsiderarDadosHistoricosAlterados Then Continue For

      If grid.HabilitarBotaoGravar Then Return True
    Next

    Return False
  End Function

  ''' <summary>
  ''' The tab control is hidden and messages are pumped during the load; Finally restores visibility
  ''' and the loading flag even if a grid throws.
  ''' </summary>
  Public Sub Carregar(matricula As String, contrato As Integer, cdPessoa As Integer, competencia As DateTime, tipoProcesso As TipoProcessoModel, verbasPersonalizadas As List(Of Short), considerarDadosHistoricosAlterados As Boolean)
    Try
      _tabTipoCalculos.Visible = False
      VB6Methods.DoEvents6()

      _carregandoFichas = True

      ' Checked against the database apart from grid contents; used only for the "no records"
      ' label.
      _haFichaFinanceira = VerificarSeExisteFichaporMatricula(matricula, contrato, competencia)

      For Each gridFicha In grids
        gridFicha.Carregar(matricula, contrato, cdPessoa, competencia, tipoProcesso, verbasPersonalizadas, considerarDadosHistoricosAlterados, False)
      Next

      ExibirGuiasTipoCalculos(competencia)

    Finally
      _carregandoFichas = False
      _tabTipoCalculos.Visible = True
      VB6Methods.DoEvents6()
    End Try
  End Sub

  ''' <summary>
  ''' A competencia before both the lock date (when set) and the reference date shows every tab.
  ''' Otherwise only tabs with rows are shown. With no rows anywhere, Limpar restores every tab.
  ''' </summary>
  Private Sub ExibirGuiasTipoCalculos(competencia As DateTime)
    Dim mostrarGuias = grids.Any(Function(x) x.PossuiVerbasNoGrid)

    ' A Nothing _dataBloqueio skips the lock comparison thanks to OrElse.
    If (_dataBloqueio Is Nothing OrElse competencia < _dataBloqueio) AndAlso competencia < _dataReferencia Then
      For Each gridFicha In grids
        If Not _tabTipoCalculos.TabPages.Contains(gridFicha.Pagina) Then
          _tabTipoCalculos.TabPages.Add(gridFicha.Pagina)
        End If
      Next

      DefinirTabAtivaPeloSistema(_tabTipoCalculos.TabPages(0))
    Else
      Dim guiasRemover = New List(Of TabPage)
      Dim guiaAtivada As Boolean

      If mostrarGuias Then
        For Each gridFicha In grids
          If gridFicha.PossuiVerbasNoGrid Then
            If Not _tabTipoCalculos.TabPages.Contains(gridFicha.Pagina) Then
              _tabTipoCalculos.TabPages.Add(gridFicha.Pagina)
            End If

            ' The first grid with rows, in creation order, becomes the default selection.
            If Not guiaAtivada Then
              DefinirTabAtivaPeloSistema(gridFicha.Pagina)
              guiaAtivada = True
            End If
          Else
            guiasRemover.Add(gridFicha.Pagina)
          End If
        Next

        For Each tabRemover In guiasRemover
          _tabTipoCalculos.TabPages.Remove(tabRemover)
        Next

        ' The user's earlier choice wins if its page survived the removal; otherwise the system's
        ' selection becomes the remembered one.
        If _tabSelecionadaPorUsuario IsNot Nothing AndAlso _tabTipoCalculos.TabPages.Contains(_tabSelecionadaPorUsuario) Then
          Dim indiceTabPagesUsuario = _tabTipoCalculos.TabPages.IndexOf(_tabSelecionadaPorUsuario)
          DefinirTabAtivaPeloSistema(_tabTipoCalculos.TabPages(indiceTabPagesUsuario))
        Else
          _tabSelecionadaPorUsuario = _tabTipoCalculos.SelectedTab
        End If
      Else
        Limpar(False)
      End If
    End If

    ' Shown only when no grid has rows and the database check found no record.
    _fichaFinanceiraForm.lblSemFichas.Visible = Not mostrarGuias And Not _haFichaFinanceira
  End Sub

  Private Sub CriarGuiasTipoCalculos()
    Dim tiposCalculo = (New Global.GP.DAO.TipoCalculoDAO().Obter()).ToList()
    ' Removes the existing first page, so TabPages(0) afterwards is the first generated
    ' calculation type.
    _tabTipoCalculos.TabPages.RemoveAt(0)

    For Each tipoCalculoItem In tiposCalculo
      CriaTabTipoCalculo(tipoCalculoItem)

      ' Tabs follow insertion order, so type 90 sits right after type 3 and type 91 right after
      ' type 10, whatever their Ordem values.
      If tipoCalculoItem.CdTipoCalculo = 3 Then
        CriaTabTipoCalculo(New TipoCalculoModel() With {
          .CdTipoCalculo = 90,
          .DsTipoCalculo = "Férias Indenizados na Rescisão",
          .Ordem = 5,
          .TemSequencia = True})
      End If

      If tipoCalculoItem.CdTipoCalculo = 10 Then
        CriaTabTipoCalculo(New TipoCalculoModel() With {
          .CdTipoCalculo = 91,
          .DsTipoCalculo = "Salário Retroativo",
          .Ordem = 6,
          .TemSequencia = True})
      End If
    Next

    DefinirTabAtivaPeloSistema(_tabTipoCalculos.TabPages(0))
  End Sub

  Private Sub CriaTabTipoCalculo(modeloTipoCalculo As TipoCalculoModel)
    Dim tabPage = New TabPage(modeloTipoCalculo.DsTipoCalculo)

    tabPage.BackColor = SystemColors.Control
    tabPage.Padding = New Padding(0)
    _tabTipoCalculos.TabPages.Add(tabPage)

    ' The page is added before the grid is built, and the grid receives that page, its TabIndex
    ' and this instance.
    Dim gridFicha = New clsFichaFinanceiraGrid(_fichaFinanceiraForm, modeloTipoCalculo, _tabTipoCalculos, tabPage, tabPage.TabIndex, _gridVerbasBase,
                                           _verbaSalarioHora1017, _verbaSalarioHora1198, _verbaProventos, _verbaDescontos, _verbaSubDesconto, _verbaVantagens, _verbaSubVantagem,
                                           _verbaLiquido, _verbaLiquidoParcial, _atualizarTotalizadores, _usuarioPermissaoGravar, Me)
    grids.Add(gridFicha)
  End Sub

  ''' <summary>
  ''' Collects grids that have rows but a zero ValorMensal and lists their descriptions in one
  ''' prompt; answering Yes continues the save, and an empty list returns True.
  ''' </summary>
  Private Function ValidarVerbasSalarios() As Boolean
    Dim tiposCalculoSemHora = New List(Of TipoCalculoModel)

    For Each gridFicha In grids
      If gridFicha.PossuiVerbasNoGrid AndAlso gridFicha.ValorMensal = 0 Then
        tiposCalculoSemHora.Add(gridFicha.TipoCalculo)
      End If
    Next

    If tiposCalculoSemHora.Any() Then
      Dim texto = $"Salário Hora não informado para os tipos de cálculos:{vbNewLine}{vbNewLine}"

      For Each tipoCalculoSemHora In tiposCalculoSemHora
        texto &= $"   - {tipoCalculoSemHora.DsTipoCalculo}{vbNewLine}"
      Next

      Return supFMsgBox($"{texto}{vbNewLine}Confirma gravação?", vbQuestion + vbYesNo, 0) = vbYes
    End If

    Return True
  End Function

  ''' <summary>
  ''' Queries ControleProcesso per grid for a cdTipoProcesso 5 row matching matricula, contract,
  ''' competencia and type, stopping at the first hit. A hit asks whether to continue; otherwise
  ''' deletion asks for confirmation and saving returns True. Every grid's Filtro must be
  ''' non-Nothing.
  ''' </summary>
  Private Function ValidarIntegracaoContabil(Optional exclusao As Boolean = False) As Boolean
    Const tbAlvoDB As Integer = 0
    Dim rs As DAORecordset
    Dim possuiIntegracaoContabil As Boolean = False

    For Each gridFicha In grids
      Dim filtro = gridFicha.Filtro
      ' The text is parsed as a number so it is written without leading zeros, e.g. "00123"
      ' becomes 123 in the SQL.
      Dim matriculaNumerica = Decimal.Parse(filtro.Matricula, NumberStyles.Number, CultureInfo.InvariantCulture)

      If supCreateRecordset($"
SELECT TOP 1 1 
FROM ControleProcesso
where cdMatricula = {matriculaNumerica.ToString(CultureInfo.InvariantCulture)}
  and sqContrato = {filtro.Contrato}
  and dtCompetencia = #{filtro.Competencia.ToString("MM/dd/yyyy")}#
  and tpCalculo = {gridFicha.TipoCalculo.CdTipoCalculo}
  and cdTipoProcesso = 5", tbAlvoDB, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rs) = 0 Then
        ' A zero return from supCreateRecordset means the query failed, so the ODBC error message
        ' is thrown.
        Throw New Exception(glbMensagemErroODBC)
      End If

      ' Any returned row means integration exists.
      possuiIntegracaoContabil = Not rs.EOF
      rs.Close()

      If possuiIntegracaoContabil Then Exit For
    Next

    Return If(possuiIntegracaoContabil,
                   supFMsgBox("Funcionário possui Integração Contábil." & vbCr & vbCr & "Deseja continuar?", vbQuestion + vbYesNo, 0) = vbYes,
                   If(exclusao, supConfirmaExclusao(), True))
  End Function

  ''' <summary>
  ''' Returns True only for a non-null, non-empty DAO result; otherwise the function ends without
  ''' Return and yields False.
  ''' </summary>
  Private Function VerificarSeExisteFichaporMatricula(matricula As String, contrato As Integer, competencia As DateTime) As Boolean
    Dim fichas = _fichaFinanceiraDAO.VerificarSeExisteFichaPorMatricula(matricula, contrato, competencia, 0)

    If Not IsNull(fichas) AndAlso fichas.Count > 0 Then
      Return True
    End If
  End Function

  ''' <summary>
  ''' The flag brackets the SelectedTab assignment, so a DefinirTabAtiva call made during this
  ''' change keeps the user's remembered tab.
  ''' </summary>
  Private Sub DefinirTabAtivaPeloSistema(tabAtiva As TabPage)
    _tabSelecionadaHeAcaoSistema = True
    _tabTipoCalculos.SelectedTab = tabAtiva
    _tabSelecionadaHeAcaoSistema = False
  End Sub
End Class
