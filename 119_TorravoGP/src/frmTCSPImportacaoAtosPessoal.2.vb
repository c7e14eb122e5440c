' Prepares the TCE-SP personnel-acts import screen. On load it resolves the grouped-company
' context, decides whether the form may be edited, and fills the entity and separator combos. If
' the form is locked (an import already exists or the company is a grouped member), it loads the
' saved mappings from TCE cargos and functions to GP codes. It reads them from the grouping
' company's database and shows them in read-only grids. The shared empresaAgrupada and
' empresasAgrupadas must be set before LimparForm runs, because both the locking decision and the
' mapping load read them.
Imports System.Data.Odbc
Imports GP.DAO
Imports GP.Dominio
Imports VBLibrary
Imports SULibrary

Partial Public Class frmTCSPImportacaoAtosPessoal
  Inherits frmBase

  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents mskDtCompetencia As SUControls.SUMask
  Public WithEvents suMasknmArquivoAgentesPublicos As SUControls.SUMask
  Public WithEvents suMasknmArquivoFuncoes As SUControls.SUMask
  Public WithEvents suMasknmArquivoCargos As SUControls.SUMask
  Public WithEvents suMasknmArquivoAtosNormativos As SUControls.SUMask
  Public WithEvents suMasknmArquivoHistoricoLotacoes As SUControls.SUMask
  Public WithEvents suMasknmArquivoLotacoes As SUControls.SUMask
  Public WithEvents cmd As SUControls.SUCommonDialog
  Public WithEvents cboEntidade As SUControls.SUComboBox
  Public WithEvents lblCboEntidade As SUControls.SULabel
  Public WithEvents btnAtualizaBaixaLogica As SUControls.SUFocuslessButton
  Public WithEvents trgCargos As SUControls.SUGrid
  Public WithEvents trgFuncoes As SUControls.SUGrid
  Public WithEvents cboTipoSeparador As SUControls.SUComboBox
  Public WithEvents lblCboTipoSeparador As SUControls.SULabel
  Public WithEvents chkUtilizaCodigoPorEmpresa As SUControls.SUCheckBox
  Public WithEvents mskQuantidadeCaracteres As SUControls.SUMask
  Public WithEvents trgAtoNormativo As SUControls.SUGrid
  Public WithEvents lblMensagemInformativa As SUControls.SULabel
  Public WithEvents SuLabel1 As SUControls.SULabel

  ''' <summary>
  ''' The order matters: grouped-company state is initialized before LimparForm, which queries it
  ''' and may append to the company list.
  ''' </summary>
  Private Sub frmTCSPImportacaoAtosPessoal_Load()

    ajustaPropriedadesPadrao(Me)
    supCentralizaForm(Me)

    InicializarEmpresasAgrupadas()
    LimparForm()
    CarregarEntidades()
    CarregarTiposSeparadores()

  End Sub

  Private Sub InicializarEmpresasAgrupadas()
    empresaAgrupada.Inicializa(glbCdEmpresa)
    empresasAgrupadas = empresaAgrupada.ObterListaEmpresasAgrupadas()
  End Sub

  Private Sub CarregarTiposSeparadores()
    ' Each enum value adds one item, with its description as the text and its integer value in
    ' ItemData, so a selection maps back to the enum.
    For Each tipoSeparador As Object In System.Enum.GetValues(GetType(Enums.TipoSeparadorEmpresaCodigoCsvTce))
      Dim descricao = CType(CInt(tipoSeparador), Enums.TipoSeparadorEmpresaCodigoCsvTce).GetDescription()
      cboTipoSeparador.AddItem(descricao, -1)
      ' Items.Count - 1 addresses the item that AddItem just appended.
      cboTipoSeparador.ItemData(cboTipoSeparador.Items.Count - 1) = CInt(tipoSeparador)
    Next
  End Sub

  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    LimparForm()
  End Sub

  Private Sub CarregarEntidades()

    Dim rsEntidades = New clsAudepDao().BuscarTodasEntidades()

    Do While Not rsEntidades.EOF
      ' The code is padded to five digits, e.g. 42 becomes "00042 - name", the layout
      ' ObterCodigoEntidadeSelecionada parses.
      cboEntidade.AddItem(VB6Methods.Format6(rsEntidades.Fields("cdEntidade").AsInteger, "00000", 0, 0) & " - " & _
                          rsEntidades.Fields("dsEntidade").AsString, -1)
      rsEntidades.MoveNext()
    Loop

    PosicionarEntidade()

  End Sub

  Private Sub PosicionarEntidade()
    ' An entity is auto-selected only when the list holds exactly one; otherwise the user must
    ' choose.
    If cboEntidade.ListCount = 1 Then
      cboEntidade.ListIndex = 0
    End If
  End Sub

  Private Function ObterCodigoEntidadeSelecionada() As Integer
    ' Takes the five-digit prefix written by CarregarEntidades, e.g. "00042 - name" gives 42; the
    ' text must be at least five characters long, so an entity has to be selected.
    Return CInt(Val(cboEntidade.Text.Substring(0, 5)))
  End Function

  Private Sub LimparForm()
    Dim tceSpBaixaLogicaDAO As New TceSpBaixaLogicaDAO(glbDatabaseEmpresaODBC)
    ' The result is true only for a company that is not the grouping company and has a grouping
    ' company code above zero; grouping and standalone companies stay false.
    Dim eEmpresaAgrupada As Boolean = Not empresaAgrupada.EhEmpresaAgrupadora()
    If (eEmpresaAgrupada) Then
      eEmpresaAgrupada = empresaAgrupada.CodigoEmpresaAgrupadora() > 0
    End If

    ' The form is unlocked only for a non-member company while implantation is still permitted.
    If (Not eEmpresaAgrupada) AndAlso tceSpBaixaLogicaDAO.PermitirImplantacao() Then
      LiberarFormulario()
    Else
      BloquearFormulario()

      Dim permiteExcluirImportacao = tceSpBaixaLogicaDAO.PermitirExcluirImportacao()
      ' Deleting the import is offered only when the DAO allows it and the company is not a
      ' grouped member.
      sbbButtonBar.ButtonVisible("Exclui") = permiteExcluirImportacao And Not eEmpresaAgrupada

      ' Messages in priority order: grouped member, then data already sent (deletion not allowed),
      ' then an existing import that can be deleted.
      If (eEmpresaAgrupada) Then
        lblMensagemInformativa.Text = "Esta funcionalidade somente pode ser utilizada através da empresa agrupadora."
      ElseIf (Not permiteExcluirImportacao) Then
        lblMensagemInformativa.Text = "Já foram enviados dados ao TCE"
      Else
        lblMensagemInformativa.Text = "Importação já foi realizada, exclua a importação atual para realizar nova importação."
      End If

      lblMensagemInformativa.Visible = True
      sbbButtonBar.ButtonVisible("Limpa") = False
      CarregarInformacoesDePara()
    End If
  End Sub

  Private Sub CarregarInformacoesDePara()
    ' This defaults to the current company; for a grouped member it switches to the grouping
    ' company, so mappings come from that company's database.
    Dim codigoEmpresa = glbCdEmpresa
    Dim eEmpresaAgrupada As Boolean = False

    If (Not empresaAgrupada.EhEmpresaAgrupadora()) Then
      Dim codigoEmpresaAgrupadora = empresaAgrupada.CodigoEmpresaAgrupadora()
      If (codigoEmpresaAgrupadora > 0) Then
        codigoEmpresa = CShort(codigoEmpresaAgrupadora)
        eEmpresaAgrupada = True
      End If
    End If

    Dim nomeFisicoDb = empresaAgrupada.BuscarNmFisicoEmpresa(codigoEmpresa)
    If (eEmpresaAgrupada) Then
      ' The grouping company is appended to the list passed to ObterNomeCargo; each locked
      ' LimparForm call appends it again.
      empresasAgrupadas.Add(New TceSpEmpresaAgrupadaDTO With {.Codigo = codigoEmpresa, .NomeFisicoDb = nomeFisicoDb})
    End If

    CarregarAtosNormativos(nomeFisicoDb)

    CarregarInformacoesDeParaCargosEFuncoes(nomeFisicoDb)
  End Sub

  Private Sub CarregarInformacoesDeParaCargosEFuncoes(ByVal nomeFisicoDb As String)
    ' Reads every mapping row from the database named nomeFisicoDb; Tipo "C" rows are cargos and
    ' "F" rows are functions.
    Dim informacoesCargosDeParaTCE As List(Of TceSpImportacaoCsvCargoFuncao) = New TceSpImportacaoCsvCargoFuncaoDAO(glbDatabaseEmpresaODBC).ObterTodos(Of TceSpImportacaoCsvCargoFuncao)("TCSPImportacaoCsvCargosFuncoes", Nothing, nomeFisicoDb).ToList()
    ' A fresh importer is built on each call, so the grid lists do not accumulate across reloads.
    _importadorCargos = New ImportadorCsvBaixaLogicaCargos()
    For Each linha In informacoesCargosDeParaTCE.Where(Function(x) x.Tipo = "C").ToList()
      _importadorCargos.CargosTCE.Add(New TceCsvCargos With {
                                      .CodigoDoCargo = linha.CodigoTce,
                                      .NomeDoCargo = linha.NomeTce,
                                      .EmpresaDoCargoGP = linha.EmpresaGp,
                                      .CodigoDoCargoGP = linha.CodigoGp,
                                      .NomeDoCargoGP = cargoDao.ObterNomeCargo(linha.CodigoGp, linha.EmpresaGp, empresasAgrupadas, True)
                                      })
    Next

    ' The cargos tab is shown only when mappings exist; the grid's row count equals the list size
    ' and its editing is disabled.
    suTabImportacao.TabVisible(2) = _importadorCargos.CargosTCE.Count > 0
    If (_importadorCargos.CargosTCE.Count > 0) Then
      trgCargos.Rows = _importadorCargos.CargosTCE.Count
      trgCargos.Editable = False
      trgCargos.Refresh(0)
    End If

    _importadorFuncoes = New ImportadorCsvBaixaLogicaFuncoes()
    For Each linha In informacoesCargosDeParaTCE.Where(Function(x) x.Tipo = "F").ToList()
      _importadorFuncoes.FuncoesTCE.Add(New TceCsvFuncoes With
                                       {
                                       .CodigoDaFuncao = linha.CodigoTce,
                                       .NomeDaFuncao = linha.NomeTce,
                                       .EmpresaDaFuncaoGP = linha.EmpresaGp,
                                       .CodigoDaFuncaoGP = linha.CodigoGp,
                                       .NomeDaFuncaoGP = cargoDao.ObterNomeCargo(linha.CodigoGp, linha.EmpresaGp, empresasAgrupadas, False)
                                       })
    Next

    ' Same rule for functions: the tab is hidden when there are no "F" rows, and the grid is
    ' read-only.
    suTabImportacao.TabVisible(3) = _importadorFuncoes.FuncoesTCE.Count > 0
    If (_importadorFuncoes.FuncoesTCE.Count > 0) Then
      trgFuncoes.Rows = _importadorFuncoes.FuncoesTCE.Count
      trgFuncoes.Editable = False
      trgFuncoes.Refresh(0)
    End If
  End Sub

End Class
