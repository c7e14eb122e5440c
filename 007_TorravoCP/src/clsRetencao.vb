' Manages the retentions grid of a commitment screen. It builds the grid layouts, checks each
' edited cell against retention, account and installment data, keeps the total and balance labels
' current, and writes rows to RetencaoEmpenho with their control and detail records. The host
' calls InicializaVariaveis (or InicializaVariaveisConsulta for read-only use) first, then sets
' the write-only properties, and calls InicializaRateio when a contribution breakdown is wanted.
' With RateioControleRet on, a second grid shows the breakdown of one retention row, while
' glfAliquotasRetencao keeps every retention's breakdown rows. Many routines share and move the
' cursor of the retention row container.
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class clsRetencao

    ''' <summary>
    ''' Wraps the retention grid with its row container Dados. Validators, tooltips, event handlers
    ''' and save routines all read or write the current row of Dados, so its cursor is state they
    ''' share; routines that must not disturb it bracket their work with SaveIndex and LoadIndex.
    ''' </summary>
    Private WithEvents glfGridDataRetencao As New clsGridData
    ''' <summary>
    ''' Same control as glfGridDataRetencao.Grid, held WithEvents so the CellChange, ClickExt,
    ''' RowDelete, RowChange and Leave handlers below receive its events.
    ''' </summary>
    Private WithEvents glfGridRetencao As SUGrid
    Private WithEvents glfGridVenctos As SUGrid
    ''' <summary>
    ''' Persists RetencaoEmpenho rows. Gravar empties and refills its Data from the grid on every
    ''' call, so rows added to it elsewhere (RowChange only inserts blank rows to match the grid
    ''' count) do not survive into the saved set.
    ''' </summary>
    Private glfContainerGravacao As New clsContainerDB
    ''' <summary>
    ''' Screen mode. It chooses the idEmpenho written by Gravar (1, or 2 for the two extra-document
    ''' modes), turns on the extra-document account check, triggers the delete done before saving a
    ''' re-emission, and skips Gravar's contribution check in consultation and extra-document
    ''' emission.
    ''' </summary>
    Private glfTipoFormularioRetencao As enumFormularioRetencao
    Private glfGridDataVencto As New clsGridData
    ''' <summary>
    ''' Frame around the installment picker grid; the retention grid's Leave handler does not open
    ''' the breakdown while this frame is visible.
    ''' </summary>
    Private glfFrameVenctoParcela As VB6Frame
    ''' <summary>
    ''' Read by subInicializaGrid, so AlteracaoRetencao must be set before InicializaVariaveis. When
    ''' True, the grid gains the previous-code and sequence columns, only the retention code stays
    ''' editable, and funValidaGravacaoRetencao stops after the duplicate check.
    ''' </summary>
    Private glfAlteracaoContaRetencao As Boolean

    ''' <summary>
    ''' Wraps the breakdown grid. It holds only the rows of one retention at a time, copied from
    ''' glfAliquotasRetencao with the filter cdRetencaoR = code, and edits are copied back into that
    ''' store on Leave or on Up/Down navigation.
    ''' </summary>
    Private glfGridDataRetRateio As New clsGridData
    Private WithEvents glfGridRetRateio As SUGrid
    Private glfFrameRetRateio As VB6Frame
    Private glfLabelRetenRateio As VB6Label
    ''' <summary>
    ''' Breakdown rows of all retentions on the grid, with the same fields as the breakdown grid and
    ''' keyed by cdRetencaoR. Gravar and ValidaRateioRetencao read this store, not the grid, so grid
    ''' edits count only after they have been copied back here.
    ''' </summary>
    Private glfAliquotasRetencao As New clsContainer
    ''' <summary>
    ''' Writes and reads DetalhamentoRetencao. It serves both single-row inserts and selects, so
    ''' each user sets Servico, re-initializes or empties Data before using it.
    ''' </summary>
    Private glfContainerGravacaoRateio As New clsContainerDB
    ''' <summary>
    ''' Row of the retention grid whose breakdown is on screen. The breakdown handlers jump to this
    ''' index because the retention cursor may point elsewhere when they run; 0 means no row has
    ''' been chosen.
    ''' </summary>
    Private glfGridRetencaoIndex As Integer
    Private glfRateioControleRet As Boolean

    Private glflblVlVencimento As VB6Label
    Private glflblVencimento As VB6Label
    Private glflblVlEmpenho As VB6Label
    Private glflblVlRetencoes As VB6Label
    Private glflblVlSaldo As VB6Label

    ''' <summary>
    ''' Loaded with the values for one calculation or insert and then replaced by a new instance, so
    ''' properties set for one row do not carry into the next.
    ''' </summary>
    Private glfClsControleRetencao As New clsControleRetencao

    Private glfcdUnidadeGestora As Integer
    Private glfdtMovimento As Date
    Private glfDtVctoEmpenho As Date
    ''' <summary>
    ''' Installments of the commitment, read through their dtVencto and vlParcela fields. Due-date
    ''' validation, the installment label, the picker grid and funValidaValoresVencimento all read
    ''' this container.
    ''' </summary>
    Private glfVencimentos As New clsContainer
    Private glfCategoriaEmpenho As Short
    ''' <summary>
    ''' Account of the extra document being issued; 0 disables the check that a retention account
    ''' must differ from it.
    ''' </summary>
    Private glfContaExtra As Integer
    ''' <summary>
    ''' Movement value. It caps the retention total and is the base from which the balance label is
    ''' computed.
    ''' </summary>
    Private glfValorLiquidacaoEmpenho As Decimal

    ''' <summary>
    ''' Helper that answers, by nature of expense, whether contribution breakdown and the
    ''' pension-regime screens are allowed. InicializaVariaveis initializes it with exercise, state
    ''' and creation unit.
    ''' </summary>
    Private locclsDetContribuicaoPrev As New clsDetContribuicoesPrev
    ''' <summary>
    ''' Nature of expense used to derive the contribution type in GravarAliquotaLiquidacao. Only the
    ''' seven-argument overload sets it, and InicializaVariaveis clears it, so a value set once
    ''' stays in force for later calls until then.
    ''' </summary>
    Private glfCdNaturezaDespesa As String

    Public WriteOnly Property FormularioExecucao As enumFormularioRetencao
        Set(parValue As enumFormularioRetencao)
            glfTipoFormularioRetencao = parValue
        End Set
    End Property


    ''' <summary>
    ''' The container held before is emptied before its reference is replaced, so any other holder
    ''' of that same object also finds it empty. subLimpaComponentes later empties the new container
    ''' the same way.
    ''' </summary>
    Public WriteOnly Property Vencimentos As clsContainer
        Set(parValue As clsContainer)
            If Not glfVencimentos Is Nothing Then
                glfVencimentos.DeleteAll()
                glfVencimentos = Nothing
            End If
            glfVencimentos = parValue
        End Set
    End Property

    ''' <summary>
    ''' Also disables the retention grid at once for the two advance categories, so the grid must
    ''' already be assigned by InicializaVariaveis. subValidateCellcdRetencao repeats the same
    ''' category test when a code is typed.
    ''' </summary>
    Public WriteOnly Property CategoriaEmpenho As Short
        Set(parValue As Short)
            glfCategoriaEmpenho = parValue
            glfGridRetencao.Enabled = Not (glfCategoriaEmpenho = Torravo.CP.enuCategoriaEmpenho.enuCatAdiantamento Or glfCategoriaEmpenho = Torravo.CP.enuCategoriaEmpenho.enuCatAdiantamento2)
        End Set
    End Property

    Public WriteOnly Property ContaExtra As Integer
        Set(parValue As Integer)
            glfContaExtra = parValue
        End Set
    End Property

    ''' <summary>
    ''' Exposes the grid's row container Dados, which also carries the lookup-only columns such as
    ''' level, account text and history text.
    ''' </summary>
    Public ReadOnly Property DadosRetencao() As clsContainer
        Get
            Return glfGridDataRetencao.Dados
        End Get
    End Property

    Public WriteOnly Property DtVctoEmpenho As Date
        Set(parValue As Date)
            glfDtVctoEmpenho = parValue
        End Set
    End Property

    Public WriteOnly Property DataMovimento As Date
        Set(parValue As Date)
            glfdtMovimento = parValue
        End Set
    End Property

    Public WriteOnly Property UnidadeGestora As Integer
        Set(parValue As Integer)
            glfcdUnidadeGestora = parValue
        End Set
    End Property

    ''' <summary>
    ''' The four label properties replace what InicializaVariaveis stored; valorLiquidacaoEmpenho
    ''' writes through lblVlEmpenho, and subCalculaLabels writes through the fields directly.
    ''' </summary>
    Property lblVlVencimento() As VB6Label
        Get
            Return glflblVlVencimento
        End Get
        Set(ByVal value As VB6Label)
            glflblVlVencimento = value
        End Set
    End Property

    Property lblVlEmpenho() As VB6Label
        Get
            Return glflblVlEmpenho
        End Get
        Set(ByVal value As VB6Label)
            glflblVlEmpenho = value
        End Set
    End Property

    Property lblVlRetencoes() As VB6Label
        Get
            Return glflblVlRetencoes
        End Get
        Set(ByVal value As VB6Label)
            glflblVlRetencoes = value
        End Set
    End Property

    Property lblvlSaldo() As VB6Label
        Get
            Return glflblVlSaldo
        End Get
        Set(ByVal value As VB6Label)
            glflblVlSaldo = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the formatted value to the commitment label at once, so the labels must already be
    ''' set. For instance 1234.5 is shown with grouping and two decimals, as 1,234.50 where the
    ''' locale groups with commas. The balance label changes only on the next subCalculaLabels.
    ''' </summary>
    Public WriteOnly Property valorLiquidacaoEmpenho As Decimal
        Set(parValue As Decimal)
            glfValorLiquidacaoEmpenho = parValue

            lblVlEmpenho.Caption = VB6Methods.Format6(parValue, "##,###,###,##0.00", 0, 0)
        End Set
    End Property

    Public WriteOnly Property AlteracaoRetencao() As Boolean
        Set(value As Boolean)
            glfAlteracaoContaRetencao = value
        End Set
    End Property

    ''' <summary>
    ''' The stored flag is the caller's value ANDed with the helper's answer, so assigning True can
    ''' still leave it False, and the helper must already be initialized by InicializaVariaveis. The
    ''' breakdown routines that test this flag do nothing, or simply return True, while it is False.
    ''' </summary>
    Public Property RateioControleRet() As Boolean
        Get
            Return glfRateioControleRet
        End Get
        Set(ByVal value As Boolean)
            'Habilita o rateio da retenção somente se a tela do empenho for para a UG do Ap.XXXX-PPA ou se o idContaControleRetencao for NÃO
            glfRateioControleRet = locclsDetContribuicaoPrev.HabilitaRateioControleRet() And value
        End Set
    End Property

    ''' <summary>
    ''' Runs from New, so the detail-record container is bound to DetalhamentoRetencao before
    ''' InicializaRateio or any save routine is called.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        InicializaGravacaoRateio()
    End Sub

    ''' <summary>
    ''' Must run before any other member, because the labels, grids and containers used everywhere
    ''' else are bound here. The retention grid is built in edit mode, and subLimpaComponentes then
    ''' clears the screen state, which writes to all five labels.
    ''' </summary>
    Public Sub InicializaVariaveis(parGridRetencoes As SUGrid,
                                   parVencimento As VB6Label,
                                   parVlVencimento As VB6Label,
                                   parvlEmpenho As VB6Label,
                                   parVlRetencoes As VB6Label,
                                   parvlSaldo As VB6Label,
                                   Optional ByVal parGridVenctos As SUGrid = Nothing,
                                   Optional ByVal parFrameVenctos As VB6Frame = Nothing,
                                   Optional ByVal parAlteracaoIndividualRestos As Boolean = False
                                   )

        ' The helper must be initialized before RateioControleRet is assigned, since that setter
        ' asks it whether breakdown is allowed.
        locclsDetContribuicaoPrev.Inicializa(glbExercicio, glbUFPrefeitura, glbCdUgCriacao)
        glfContainerGravacao.Inicializar("RetencaoEmpenho", enuBancoFinanceira.enuFinanceiro, TipoParametro.enuDAO)
        glfGridDataRetencao.Grid = parGridRetencoes
        glfGridRetencao = parGridRetencoes

        ' The installment picker is built only when the host supplies its grid; without it, the
        ' picker and its frame stay Nothing.
        If Not parGridVenctos Is Nothing Then
            glfGridDataVencto.Grid = parGridVenctos
            glfGridVenctos = parGridVenctos
            glfFrameVenctoParcela = parFrameVenctos
            subInicializaGridVenctoParcela()
        End If

        ' Labels are stored before subLimpaComponentes runs, because that routine sets their
        ' visibility and captions.
        glflblVlVencimento = parVlVencimento
        glflblVencimento = parVencimento
        glflblVlEmpenho = parvlEmpenho
        glflblVlRetencoes = parVlRetencoes
        glflblVlSaldo = parvlSaldo

        ' No editability or commitment kind is passed, so the defaults apply: editable grid,
        ' normal commitment, numeric retention code.
        subInicializaGrid(parAlteracaoIndividualRestos:=parAlteracaoIndividualRestos)

        Call subLimpaComponentes()
        glfCdNaturezaDespesa = String.Empty
    End Sub

    ''' <summary>
    ''' Binds the breakdown grid, frame and label and builds the grid layout. The frame stays hidden
    ''' until subHabilitaRateioRet shows it for an eligible row. Editability is copied from the
    ''' retention grid, so call this after InicializaVariaveis.
    ''' </summary>
    Public Sub InicializaRateio(parGridRetRateio As SUGrid, parFrameRetRateio As VB6Frame, parLabelRetRateio As VB6Label)

        ' Binds the detail container to DetalhamentoRetencao again, the same binding New made.
        InicializaGravacaoRateio()
        glfGridDataRetRateio.Grid = parGridRetRateio
        glfGridRetRateio = parGridRetRateio

        glfFrameRetRateio = parFrameRetRateio
        glfLabelRetenRateio = parLabelRetRateio
        subInicializaGridRateio()
        glfFrameRetRateio.Visible = False
    End Sub

    Public Sub InicializaGravacaoRateio()
        glfContainerGravacaoRateio.Inicializar("DetalhamentoRetencao", enuBancoFinanceira.enuFinanceiro, TipoParametro.enuDAO)
    End Sub

    ''' <summary>
    ''' Defines the breakdown fields and columns. The master store glfAliquotasRetencao takes the
    ''' same field set, so slices can be copied between the two with LoadFromContainer. Ends by
    ''' clearing all breakdown state.
    ''' </summary>
    Public Sub subInicializaGridRateio()
        If glfGridDataRetRateio.Grid Is Nothing Then
            Call supSMsgBox("O grid dos rateios de aliquotas de retenções não foi informado.", vbInformation)
            Exit Sub
        End If
        ' The three hidden R fields tie each breakdown row to its retention: its code, its
        ' description, and its value, which caps the sum of the row amounts.
        glfGridDataRetRateio.Dados.AddField("cdRetencaoR", enuContainerDataType.enuContainerNumeric)
        glfGridDataRetRateio.Dados.AddField("dsRetencaoR", enuContainerDataType.enuContainerString)
        glfGridDataRetRateio.Dados.AddField("VlRetencaoR", enuContainerDataType.enuContainerCurrency)
        glfGridDataRetRateio.Dados.AddField("VlBaseCalculo", enuContainerDataType.enuContainerCurrency)
        glfGridDataRetRateio.Dados.AddField("VlAliquota", enuContainerDataType.enuContainerCurrency)
        glfGridDataRetRateio.Dados.AddField("VlRateio", enuContainerDataType.enuContainerCurrency)

        glfGridDataRetRateio.CarregaColunasContainer(glfGridDataRetRateio.Dados)

        glfGridDataRetRateio.ColunaPorNome("VlBaseCalculo").Titulo = "Base de Cálculo"
        glfGridDataRetRateio.ColunaPorNome("VlAliquota").Titulo = "Alíquota"
        glfGridDataRetRateio.ColunaPorNome("VlRateio").Titulo = "Valor"

        ' Base, rate and amount columns are editable only when the retention grid is.
        glfGridDataRetRateio.ColunaPorNome("VlBaseCalculo").Editavel = glfGridDataRetencao.Editavel
        glfGridDataRetRateio.ColunaPorNome("VlAliquota").Editavel = glfGridDataRetencao.Editavel
        glfGridDataRetRateio.ColunaPorNome("VlRateio").Editavel = glfGridDataRetencao.Editavel

        ' Registers this object as validator of the rate, amount and base cells; the
        ' subValidateCell and subAfterValidateCell functions for those columns carry the rules.
        glfGridDataRetRateio.ColunaPorNome("VlAliquota").subValidateCell = Me
        glfGridDataRetRateio.ColunaPorNome("VlAliquota").subAfterValidateCell = Me
        glfGridDataRetRateio.ColunaPorNome("VlRateio").subValidateCell = Me
        glfGridDataRetRateio.ColunaPorNome("VlRateio").subAfterValidateCell = Me
        glfGridDataRetRateio.ColunaPorNome("VlBaseCalculo").subValidateCell = Me
        glfGridDataRetRateio.ColunaPorNome("VlBaseCalculo").subAfterValidateCell = Me

        glfGridDataRetRateio.ColunaPorNome("VlBaseCalculo").Tamanho = 24
        glfGridDataRetRateio.ColunaPorNome("VlAliquota").Tamanho = 9
        glfGridDataRetRateio.ColunaPorNome("VlRateio").Tamanho = 12
        glfGridDataRetRateio.ColunaPorNome("VlAliquota").Mascara = "##0.00"
        glfGridDataRetRateio.ColunaPorNome("VlBaseCalculo").Mascara = "##,###,###,###,##0.00"
        glfGridDataRetRateio.ColunaPorNome("cdRetencaoR").Visivel = False
        glfGridDataRetRateio.ColunaPorNome("dsRetencaoR").Visivel = False
        glfGridDataRetRateio.ColunaPorNome("VlRetencaoR").Visivel = False

        ' Insert and delete on the breakdown follow the retention grid's editability, so a
        ' read-only retention grid gives a read-only breakdown.
        glfGridDataRetRateio.Editavel = glfGridDataRetencao.Editavel
        glfGridDataRetRateio.PermiteExcluirRegistros = glfGridDataRetRateio.Editavel
        glfGridDataRetRateio.PermiteInserirRegistros = glfGridDataRetRateio.Editavel

        glfGridDataRetRateio.ExcluirLinhaVaziaAoSair = True

        ' Registers this object for the notices after an insert and before a delete on the
        ' breakdown grid.
        glfGridDataRetRateio.subDepoisInserir = Me
        glfGridDataRetRateio.subAntesExcluir = Me

        glfGridDataRetRateio.MontaGrid()
        glfGridDataRetRateio.Grid.Enabled = True
        ' Copies only the field definitions into the master store; its rows come from CarregaGrid
        ' or from edits copied back on Leave.
        glfAliquotasRetencao.LoadFieldsFromContainer(glfGridDataRetRateio.Dados)

        Call subLimpaRateios()
    End Sub

    ''' <summary>
    ''' Resets the screen state: labels, category, extra account, dates, the control object, the
    ''' installments and the grid rows. The installment label and its caption are shown only when
    ''' glbUsaVencimento is on. subCalculaLabels at the end changes nothing, since it needs at least
    ''' one row.
    ''' </summary>
    Sub subLimpaComponentes()
        glflblVlVencimento.Visible = glbUsaVencimento
        glflblVencimento.Visible = glbUsaVencimento
        glflblVlVencimento.Caption = ""
        glflblVlEmpenho.Caption = ""
        glflblVlRetencoes.Caption = ""
        glflblVlSaldo.Caption = ""
        glfCategoriaEmpenho = 0
        glfContaExtra = 0
        glfdtMovimento = NullDate
        glfDtVctoEmpenho = NullDate
        ' A fresh control object drops any values left from a validation or a save.
        glfClsControleRetencao = New clsControleRetencao
        glfVencimentos.DeleteAll()
        glfGridDataRetencao.Dados.DeleteAll()
        glfGridDataRetencao.Atualiza()

        ' Breakdown clearing touches the breakdown label set by InicializaRateio, so it only runs
        ' while the flag is on.
        If glfRateioControleRet Then
            subLimpaRateios()
        End If

        subCalculaLabels()
    End Sub

    ''' <summary>
    ''' Empties the breakdown slice, the master store and its label, and sets the remembered row
    ''' index back to 0, meaning no retention row is selected.
    ''' </summary>
    Public Sub subLimpaRateios()
        glfGridDataRetRateio.Dados.DeleteAll()
        glfGridDataRetRateio.Atualiza()
        glfLabelRetenRateio.Caption = vbNullString
        glfAliquotasRetencao.DeleteAll()
        glfGridRetencaoIndex = 0
    End Sub

    ''' <summary>
    ''' Builds the read-only installment picker with a due-date column and an amount column; its
    ''' rows are loaded from glfVencimentos by subCarregaGridVenctoParcela each time the picker
    ''' opens.
    ''' </summary>
    Private Sub subInicializaGridVenctoParcela()

        glfGridDataVencto.Dados.AddField("dtVencto", enuContainerDataType.enuContainerDate)
        glfGridDataVencto.Dados.AddField("vlParcela", enuContainerDataType.enuContainerCurrency)

        glfGridDataVencto.AdicionaColuna("dtVencto", enuGridColumnType.enuGridData, "")
        glfGridDataVencto.AdicionaColuna("vlParcela", enuGridColumnType.enuGridCurrency, "")

        With glfGridDataVencto.ColunaPorNome("dtVencto")
            .Tamanho = 15
            .Titulo = "Vencto.Liq."
            .Editavel = False
            .AlinhamentoTitulo = SUGridAlignment.__SUCENTER
            .AlinhamentoConteudo = SUGridAlignment.__SUCENTER
            .Visivel = True
        End With
        With glfGridDataVencto.ColunaPorNome("vlParcela")
            .Tamanho = 15
            .Titulo = "Valor"
            .Editavel = False
            .AlinhamentoTitulo = SUGridAlignment.__SUCENTER
            .AlinhamentoConteudo = SUGridAlignment.__SUCENTER
            .Visivel = True
        End With

        glfGridDataVencto.MontaGrid()
        glfGridDataVencto.Grid.Enabled = True
    End Sub

    ''' <summary>
    ''' Adds the fields and sets the columns of the retention grid. The field set depends on the
    ''' mode: edit mode gets a numeric retention code, while consultation gets a text code plus the
    ''' liquidation sequence, liquidation date and sub-commitment sequence. Does nothing but show a
    ''' message when no grid is assigned.
    ''' </summary>
    Private Sub subInicializaGrid(Optional ByVal parGridEditavel As Boolean = True,
                                  Optional ByVal paridEmpenho As enumIdEmpenho = enumIdEmpenho.enuEmpenho,
                                  Optional ByVal parAlteracaoIndividualRestos As Boolean = False)
        If glfGridDataRetencao.Grid Is Nothing Then
            Call supSMsgBox("O grid das retenções não foi informado!", vbInformation)
        Else
            ' The liquidation sequence comes first in consultation so it shows as the leading
            ' column.
            If parGridEditavel = False Then
                glfGridDataRetencao.Dados.AddField("nrSequenciaLiquidacao", enuContainerDataType.enuContainerNumeric)
            End If
            If parGridEditavel = False Then
                glfGridDataRetencao.Dados.AddField("cdRetencao", enuContainerDataType.enuContainerString)
            Else
                glfGridDataRetencao.Dados.AddField("cdRetencao", enuContainerDataType.enuContainerNumeric)
            End If

            glfGridDataRetencao.Dados.AddField("dsRetencao", enuContainerDataType.enuContainerString)
            glfGridDataRetencao.Dados.AddField("cdConta", enuContainerDataType.enuContainerNumeric)
            glfGridDataRetencao.Dados.AddField("Nivel", enuContainerDataType.enuContainerString)
            glfGridDataRetencao.Dados.AddField("dsPlanoConta", enuContainerDataType.enuContainerString)
            glfGridDataRetencao.Dados.AddField("dtVencimento", enuContainerDataType.enuContainerDate)
            glfGridDataRetencao.Dados.AddField("dtPrevisaoVencimento", enuContainerDataType.enuContainerDate)
            glfGridDataRetencao.Dados.AddField("idClassificacao", enuContainerDataType.enuContainerNumeric)
            ' Example: a consultation of a normal commitment adds dtLiquidacao; a consultation of
            ' a reinforcement (enuReforco) does not, and shows only the sequence, titled as a
            ' launch.
            If paridEmpenho = enumIdEmpenho.enuEmpenho And (parGridEditavel = False Or glfAlteracaoContaRetencao) Then
                'Inclui o campo dtLiquidacao somente se a tela de retenções estiver sendo utilizada como forma de consulta, 
                'ou se for alteração da Conta de Retenção
                glfGridDataRetencao.Dados.AddField("dtLiquidacao", enuContainerDataType.enuContainerDate)
                ' Alteration mode needs the previous code and both sequences to identify each
                ' stored row; these columns stay hidden.
                If glfAlteracaoContaRetencao = True Then
                    glfGridDataRetencao.Dados.AddField("cdRetencaoAnterior", enuContainerDataType.enuContainerNumeric)
                    glfGridDataRetencao.Dados.AddField("nrSequenciaLiquidacao", enuContainerDataType.enuContainerNumeric)
                    glfGridDataRetencao.Dados.AddField("nrSequenciaPagamento", enuContainerDataType.enuContainerNumeric)
                End If
            End If
            glfGridDataRetencao.Dados.AddField("VlRetencao", enuContainerDataType.enuContainerCurrency)
            glfGridDataRetencao.Dados.AddField("cdHistoricoPadrao", enuContainerDataType.enuContainerNumeric)
            glfGridDataRetencao.Dados.AddField("dsHistoricoPadrao", enuContainerDataType.enuContainerString)
            glfGridDataRetencao.Dados.AddField("dsComplHistorico", enuContainerDataType.enuContainerString)
            glfGridDataRetencao.Dados.AddField("cdUnidadeGestora", enuContainerDataType.enuContainerNumeric)
            glfGridDataRetencao.Dados.AddField("dtAnoEmissao", enuContainerDataType.enuContainerNumeric)
            glfGridDataRetencao.Dados.AddField("idTipo", enuContainerDataType.enuContainerNumeric)
            glfGridDataRetencao.Dados.AddField("idTipoPlanoPrevidenciario", enuContainerDataType.enuContainerNumeric)
            If parGridEditavel = False Then 'O campo nrSequencia Sub Empenho só é adicionado no caso deste formulário ser usado para consulta.
                glfGridDataRetencao.Dados.AddField("nrSequenciaSubempenho", enuContainerDataType.enuContainerNumeric)
            End If
            ' Level, account text, history text, retention text, forecast date and classification
            ' are lookup values filled by the validators and loaders; they are flagged
            ' MemoryField.
            glfGridDataRetencao.Dados.FieldByName("Nivel").MemoryField = True
            glfGridDataRetencao.Dados.FieldByName("dsPlanoConta").MemoryField = True
            glfGridDataRetencao.Dados.FieldByName("dsHistoricoPadrao").MemoryField = True
            glfGridDataRetencao.Dados.FieldByName("dsRetencao").MemoryField = True
            glfGridDataRetencao.Dados.FieldByName("dtPrevisaoVencimento").MemoryField = True
            glfGridDataRetencao.Dados.FieldByName("idClassificacao").MemoryField = True

            ' Columns are created from the fields added above, so every field must exist before
            ' this call; all column settings below look columns up by name.
            glfGridDataRetencao.CarregaColunasContainer(glfGridDataRetencao.Dados)


            ' In consultation, the sequence column title depends on the commitment kind and it is
            ' read-only.
            If parGridEditavel = False Then
                If paridEmpenho = enumIdEmpenho.enuReforco Then
                    glfGridDataRetencao.ColunaPorNome("nrSequenciaLiquidacao").Titulo = "Lançamento"
                Else
                    glfGridDataRetencao.ColunaPorNome("nrSequenciaLiquidacao").Titulo = "Lanç. Liquidação"
                End If
                glfGridDataRetencao.ColunaPorNome("nrSequenciaLiquidacao").Editavel = parGridEditavel
                glfGridDataRetencao.ColunaPorNome("nrSequenciaLiquidacao").SaiVazio = True
                glfGridDataRetencao.ColunaPorNome("nrSequenciaLiquidacao").SaiZerado = True
                glfGridDataRetencao.ColunaPorNome("nrSequenciaLiquidacao").Tamanho = 15
            End If

            'Inclui o campo dtLiquidacao somente se a tela de retenções estiver sendo utilizada como forma de consulta,  
            'ou se for alteração da Conta de Retenção
            If paridEmpenho = enumIdEmpenho.enuEmpenho And (parGridEditavel = False Or glfAlteracaoContaRetencao) Then
                ' The date column is read-only in consultation; in alteration mode it is locked
                ' again further below.
                glfGridDataRetencao.ColunaPorNome("dtLiquidacao").Titulo = "Data"
                glfGridDataRetencao.ColunaPorNome("dtLiquidacao").Tamanho = 17
                glfGridDataRetencao.ColunaPorNome("dtLiquidacao").Editavel = parGridEditavel
                glfGridDataRetencao.ColunaPorNome("dtLiquidacao").SaiVazio = True
                glfGridDataRetencao.ColunaPorNome("dtLiquidacao").SaiZerado = True
                glfGridDataRetencao.ColunaPorNome("dtLiquidacao").Visivel = True
                If glfAlteracaoContaRetencao = True Then
                    glfGridDataRetencao.ColunaPorNome("cdRetencaoAnterior").Visivel = False
                    glfGridDataRetencao.ColunaPorNome("nrSequenciaLiquidacao").Visivel = False
                    glfGridDataRetencao.ColunaPorNome("nrSequenciaPagamento").Visivel = False
                End If
                ' For individual alteration of carried-over items, the sequence column is shown
                ' and the date column narrowed to make room.
                If parAlteracaoIndividualRestos Then
                    If paridEmpenho = enumIdEmpenho.enuReforco Then
                        glfGridDataRetencao.ColunaPorNome("nrSequenciaLiquidacao").Titulo = "Lançamento"
                    Else
                        glfGridDataRetencao.ColunaPorNome("nrSequenciaLiquidacao").Titulo = "Lanç. Liquidação"
                    End If

                    glfGridDataRetencao.ColunaPorNome("nrSequenciaLiquidacao").Editavel = False
                    glfGridDataRetencao.ColunaPorNome("nrSequenciaLiquidacao").Visivel = True
                    glfGridDataRetencao.ColunaPorNome("nrSequenciaLiquidacao").Tamanho = 15
                    glfGridDataRetencao.ColunaPorNome("dtLiquidacao").Tamanho = 13
                End If
            End If


            ' The retention code is mandatory, and its search button exists only in edit mode,
            ' handled by subClickConsultacdRetencao.
            glfGridDataRetencao.ColunaPorNome("cdRetencao").ExibirBotaoConsulta = parGridEditavel
            glfGridDataRetencao.ColunaPorNome("cdRetencao").Titulo = "Código"
            glfGridDataRetencao.ColunaPorNome("cdRetencao").subClickButton = Me
            glfGridDataRetencao.ColunaPorNome("cdRetencao").subValidateCell = Me
            glfGridDataRetencao.ColunaPorNome("cdRetencao").Obrigatorio = True
            glfGridDataRetencao.ColunaPorNome("cdRetencao").Editavel = parGridEditavel
            glfGridDataRetencao.ColunaPorNome("cdRetencao").SaiVazio = True
            glfGridDataRetencao.ColunaPorNome("cdRetencao").SaiZerado = True
            glfGridDataRetencao.ColunaPorNome("cdRetencao").Tamanho = 9
            glfGridDataRetencao.ColunaPorNome("dsRetencao").Tamanho = 30
            glfGridDataRetencao.ColunaPorNome("dsRetencao").Titulo = "Descrição"
            glfGridDataRetencao.ColunaPorNome("dsRetencao").Editavel = False
            glfGridDataRetencao.ColunaPorNome("cdConta").Editavel = False
            glfGridDataRetencao.ColunaPorNome("cdConta").Titulo = "Conta"
            glfGridDataRetencao.ColunaPorNome("cdConta").Tamanho = 9
            ' Hovering the account shows level and description through funFetchToolTipcdConta.
            glfGridDataRetencao.ColunaPorNome("cdConta").funFetchToolTip = Me
            glfGridDataRetencao.ColunaPorNome("Nivel").Visivel = False
            glfGridDataRetencao.ColunaPorNome("dsPlanoConta").Visivel = False
            glfGridDataRetencao.ColunaPorNome("dsHistoricoPadrao").Visivel = False
            glfGridDataRetencao.ColunaPorNome("idClassificacao").Visivel = False
            If parGridEditavel = False Then
                'o campo nrSequenciaSubempenho só é apresentado na consulta.
                glfGridDataRetencao.ColunaPorNome("nrSequenciaSubempenho").Visivel = False
            End If

            glfGridDataRetencao.ColunaPorNome("dtVencimento").Tamanho = 17
            glfGridDataRetencao.ColunaPorNome("dtVencimento").Titulo = "Vencto. da Liq."
            glfGridDataRetencao.ColunaPorNome("dtVencimento").Editavel = parGridEditavel
            glfGridDataRetencao.ColunaPorNome("dtVencimento").subValidateCell = Me
            glfGridDataRetencao.ColunaPorNome("dtVencimento").subClickButton = Me
            glfGridDataRetencao.ColunaPorNome("dtVencimento").ExibirBotaoConsulta = parGridEditavel
            ' The due-date column is shown and required only when the installment setting
            ' glbUsaVencimento is on; its button opens the picker.
            glfGridDataRetencao.ColunaPorNome("dtVencimento").Visivel = glbUsaVencimento
            glfGridDataRetencao.ColunaPorNome("dtVencimento").Obrigatorio = glbUsaVencimento
            glfGridDataRetencao.ColunaPorNome("dtVencimento").SaiZerado = True
            glfGridDataRetencao.ColunaPorNome("dtVencimento").SaiVazio = True

            ' The forecast column is filled from the control calculation in
            ' subValidateCellcdRetencao and checked by subValidateCelldtPrevisaoVencimento.
            glfGridDataRetencao.ColunaPorNome("dtPrevisaoVencimento").Tamanho = 17
            glfGridDataRetencao.ColunaPorNome("dtPrevisaoVencimento").Titulo = "Previsão do Venc."
            glfGridDataRetencao.ColunaPorNome("dtPrevisaoVencimento").Editavel = parGridEditavel
            glfGridDataRetencao.ColunaPorNome("dtPrevisaoVencimento").subValidateCell = Me
            glfGridDataRetencao.ColunaPorNome("dtPrevisaoVencimento").Obrigatorio = False
            glfGridDataRetencao.ColunaPorNome("dtPrevisaoVencimento").SaiZerado = True
            glfGridDataRetencao.ColunaPorNome("dtPrevisaoVencimento").SaiVazio = True
            ' The value is checked twice: subValidateCellvlRetencao before the cell is accepted,
            ' and subAfterValidateCellvlRetencao after it, which also refreshes the labels.
            glfGridDataRetencao.ColunaPorNome("vlRetencao").Tamanho = 15
            glfGridDataRetencao.ColunaPorNome("vlRetencao").Titulo = "Valor"
            glfGridDataRetencao.ColunaPorNome("vlRetencao").Editavel = parGridEditavel
            glfGridDataRetencao.ColunaPorNome("vlRetencao").subValidateCell = Me
            glfGridDataRetencao.ColunaPorNome("vlRetencao").subAfterValidateCell = Me
            glfGridDataRetencao.ColunaPorNome("vlRetencao").Obrigatorio = False
            glfGridDataRetencao.ColunaPorNome("vlRetencao").SaiZerado = True
            glfGridDataRetencao.ColunaPorNome("vlRetencao").SaiVazio = True
            glfGridDataRetencao.ColunaPorNome("cdHistoricoPadrao").ExibirBotaoConsulta = parGridEditavel
            glfGridDataRetencao.ColunaPorNome("cdHistoricoPadrao").funFetchToolTip = Me
            glfGridDataRetencao.ColunaPorNome("cdHistoricoPadrao").Titulo = "Histórico"
            glfGridDataRetencao.ColunaPorNome("cdHistoricoPadrao").subClickButton = Me
            glfGridDataRetencao.ColunaPorNome("cdHistoricoPadrao").Editavel = parGridEditavel
            glfGridDataRetencao.ColunaPorNome("cdHistoricoPadrao").Obrigatorio = False
            glfGridDataRetencao.ColunaPorNome("cdHistoricoPadrao").Tamanho = 9
            ' The complement accepts up to 249 characters; Gravar cuts the saved text to 250.
            glfGridDataRetencao.ColunaPorNome("dsComplHistorico").Tamanho = 249
            glfGridDataRetencao.ColunaPorNome("dsComplHistorico").Largura = 25
            glfGridDataRetencao.ColunaPorNome("dsComplHistorico").Titulo = "Complemento do Histórico"
            glfGridDataRetencao.ColunaPorNome("dsComplHistorico").Editavel = parGridEditavel
            glfGridDataRetencao.ColunaPorNome("dsComplHistorico").Obrigatorio = False
            glfGridDataRetencao.ColunaPorNome("dsComplHistorico").ColumnVertScroll = 1
            glfGridDataRetencao.ColunaPorNome("cdUnidadeGestora").Visivel = False
            glfGridDataRetencao.ColunaPorNome("dtAnoEmissao").Visivel = False

            glfGridDataRetencao.ExcluirLinhaVaziaAoSair = True

            glfGridDataRetencao.subDepoisExcluir = Me
            glfGridDataRetencao.subAntesExcluir = Me

            ' Grid editability is set here, after the columns, and subInicializaGridRateio copies
            ' this value to the breakdown grid.
            glfGridDataRetencao.Editavel = parGridEditavel

            ' Alteration mode freezes everything except the retention code and blocks inserts and
            ' deletes, so only the account of existing retentions can change.
            If glfAlteracaoContaRetencao = True Then
                glfGridDataRetencao.ColunaPorNome("dtVencimento").Editavel = False
                glfGridDataRetencao.ColunaPorNome("dtVencimento").ExibirBotaoConsulta = parGridEditavel
                glfGridDataRetencao.ColunaPorNome("dtVencimento").subValidateCell = Nothing
                glfGridDataRetencao.ColunaPorNome("dtLiquidacao").Editavel = False
                glfGridDataRetencao.ColunaPorNome("dtLiquidacao").ExibirBotaoConsulta = False
                glfGridDataRetencao.ColunaPorNome("dtPrevisaoVencimento").Visivel = False
                glfGridDataRetencao.ColunaPorNome("vlRetencao").Editavel = False
                glfGridDataRetencao.ColunaPorNome("cdHistoricoPadrao").Editavel = False
                glfGridDataRetencao.ColunaPorNome("dsComplHistorico").Editavel = False
                glfGridDataRetencao.PermiteExcluirRegistros = False
                glfGridDataRetencao.PermiteInserirRegistros = False
            End If

            glfGridDataRetencao.ColunaPorNome("idTipo").Visivel = False
            glfGridDataRetencao.ColunaPorNome("idTipoPlanoPrevidenciario").Visivel = False
            glfGridDataRetencao.ColunaPorNome("idClassificacao").Visivel = False

            glfGridDataRetencao.MontaGrid()
            glfGridDataRetencao.Grid.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the retention search filtered to the commitment's unit and, on selection, fills code,
    ''' description, account, level and account text from the returned values.
    ''' </summary>
    Sub subClickConsultacdRetencao()
        glbWhere = ""

        ' The retention must belong to the unit returned by the database function for this unit
        ' and exercise, and its account must be linked to this unit or to the mixed unit type.
        glbWhere = " And Ret.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(" & glfcdUnidadeGestora & ", " & glbExercicio & ") "
        glbWhere = glbWhere & " AND (Conta.cdUGVinculada = " & glfcdUnidadeGestora & _
            " OR Conta.cdUGVinculada = " & enumTipoUnidadeGestora.enuTipoUnidadeMista & ")"
        Call funConsultaTabela("PPARetencao", True)
        ' supRetiraRetorno hands back the selected values one at a time, so the order of these
        ' five assignments must match the order in which the search returns them.
        If glbItemSelect <> "" Then
            glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString = supRetiraRetorno()
            glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString = supRetiraRetorno()
            glfGridDataRetencao.Dados.FieldByName("cdConta").AsString = supRetiraRetorno()
            glfGridDataRetencao.Dados.FieldByName("Nivel").AsString = supRetiraRetorno()
            glfGridDataRetencao.Dados.FieldByName("dsPlanoConta").AsString = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
        End If
        ' Writes the code into the active cell even when nothing was selected, in which case the
        ' row's current code is written back.
        glfGridDataRetencao.PreencheCelulaAtiva(glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger)
        glfGridDataRetencao.Atualiza()
    End Sub

    ''' <summary>
    ''' Moves the cursor of Dados to the hovered row as a side effect, so callers relying on the
    ''' current row must not expect it to stay.
    ''' </summary>
    Public Function funFetchToolTipcdConta(ByVal parLinha As Integer) As String
        glfGridDataRetencao.Dados.Index = parLinha
        funFetchToolTipcdConta = glfGridDataRetencao.Dados.FieldByName("Nivel").AsString & " - " & glfGridDataRetencao.Dados.FieldByName("dsPlanoConta").AsString
    End Function

    Public Function funFetchToolTipcdHistoricoPadrao(ByVal parLinha As Integer) As String
        glfGridDataRetencao.Dados.Index = parLinha
        funFetchToolTipcdHistoricoPadrao = glfGridDataRetencao.Dados.FieldByName("dsHistoricoPadrao").AsString
    End Function
    ''' <summary>
    ''' Runs when a retention code is entered. It rejects advance commitments, looks the code up,
    ''' validates it, copies its text, account and type into the row, fills a single-installment due
    ''' date, checks the extra-document account, computes the forecast due date and, with breakdown
    ''' on, rejects duplicates and loads the code's breakdown.
    ''' </summary>
    Public Function subValidateCellcdRetencao(ByVal parValue As String) As Boolean

        Dim locclsRetencao As New clsContainer
        Dim locdtPrevisaoVencimento As Date
        Dim locmensagem As String = ""
        Dim loccdRetencao As Integer = CInt(parValue)

        ' The screen is cleared before the message, so all rows and installments are emptied for
        ' an advance commitment.
        If glfCategoriaEmpenho = enuCategoriaEmpenho.enuCatAdiantamento Or
           glfCategoriaEmpenho = enuCategoriaEmpenho.enuCatAdiantamento2 Then
            Call subLimpaComponentes()
            Call supSMsgBox("Empenho de Adiantamento não permite Retenção.", vbInformation)
            glbMsgBoxAtivo = True
            subValidateCellcdRetencao = False
            Exit Function
        End If

        ' Looks the code up as of the movement date, leaving out deactivated retentions.
        Call subRetornaCamposRetencao(glfcdUnidadeGestora, loccdRetencao, glfdtMovimento, locclsRetencao, False)

        ' On an unknown code the lookup fields and types are blanked so no text from an earlier
        ' code stays in the row.
        If locclsRetencao.Count = 0 Then
            Call supSMsgBox("Código não encontrado!", vbInformation)
            glbMsgBoxAtivo = True
            glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString = ""
            glfGridDataRetencao.Dados.FieldByName("cdConta").AsString = ""
            glfGridDataRetencao.Dados.FieldByName("Nivel").AsString = ""
            glfGridDataRetencao.Dados.FieldByName("dsPlanoConta").AsString = ""
            glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger = 0
            glfGridDataRetencao.Dados.FieldByName("idTipoPlanoPrevidenciario").AsInteger = 0
            glfGridDataRetencao.Dados.FieldByName("idClassificacao").AsInteger = 0
            glfGridDataRetencao.Atualiza()
            subValidateCellcdRetencao = False
            Exit Function
        End If

        'valida se a retenção informada pode ser utilizada para a data do movimento, se a conta é válida e se pertence a mesma UG do empenho.
        If Not fugValidaRetencaoInformada(glfdtMovimento, glfcdUnidadeGestora, loccdRetencao, locmensagem) Then
            Call supSMsgBox(locmensagem, vbInformation)
            glbMsgBoxAtivo = True
            subValidateCellcdRetencao = False
            Exit Function
        End If

        ' Fields are copied only after both the lookup and the validation succeed.
        glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString = locclsRetencao.FieldByName("cdRetencao").AsString
        glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString = locclsRetencao.FieldByName("dsRetencao").AsString

        'Carrega dados da conta contábil informada
        glfGridDataRetencao.Dados.FieldByName("cdConta").AsString = locclsRetencao.FieldByName("cdContaContabil").AsString
        glfGridDataRetencao.Dados.FieldByName("Nivel").AsString = locclsRetencao.FieldByName("cdNivelContabil").AsString
        glfGridDataRetencao.Dados.FieldByName("dsPlanoConta").AsString = locclsRetencao.FieldByName("dsConta").AsString
        glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger = locclsRetencao.FieldByName("idTipo").AsInteger
        glfGridDataRetencao.Dados.FieldByName("idTipoPlanoPrevidenciario").AsInteger = locclsRetencao.FieldByName("idTipoPlanoPrevidenciario").AsInteger

        glfGridDataRetencao.Dados.FieldByName("idClassificacao").AsInteger = locclsRetencao.FieldByName("idClassificacao").AsInteger

        'Monta a data do vencimento, caso haja somente uma parcela
        If (Not glfVencimentos Is Nothing) AndAlso (glfVencimentos.Count = 1) Then
            ' With two or more installments the due date is left for the user, who picks it
            ' through the picker.
            glfGridDataRetencao.Dados.FieldByName("dtVencimento").AsString = glfVencimentos.FieldByName("dtVencto").AsString
        End If

        ' Example: issuing an extra document on account 500, a retention whose account is also 500
        ' is refused; with glfContaExtra 0 the check is skipped.
        If (glfTipoFormularioRetencao = enumFormularioRetencao.enuFrmEmissaoDoctoExtra Or _
        glfTipoFormularioRetencao = enumFormularioRetencao.enuFrmReemissaoDoctoExtra) And glfContaExtra > 0 And Val(glfGridDataRetencao.Dados.FieldByName("cdConta").AsString) = glfContaExtra Then
            Call supSMsgBox("Conta Contábil da Retenção não poderá ser igual a Conta Contábil do Documento Extra.", vbInformation)
            glbMsgBoxAtivo = True
            subValidateCellcdRetencao = False
            Exit Function
        End If

        ' The control object needs account, unit and movement date before it can decide whether
        ' the account uses retention control and compute the forecast.
        glfClsControleRetencao.cdContaContabil = glfGridDataRetencao.Dados.FieldByName("cdConta").AsInteger
        glfClsControleRetencao.cdUnidadeGestora = glfcdUnidadeGestora
        glfClsControleRetencao.dtMovimento = glfdtMovimento

        'Calcula Data de Previsão de vencimento da retenção
        If glfClsControleRetencao.ContaUtilizaControleRetencoes() Then
            locdtPrevisaoVencimento = glfClsControleRetencao.CalculaPrevisaoDeVencimento
            ' A forecast equal to NullDate means none was computed, and the column is left as it
            ' was.
            If locdtPrevisaoVencimento > NullDate Then
                glfGridDataRetencao.Dados.FieldByName("dtPrevisaoVencimento").AsDate = locdtPrevisaoVencimento
            End If
        End If
        glfClsControleRetencao = New clsControleRetencao

        ' Breakdown data are keyed by retention code, so a code already used in another row is
        ' refused before its breakdown is loaded.
        If glfRateioControleRet Then
            If funExisteCodigoRepetido(False) Then
                glbMsgBoxAtivo = True
                subValidateCellcdRetencao = False
                Exit Function
            End If

            subHabilitaRateioRet(glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger, glfGridDataRetencao.Dados.FieldByName("idTipoPlanoPrevidenciario").AsInteger)

            ' The breakdown grid is refilled with the rows of this code from the master store,
            ' which is empty for a newly typed code unless CarregaGrid loaded it.
            glfGridDataRetRateio.Dados.DeleteAll()
            glfGridDataRetRateio.Dados.LoadFromContainer(glfAliquotasRetencao, "cdRetencaoR = " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString)
            glfGridDataRetRateio.Atualiza()
        End If
        glfGridDataRetencao.Atualiza()

        subValidateCellcdRetencao = True
    End Function

    ''' <summary>
    ''' Returns True when the retention exists at the movement date, its account is active and
    ''' analytical, the account's linked unit matches the commitment's unit or is the mixed type,
    ''' and the retention's revenue unit matches unless it is classified as revenue. Otherwise
    ''' parMensagem holds the reason.
    ''' </summary>
    Public Function fugValidaRetencaoInformada(ByVal pardtMovimento As Date,
                                               ByVal parCdUnidadeGestora As Short,
                                               ByVal parcdRetencao As Integer,
                                               ByRef parMensagem As String) As Boolean
        Dim locclsREContaContabil As New clsContainer
        Dim locclsRetencaoPropriedade As New clsContainer

        Call subRetornaCamposRetencao(parCdUnidadeGestora, parcdRetencao, pardtMovimento, locclsRetencaoPropriedade, False)

        parMensagem = ""
        If locclsRetencaoPropriedade.EOF Then
            parMensagem = "Retenção não cadastrada."
            fugValidaRetencaoInformada = False
            Exit Function
        End If

        'Busca a Conta Contábil da retenção para verificar (UG do criador da retenção, idClassificacao)
        Call modPlanoConta.sugCarregaCamposPlano("PCO.cdUGVinculada", pardtMovimento, "PCO.cdContaContabil = " & locclsRetencaoPropriedade.FieldByName("cdContaContabil").AsInteger & " AND PCO.idTipoConta = 'A'", locclsREContaContabil, False, False, False)
        ' The account lookup just above filters on analytical type at the movement date, so an
        ' empty result covers both a deactivated and a synthetic account.
        If locclsREContaContabil.EOF Then
            parMensagem = "A conta contabil da retenção " & locclsRetencaoPropriedade.FieldByName("cdRetencao").AsInteger & " - " & locclsRetencaoPropriedade.FieldByName("dsRetencao").AsString & " está desativada ou a mesma não é analítica."
            fugValidaRetencaoInformada = False
            Exit Function
        End If
        ' Accounts linked to the mixed unit type are accepted for any unit. Example: commitment
        ' unit 3 and account unit 5 give a message showing 0003 and 0005, padded by the 0000
        ' format.
        If locclsREContaContabil.FieldByName("cdUGVinculada").AsInteger <> enumTipoUnidadeGestora.enuTipoUnidadeMista Then
            If parCdUnidadeGestora <> locclsREContaContabil.FieldByName("cdUGVinculada").AsInteger Then
                parMensagem = "A Unidade Gestora (" & Format$(parCdUnidadeGestora, "0000") & ") do Empenho é diferente da " & _
                                "Unidade Gestora (" & Format$(locclsREContaContabil.FieldByName("cdUGVinculada").AsInteger, "0000") & ") da " & _
                                "Conta Contábil da retenção " & locclsRetencaoPropriedade.FieldByName("cdRetencao").AsInteger & " - " & locclsRetencaoPropriedade.FieldByName("dsRetencao").AsString

                fugValidaRetencaoInformada = False
                Exit Function
            End If
        End If

        'Retenções classificadas como Receita ficam vinculadas a Unidade Gestora de Criação da Retenção.
        If parCdUnidadeGestora <> locclsRetencaoPropriedade.FieldByName("cdUnidadeGestora").AsInteger Then
            ' The unit compared here is the revenue unit of the retention's breakdown; retentions
            ' classified as revenue pass even when it differs.
            If locclsRetencaoPropriedade.FieldByName("idClassificacao").AsInteger <> enuClassificacaoReceita.enuReceita Then
                parMensagem = "A Unidade Gestora (" & Format$(parCdUnidadeGestora, "0000") & ") do Empenho é diferente da " & _
                              "Unidade Gestora (" & Format$(locclsRetencaoPropriedade.FieldByName("cdUnidadeGestora").AsString, "0000") & ") das Receitas da retenção " & locclsRetencaoPropriedade.FieldByName("cdRetencao").AsInteger & " - " & locclsRetencaoPropriedade.FieldByName("dsRetencao").AsString
                fugValidaRetencaoInformada = False
                Exit Function
            End If
        End If

        fugValidaRetencaoInformada = True

    End Function

    ''' <summary>
    ''' Loads one retention with its account level, account text and revenue unit into parRetorno.
    ''' The table function takes the movement date and a 1 or 0 flag that includes deactivated
    ''' retentions. Callers read the first row; DISTINCT removes duplicates from the joins, but rows
    ''' with different revenue units stay separate.
    ''' </summary>
    Private Sub subRetornaCamposRetencao(parCdUnidadeGestora As Integer,
                                         parcdRetencao As Integer,
                                         pardtMovimento As Date,
                                         parRetorno As clsContainer,
                                         parMostraDesativadas As Boolean)

        Dim locSQL As String = "         SELECT distinct Ret.CdRetencao "
        locSQL = locSQL & "              , Ret.dsRetencao "
        locSQL = locSQL & "              , Ret.dtVigencia "
        locSQL = locSQL & "              , Ret.idClassificacao "
        locSQL = locSQL & "              , Ret.CdContaContabil "
        locSQL = locSQL & "              , Conta.cdNivelContabil "
        locSQL = locSQL & "              , Conta.dsConta "
        locSQL = locSQL & "              , Rec.cdUnidadeGestora "
        locSQL = locSQL & "              , Ret.idTipo "

        locSQL = locSQL & "              , Ret.idTipoPlanoPrevidenciario "

        '' POG FEITO PARA FONRAR JÁ QUE, NO DEV, O FETCH DA VIEW ESTÁ DIFERENTE DE PROD.
        locSQL = locSQL & String.Format(" FROM dbo.FC_PPARetencao({0},{1}) Ret", SQLStringExtensions.ToSqlComData(pardtMovimento), If(parMostraDesativadas, 1, 0))
        ' Left joins keep the retention even when its account, breakdown or revenue is missing;
        ' those columns then come back empty.
        locSQL = locSQL & " Left join dataview_Conta_Contabil conta "
        locSQL = locSQL & "        ON Ret.cdContaContabil = Conta.cdContaContabil"
        locSQL = locSQL & " Left join DATAVIEW_PPARATEIORETENCAO Rateio "
        locSQL = locSQL & "        ON Rateio.cdRetencao = Ret.cdRetencao "
        locSQL = locSQL & " Left join Receita Rec"
        locSQL = locSQL & "        ON Rateio.cdReceita = Rec.cdReceita "

        ' Same unit rule as the search in subClickConsultacdRetencao: the owning unit is resolved
        ' by the database function from unit and exercise.
        locSQL = locSQL & " WHERE Ret.cdUnidadeGestora = " & _
                            glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(" & parCdUnidadeGestora & "," & glbExercicio & ") "
        locSQL = locSQL & "   AND Ret.cdRetencao = " & parcdRetencao

        Call CarregaSQL_Mvto(locSQL, parRetorno, False)
    End Sub

    ''' <summary>
    ''' Returns one row per revenue linked to the retention, with its funding source and revenue
    ''' nature, for funValidaRestricaoReceita. With parMostraDesativadas the view that keeps every
    ''' situation is read instead of the active one.
    ''' </summary>
    Private Function funRetornaRetencaoReceita(parCdUnidadeGestora As Integer,
                                               parcdRetencao As Integer,
                                               Optional parMostraDesativadas As Boolean = False) As clsContainer


        Dim locContainer As New clsContainer
        Dim locSQL As String = " SELECT Ret.cdRetencao "
        locSQL = locSQL & "              , Rateio.cdReceita "
        locSQL = locSQL & "              , Rec.cdFonteRecurso "
        locSQL = locSQL & "              , Rec.idNaturezaReceita "
        If parMostraDesativadas = True Then
            locSQL = locSQL & " FROM DATAVIEW_PPARETENCAO_TODA_SITUACAO Ret "
        Else
            locSQL = locSQL & " FROM DATAVIEW_PPARETENCAO Ret "
        End If
        locSQL = locSQL & " Left join DATAVIEW_PPARATEIORETENCAO Rateio "
        locSQL = locSQL & "        ON Rateio.cdRetencao = Ret.cdRetencao "
        locSQL = locSQL & " Left join Receita Rec"
        locSQL = locSQL & "        ON Rateio.cdReceita = Rec.cdReceita "

        locSQL = locSQL & " WHERE Ret.cdUnidadeGestora = " & _
                            glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(" & parCdUnidadeGestora & "," & glbExercicio & ") "
        locSQL = locSQL & "   AND Ret.cdRetencao = " & parcdRetencao

        Call CarregaSQL_Mvto(locSQL, locContainer, False)

        Return locContainer

    End Function

    ''' <summary>
    ''' Accepts a due date only when a movement date is set, the date matches an installment (when
    ''' installments are used) and it is not before the movement date. A date after the commitment's
    ''' due date only warns. On success the installment label shows the amount due on that date.
    ''' </summary>
    Public Function subValidateCelldtVencimento(ByVal parValue As String) As Boolean

        subValidateCelldtVencimento = False
        If glfdtMovimento <= NullDate Then
            Call supSMsgBox("Informe a data de movimento para a classe de retenção!", vbInformation)
            glbMsgBoxAtivo = True
            Exit Function
        End If

        ' The match is exact on the date text, so only dates present in glfVencimentos pass.
        If glbUsaVencimento Then
            If Not glfVencimentos.LocateWhere("dtVencto = '" & parValue & "'", True) Then
                Call supSMsgBox("Não existe esta data de vencimento informada.", vbExclamation)
                glbMsgBoxAtivo = True
                Exit Function
            End If
        End If

        ' A negative day difference means the due date falls before the movement date.
        If VB6VariantMethods.DateDiff6("d", glfdtMovimento, parValue, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            Call supSMsgBox("Data de Vencimento menor que Data do Movimento!", vbExclamation)
            glbMsgBoxAtivo = True
            Exit Function
        End If

        'A validação abaixo deve ser efetuada apenas quando não for utilizado o vencimento do empenho pela prefeitura.
        'Caso seja utilizado, não há necessidade de emitir este bloqueio.
        If glbidDataVenctoEmpenho <> enuidDataVenctoEmpenho.enuVenctoEmpenhoDescricao Then
            ' Warns without rejecting: the function still returns True afterwards. Example:
            ' commitment due on day 10, retention due on day 12 gives a difference of -2 and the
            ' warning.
            If glfDtVctoEmpenho > NullDate AndAlso VB6Methods.IsDate6(parValue) Then
                If VB6VariantMethods.DateDiff6("d", parValue, glfDtVctoEmpenho, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    Call supSMsgBox("ATENÇÃO!!! A data de vencimento informada é superior a data de vencimento do empenho (" & glfDtVctoEmpenho & ") !", vbInformation)
                    glbMsgBoxAtivo = True
                End If
            End If
        End If

        ' Example: two installments of 300 and 200 on the chosen date show 500.00.
        glflblVlVencimento.Caption = VB6Methods.Format6(glfVencimentos.SumWhere("vlParcela", "dtVencto = '" & parValue & "'"), "##,###,###,##0.00", 0, 0)
        subValidateCelldtVencimento = True

    End Function

    ''' <summary>
    ''' Rechecks values against installments after the value cell is accepted and refreshes the
    ''' labels; returns False without touching the labels when the check fails.
    ''' </summary>
    Public Function subAfterValidateCellvlRetencao(ByVal parValue As String) As Boolean

        Dim locSuccess As Boolean

        locSuccess = funValidaValoresVencimento()
        If Not locSuccess Then
            glbMsgBoxAtivo = True
            Exit Function
        End If

        Call subCalculaLabels()

        subAfterValidateCellvlRetencao = True
    End Function

    ''' <summary>
    ''' Rejects a zero value. With breakdown on, it also refuses to change the value of a retention
    ''' whose breakdown already has rates, because the breakdown total must equal the retention
    ''' value.
    ''' </summary>
    Public Function subValidateCellvlRetencao(ByVal parValue As String) As Boolean
        Dim locVlRetencao As Decimal

        locVlRetencao = CDec(parValue)

        If locVlRetencao = 0 Then
            Call supSMsgBox("Informe um valor para a retenção.", vbExclamation)
            glbMsgBoxAtivo = True
            Exit Function
        End If

        If glfRateioControleRet Then
            ' The comparison is with the value stored in the row before this edit, and the rate
            ' sum comes from the breakdown grid, which holds the rows of the retention on screen.
            If locVlRetencao <> glfGridDataRetencao.Dados.FieldByName("vlRetencao").AsCurrency And
             glfGridDataRetRateio.Dados.SumWhere("vlAliquota", "cdRetencaoR = " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString) > 0 Then
                Call supSMsgBox("Existem contribuições previdenciárias informadas. Não será possivel alterar o valor da retenção.", vbExclamation)
                glbMsgBoxAtivo = True
                Exit Function
            End If
        End If

        subValidateCellvlRetencao = True

    End Function

    ''' <summary>
    ''' Retentions classified as expense accept any forecast. Others need a forecast that is set,
    ''' not before the movement date, and not past the end of the following year.
    ''' </summary>
    Public Function subValidateCelldtPrevisaoVencimento(ByVal parValue As String) As Boolean

        Dim locclsRetencao As New clsContainer

        ' Looks the retention up with the unit stored in the row, not glfcdUnidadeGestora.
        Call subRetornaCamposRetencao(glfGridDataRetencao.Dados.FieldByName("cdUnidadeGestora").AsInteger,
                                      glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger,
                                      glfdtMovimento,
                                      locclsRetencao,
                                      False)

        If locclsRetencao.FieldByName("idClassificacao").AsInteger = enuClassificacaoReceita.enuDespesa Then
            subValidateCelldtPrevisaoVencimento = True
        Else
            subValidateCelldtPrevisaoVencimento = False
            If parValue = "" Then
                Call supSMsgBox("Data de Previsão de vencimento possui conteúdo obrigatório!", vbInformation)
                glbMsgBoxAtivo = True
            ElseIf VB6VariantMethods.DateDiff6("d", glfdtMovimento, parValue, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                Call supSMsgBox("Data de Previsão de Vencimento menor que a Data do Movimento!", vbInformation)
                glbMsgBoxAtivo = True
            ElseIf Year(parValue) > Year(glfdtMovimento) + 1 Then
                Call supSMsgBox("Data de Previsão de Vencimento não pode ser maior que 31/12/" & Year(glfdtMovimento) + 1 & ".", vbInformation)
                glbMsgBoxAtivo = True
            Else
                subValidateCelldtPrevisaoVencimento = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Writes the chosen history both into the row and into the active cell, so grid and container
    ''' agree before validation runs.
    ''' </summary>
    Public Sub subClickConsultacdHistoricoPadrao()
        Dim loccdHistoricoPadrao As Short
        If fugConsultaHistoricoPadrao(loccdHistoricoPadrao) Then
            glfGridDataRetencao.Dados.FieldByName("cdHistoricoPadrao").AsString = CStr(loccdHistoricoPadrao)
            glfGridDataRetencao.PreencheCelulaAtiva(CStr(loccdHistoricoPadrao))
        End If
    End Sub

    ''' <summary>
    ''' Returns True when saving may proceed. An empty grid, or one whose first row has no code,
    ''' passes at once. Otherwise checks run in order: duplicates, total against movement value,
    ''' accounts, installments, revenue restrictions; the first failure shows its message and
    ''' returns False.
    ''' </summary>
    Public Function funValidaGravacaoRetencao(Optional ByVal parAlteracaoIndividualRestos As Boolean = False) As Boolean
        glfGridDataRetencao.Dados.MoveFirst()

        'Verifica se existe ao menos um registro informado.
        If glfGridDataRetencao.Dados.Count = 0 OrElse glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger = 0 Then
            ' Only the first row's code is tested here, after MoveFirst.
            funValidaGravacaoRetencao = True
            Exit Function
        End If

        'Verifica se o mesmo código de retenção foi informado mais de uma vez na grid
        If funExisteCodigoRepetido(parAlteracaoIndividualRestos) Then
            ' funExisteCodigoRepetido also puts the default history into rows that have a code and
            ' no history.
            glbMsgBoxAtivo = True
            funValidaGravacaoRetencao = False
            Exit Function
        End If

        ' In alteration mode values and dates are frozen, so only the duplicate rule applies.
        If glfAlteracaoContaRetencao = True Then
            funValidaGravacaoRetencao = True
            Exit Function
        End If

        funValidaGravacaoRetencao = False

        ' Example: a movement of 1000 with retentions of 700 and 400 sums to 1100 and is refused.
        If glfGridDataRetencao.Dados.FieldByName("vlRetencao").Sum > glfValorLiquidacaoEmpenho Then
            Call supSMsgBox("Soma do(s) Valor(es) de Retenção maior que o Valor de movimento!", vbExclamation)
            glbMsgBoxAtivo = True
            Exit Function
        End If

        'Valida se as contas utilizadas são válidas.
        If Not funValidaContasGrid() Then
            Exit Function
        End If

        'Valida se o valor de retenção excede o vencimento.
        If Not funValidaValoresVencimento() Then
            Exit Function
        End If

        'Valida se a receita da retenção respeita as restrições de fonte de recurso.
        If Not funValidaRestricaoReceita() Then
            Exit Function
        End If

        funValidaGravacaoRetencao = True
    End Function

    ''' <summary>
    ''' Walks every row and fails on the first account that is not analytical or is deactivated; the
    ''' cursor goes back to the first row on both outcomes.
    ''' </summary>
    Private Function funValidaContasGrid() As Boolean
        glfGridDataRetencao.Dados.MoveFirst()

        While Not glfGridDataRetencao.Dados.EOF
            ' The database check runs first for every row; rows with account 0 are then let
            ' through by the second condition.
            If Not funEhContaAnalitica(glfGridDataRetencao.Dados.FieldByName("cdConta").AsInteger) AndAlso (glfGridDataRetencao.Dados.FieldByName("cdConta").AsInteger > 0) Then
                Call supSMsgBox("A conta contábil " & glfGridDataRetencao.Dados.FieldByName("cdConta").AsInteger & " vinculada a retenção " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger & " não é do tipo analítica ou a mesma está desativada!", vbInformation)
                glfGridDataRetencao.Dados.MoveFirst()
                Return False
            End If

            glfGridDataRetencao.Dados.MoveNext()
        End While

        glfGridDataRetencao.Dados.MoveFirst()
        Return True
    End Function

    ''' <summary>
    ''' With installments in use, checks per due date that retentions do not exceed the installments
    ''' on that date, and that every dated retention matches an installment. Without them, compares
    ''' the retention total with the movement value. Returns False on the first failure.
    ''' </summary>
    Private Function funValidaValoresVencimento() As Boolean
        Dim locclsVencimentoGrid As New clsContainer
        Dim locvlTotalVenctosEmpenho As Decimal
        Dim locvlTotalVenctosRetencao As Decimal

        If glbUsaVencimento Then
            ' The current row must have a due date; this case returns False without a message of
            ' its own.
            If glfGridDataRetencao.Dados.FieldByName("dtVencimento").AsString = "" Then
                glbMsgBoxAtivo = True
                Exit Function
            End If

            'Cópia para o qual será efetuado a filtragem
            locclsVencimentoGrid.LoadFieldsFromContainer(glfVencimentos)
            'Carrega a fórmula
            locclsVencimentoGrid.LoadFromContainer(glfVencimentos)

            ' Example: installments of 400 and 100 on day D sum to 500, retentions of 300 and 250
            ' on day D sum to 550, so the check fails; an installment date appearing twice is
            ' checked twice with the same totals.
            glfVencimentos.MoveFirst()
            While Not glfVencimentos.EOF
                locvlTotalVenctosEmpenho = locclsVencimentoGrid.SumWhere("vlParcela", "dtVencto = '" & glfVencimentos.FieldByName("dtVencto").AsDate & "'")
                locvlTotalVenctosRetencao = glfGridDataRetencao.Dados.SumWhere("vlRetencao", "dtVencimento = '" & glfVencimentos.FieldByName("dtVencto").AsDate & "'")
                If locvlTotalVenctosEmpenho < locvlTotalVenctosRetencao Then
                    Call supSMsgBox("Soma do(s) Valor(es) de Retenção maior que o valor da parcela!", vbExclamation)
                    locclsVencimentoGrid = Nothing
                    glbMsgBoxAtivo = True
                    Exit Function
                End If
                glfVencimentos.MoveNext()
            End While

            glfGridDataRetencao.Dados.MoveFirst()

            ' Catches retentions whose due date is no longer among the installments, for instance
            ' after the installments were replaced.
            While Not glfGridDataRetencao.Dados.EOF
                If supIsDate(glfGridDataRetencao.Dados.FieldByName("dtVencimento").AsDate) Then
                    If Not glfVencimentos.Locate("dtVencto", glfGridDataRetencao.Dados.FieldByName("dtVencimento").AsDate) Then
                        Call supSMsgBox("A data de vencimento " & glfGridDataRetencao.Dados.FieldByName("dtVencimento").AsString & " da retenção " & glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString & " não foi encontrada nos vencimentos do empenho!", vbInformation)
                        glbMsgBoxAtivo = True
                        Exit Function
                    End If
                End If
                glfGridDataRetencao.Dados.MoveNext()
            End While
        Else
            ' Example: movement 1000, retentions 600 and 500: 1000 < 1100 fails.
            If glfValorLiquidacaoEmpenho < glfGridDataRetencao.Dados.FieldByName("vlRetencao").Sum Then
                Call supSMsgBox("Soma do(s) Valor(es) de Retenção maior que o valor da movimentação!", vbExclamation)
                locclsVencimentoGrid = Nothing
                glbMsgBoxAtivo = True
                Exit Function
            End If
        End If

        locclsVencimentoGrid = Nothing
        funValidaValoresVencimento = True
    End Function

    ''' <summary>
    ''' For each row classified as revenue, checks every linked revenue's nature and funding source
    ''' with the restriction service; the first refusal shows the service's message and returns
    ''' False, leaving the cursor on that row.
    ''' </summary>
    Private Function funValidaRestricaoReceita() As Boolean
        Dim oNaturezaRestricao As INaturezaReceitaRestricaoFonteRecursoServico = New NaturezaReceitaRestricaoFonteRecursoServico(False)

        glfGridDataRetencao.Dados.MoveFirst()

        While Not glfGridDataRetencao.Dados.EOF
            If glfGridDataRetencao.Dados.FieldByName("idClassificacao").AsInteger = enuClassificacaoReceita.enuReceita Then
                Dim loccltFonteRecurso As clsContainer = funRetornaRetencaoReceita(glfGridDataRetencao.Dados.FieldByName("cdUnidadeGestora").AsInteger, glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger)

                ' A retention with no linked revenue yields one row with empty revenue columns
                ' from the left joins, which is passed to the service as zeros.
                While Not loccltFonteRecurso.EOF
                    Dim locmensagem As String = ""
                    If (Not oNaturezaRestricao.ValidarFonteRecurso(loccltFonteRecurso.FieldByName("idNaturezaReceita").AsInteger,
                            loccltFonteRecurso.FieldByName("cdFonteRecurso").AsInteger,
                            glbExercicio,
                            glbDataBasePAOdbc,
                            locmensagem)) Then

                        Call supSMsgBox(locmensagem, vbInformation)
                        glbMsgBoxAtivo = True
                        Return False
                    End If
                    loccltFonteRecurso.MoveNext()
                End While
            End If

            glfGridDataRetencao.Dados.MoveNext()
        End While

        glfGridDataRetencao.Dados.MoveFirst()
        Return True
    End Function

    ''' <summary>
    ''' Saves every row with a code. For each it inserts a control record, then with breakdown on
    ''' the detail records tied to that record's launch number, and finally writes all rows to
    ''' RetencaoEmpenho. The control and detail records are written inside the loop, so they are
    ''' already stored when a later step returns False.
    ''' </summary>
    Public Function Gravar(ByVal parnrEmpenho As String,
                           ByVal parSequenciaLiquidacao As Integer,
                           ByVal parFornecedor As Integer,
                           ByVal parcdAplicacao As Integer,
                           ByVal parCdFonteRecurso As Integer,
                           Optional ByVal parAnoEmissao As Short = 0,
                           Optional ByVal parcdSequenciaSubEmpenho As Integer = 0) As Boolean
        Dim locSQL As String = ""
        Dim rsSQL As DAORecordset = Nothing
        Dim locNaturezaDespesaEmpenho As String = ""

        Dim clsRegimesPrevidenciario As New clsControleRetencao

        Gravar = False

        ' Refuses duplicates first, since rows are matched to grid rows by code further down.
        If funExisteCodigoRepetido(False) Then
            Exit Function
        End If

        ' Outside consultation and extra-document emission, a commitment whose nature of expense
        ' is itself a pension contribution may not carry contribution rates.
        If glfRateioControleRet And Not InLng(glfTipoFormularioRetencao, enumFormularioRetencao.enuFrmConsultaRetencao & "," & enumFormularioRetencao.enuFrmEmissaoDoctoExtra) Then
            ' The nature comes from the secondary expense when one is set, otherwise from the main
            ' expense; the category of carried-over items is used when no nature is found.
            locSQL = "SELECT cdNaturezaDespesa, cdCategoriaRestos " &
                     " FROM EMPENHO EMP" &
                     " LEFT JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa " &
                     "   ON Despesa.cdDespesa = CASE WHEN EMP.cdDespesaSecundaria > 0" &
                     "                                THEN EMP.cdDespesaSecundaria" &
                     "                            ELSE EMP.cdDespesa" &
                     "                           END " &
                     "         AND Despesa.cdUnidadeGestora = EMP.cdUnidadeGestora " &
                     " WHERE EMP.cdUnidadeGestora = " & glfcdUnidadeGestora &
                     " AND EMP.dtAnoEmissao = " & parAnoEmissao &
                     " AND EMP.nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
            If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, rsSQL) Then
                Exit Function
            End If
            If Not rsSQL.EOF Then
                If Not IsNull(rsSQL("cdNaturezaDespesa").Value) Then
                    locNaturezaDespesaEmpenho = supTiraMascara(rsSQL("cdNaturezaDespesa").Value, 0)
                Else
                    locNaturezaDespesaEmpenho = supTiraMascara(rsSQL("cdCategoriaRestos").Value, 0)
                End If
                ' Refused only when the store holds at least one rate row; without rates the save
                ' continues.
                If funHabilitaContribuicaoPrevidenciaria(locNaturezaDespesaEmpenho) And glfAliquotasRetencao.Count > 0 Then
                    Call supSMsgBox("Não é possível informar retenções do INSS e do RPPS para empenhos relacionados às Contribuições Previdenciárias.", vbInformation)
                    glbMsgBoxAtivo = True
                    rsSQL.Close()
                    Exit Function
                End If
            End If
            rsSQL.Close()
        End If


        ' The save container is rebuilt from the grid each time, so rows removed from the grid are
        ' not written.
        glfContainerGravacao.Data.DeleteAll()
        glfContainerGravacao.Data.LoadFromContainer(glfGridDataRetencao.Dados)

        ' Re-emission first removes the stored extra-document retentions of the commitment and
        ' their control records, so the rows below replace them instead of adding to them.
        If glfTipoFormularioRetencao = enumFormularioRetencao.enuFrmReemissaoDoctoExtra Then
            locSQL = "Delete From RetencaoEmpenho " & _
                     " Where cdUnidadeGestora = " & glfcdUnidadeGestora & _
                     " And dtAnoEmissao = " & parAnoEmissao & _
                     " And nrEmpenho = " & funSQLAjustaString(parnrEmpenho) & _
                     " And NrSequenciaSubempenho = 0 " & _
                     " And idEmpenho = 2"
            If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(4, TipoRecordset), glbPlataforma) Then
                Exit Function
            End If

            glfClsControleRetencao.cdUnidadeGestora = glfcdUnidadeGestora
            glfClsControleRetencao.dtAnoEmissao = parAnoEmissao
            glfClsControleRetencao.nrEmpenho = parnrEmpenho
            glfClsControleRetencao.nrSequenciaSubEmpenho = 0
            glfClsControleRetencao.idEmpenho = enumIdEmpenho.enuReforco
            glfClsControleRetencao.idTipo = enumIdTipoRetencao.enuIdRetencao

            If Not glfClsControleRetencao.ExcluiRetencaoEmpenho(True) Then
                Exit Function
            End If
        End If

        ' Rows without a code, such as a trailing empty line, are left out of the save.
        glfContainerGravacao.Data.FilterApplyWhere("cdRetencao > 0")
        glfContainerGravacao.Data.MoveFirst()
        glfGridDataRetencao.Dados.MoveFirst()

        While Not glfContainerGravacao.Data.EOF

            ' Liquidation date, unit, year, commitment and sub-commitment are taken from the
            ' arguments and screen state, not from the grid.
            glfContainerGravacao.Data.FieldByName("dtLiquidacao").AsDate = glfdtMovimento
            glfContainerGravacao.Data.FieldByName("cdUnidadeGestora").AsInteger = glfcdUnidadeGestora
            glfContainerGravacao.Data.FieldByName("dtAnoEmissao").AsInteger = parAnoEmissao
            glfContainerGravacao.Data.FieldByName("nrEmpenho").AsString = parnrEmpenho
            glfContainerGravacao.Data.FieldByName("nrSequenciaSubEmpenho").AsInteger = parcdSequenciaSubEmpenho

            ' Normal screens save idEmpenho 1; the two extra-document modes save 2, the value the
            ' re-emission delete targets.
            If Not glfTipoFormularioRetencao = enumFormularioRetencao.enuFrmReemissaoDoctoExtra And
            Not glfTipoFormularioRetencao = enumFormularioRetencao.enuFrmEmissaoDoctoExtra Then
                glfContainerGravacao.Data.FieldByName("idEmpenho").AsInteger = 1
            Else
                glfContainerGravacao.Data.FieldByName("idEmpenho").AsInteger = 2
            End If

            glfContainerGravacao.Data.FieldByName("idLancamento").AsInteger = 1
            glfContainerGravacao.Data.FieldByName("nrSequenciaLiquidacao").AsInteger = parSequenciaLiquidacao
            glfContainerGravacao.Data.FieldByName("nrSequenciaPagamento").AsInteger = 0
            glfContainerGravacao.Data.FieldByName("idConta").AsInteger = 1
            ' Mid$ keeps the first 250 characters of the complement.
            glfContainerGravacao.Data.FieldByName("dsComplHistorico").AsString = Mid$(glfContainerGravacao.Data.FieldByName("dsComplHistorico").AsString, 1, 250)

            glfClsControleRetencao.cdUnidadeGestora = glfcdUnidadeGestora
            glfClsControleRetencao.cdContaContabil = glfContainerGravacao.Data.FieldByName("cdConta").AsInteger
            glfClsControleRetencao.cdRetencao = glfContainerGravacao.Data.FieldByName("cdRetencao").AsInteger
            glfClsControleRetencao.cdFornecedor = parFornecedor
            glfClsControleRetencao.dtMovimento = glfdtMovimento
            glfClsControleRetencao.vlRetencao = glfContainerGravacao.Data.FieldByName("vlRetencao").AsCurrency
            glfClsControleRetencao.dtAnoEmissao = parAnoEmissao
            glfClsControleRetencao.nrEmpenho = parnrEmpenho
            glfClsControleRetencao.nrSequenciaSubEmpenho = parcdSequenciaSubEmpenho
            If Not glfTipoFormularioRetencao = enumFormularioRetencao.enuFrmReemissaoDoctoExtra And
            Not glfTipoFormularioRetencao = enumFormularioRetencao.enuFrmEmissaoDoctoExtra Then
                glfClsControleRetencao.idEmpenho = enumIdEmpenho.enuEmpenho
            Else
                glfClsControleRetencao.idEmpenho = enumIdEmpenho.enuReforco
            End If
            glfClsControleRetencao.idTipo = enumIdTipoRetencao.enuIdRetencao

            ' Moves the grid cursor to the row with the same code to read its forecast; codes are
            ' unique after the duplicate check.
            glfGridDataRetencao.Dados.Locate("cdRetencao", glfContainerGravacao.Data.FieldByName("cdRetencao").AsInteger)

            ' The forecast is reset first so a row without one does not inherit the value of the
            ' previous row.
            glfClsControleRetencao.dtPrevisaoVencimento = NullDate
            If Not VB6VariantMethods.IsNull6(glfGridDataRetencao.Dados.FieldByName("dtPrevisaoVencimento").Value) AndAlso
               supIsDate(glfGridDataRetencao.Dados.FieldByName("dtPrevisaoVencimento").Value) Then

                glfClsControleRetencao.dtPrevisaoVencimento = glfGridDataRetencao.Dados.FieldByName("dtPrevisaoVencimento").AsDate

            End If

            glfClsControleRetencao.dtMovimento = glfdtMovimento
            glfClsControleRetencao.cdFonteRecurso = parCdFonteRecurso
            glfClsControleRetencao.cdAplicacao = parcdAplicacao
            glfClsControleRetencao.nrSequencia = parSequenciaLiquidacao

            ' InsereRetencao sets nrLancamento on the control object, which the detail records
            ' below use as their control sequence.
            If Not glfClsControleRetencao.InsereRetencao() Then Exit Function

            ' The detail container is emptied here and again by every GravaDetalhamentoRetencao
            ' call.
            If glfRateioControleRet Then
                glfContainerGravacaoRateio.Data.DeleteAll()
                glfAliquotasRetencao.MoveFirst()
                While Not glfAliquotasRetencao.EOF
                    If glfAliquotasRetencao.FieldByName("cdRetencaoR").AsInteger = glfContainerGravacao.Data.FieldByName("cdRetencao").AsInteger Then
                        ' Writes one detail per stored rate of this code, with the rate's
                        ' percentage, base and amount.
                        If Not GravaDetalhamentoRetencao(glfcdUnidadeGestora, parSequenciaLiquidacao, 0, glfClsControleRetencao.nrLancamento, glfContainerGravacao.Data.FieldByName("cdRetencao").AsInteger, glfContainerGravacao.Data.FieldByName("vlRetencao").AsCurrency, glfAliquotasRetencao.FieldByName("vlAliquota").AsCurrency, glfAliquotasRetencao.FieldByName("VlBaseCalculo").AsCurrency, glfAliquotasRetencao.FieldByName("vlRateio").AsCurrency, Year(glfdtMovimento), Month(glfdtMovimento), "N", 0) Then
                            Exit Function
                        End If
                    End If
                    glfAliquotasRetencao.MoveNext()
                End While

                'Inclui as retenções que não aceitam contribuição previdenciária no rateio da retenção, pois isto é necessário para fechar o total do 
                'empenho. Este rateio não fica visivel para o usuário e a sua gravação é feita para salvar o valor total do empenho sob as retenção, caso exista alguma.
                If clsRegimesPrevidenciario.funRetornaTipoRegimePrevidenciario(CShort(glfcdUnidadeGestora), glfContainerGravacao.Data.FieldByName("cdRetencao").AsInteger) = enuTipoRegimePrevidenciario.enuOutraRetencao Then
                    ' Retentions of the other-retention regime get one hidden detail with zero
                    ' rate and base and the full retention value as amount.
                    If Not GravaDetalhamentoRetencao(glfcdUnidadeGestora, parSequenciaLiquidacao, 0, glfClsControleRetencao.nrLancamento, glfContainerGravacao.Data.FieldByName("cdRetencao").AsInteger, glfContainerGravacao.Data.FieldByName("vlRetencao").AsCurrency, 0, 0, glfContainerGravacao.Data.FieldByName("vlRetencao").AsCurrency, Year(glfdtMovimento), Month(glfdtMovimento), "N", 0) Then
                        Exit Function
                    End If
                End If
            End If

            ' A new control object per row keeps the launch number and forecast of this row out of
            ' the next.
            glfClsControleRetencao = New clsControleRetencao

            glfContainerGravacao.Data.MoveNext()
            glfGridDataRetencao.Dados.MoveNext()
        End While

        ' Only here are the RetencaoEmpenho rows written; the function returns True only when this
        ' final write succeeds.
        If glfContainerGravacao.Executar() Then
            Gravar = True
        End If
    End Function

    ''' <summary>
    ''' Inserts a single DetalhamentoRetencao row from its arguments and returns True when the write
    ''' succeeds. The container is emptied first, so each call writes exactly one row.
    ''' </summary>
    Function GravaDetalhamentoRetencao(ByVal parCdUnidadeGestora As Short,
                                       ByVal parnrSequenciaLiquidacao As Integer,
                                       ByVal parvlLiquidacao As Decimal,
                                       ByVal parnrSequenciaControleRetencao As Integer,
                                       ByVal parcdRetencao As Integer,
                                       ByVal parVlRetencao As Decimal,
                                       ByVal parvlPercentualContribuicao As Decimal,
                                       ByVal parvlBasedeCalculo As Decimal,
                                       ByVal parvlMovimento As Decimal,
                                       ByVal parDtAnoCompetencia As Short,
                                       ByVal parDtMesCompetencia As Short,
                                       ByVal parInMovimentoRestos As String,
                                       ByVal parcdTipoRegimePrevidenciario As Short) As Boolean

        glfContainerGravacaoRateio.Data.DeleteAll()
        glfContainerGravacaoRateio.Data.Insert()
        glfContainerGravacaoRateio.Data.FieldByName("cdUnidadeGestora").AsInteger = parCdUnidadeGestora
        glfContainerGravacaoRateio.Data.FieldByName("nrSequenciaLiquidacao").AsInteger = parnrSequenciaLiquidacao
        ' CInt rounds to a whole number, half to even, so 10.5 is stored as 10; Gravar always
        ' passes 0.
        glfContainerGravacaoRateio.Data.FieldByName("vlLiquidacao").AsInteger = CInt(parvlLiquidacao)
        glfContainerGravacaoRateio.Data.FieldByName("nrSequenciaControleRetencao").AsInteger = parnrSequenciaControleRetencao
        glfContainerGravacaoRateio.Data.FieldByName("cdRetencao").AsInteger = parcdRetencao
        glfContainerGravacaoRateio.Data.FieldByName("vlRetencao").AsCurrency = parVlRetencao
        glfContainerGravacaoRateio.Data.FieldByName("vlPercentualContribuicao").AsCurrency = parvlPercentualContribuicao
        glfContainerGravacaoRateio.Data.FieldByName("vlBasedeCalculo").AsCurrency = parvlBasedeCalculo
        glfContainerGravacaoRateio.Data.FieldByName("vlMovimento").AsCurrency = parvlMovimento
        glfContainerGravacaoRateio.Data.FieldByName("dtAnoCompetencia").AsInteger = parDtAnoCompetencia
        glfContainerGravacaoRateio.Data.FieldByName("dtMesCompetencia").AsInteger = parDtMesCompetencia
        glfContainerGravacaoRateio.Data.FieldByName("inMovimentoRestos").AsString = parInMovimentoRestos
        glfContainerGravacaoRateio.Data.FieldByName("cdTipoRegimePrevidenciario").AsInteger = parcdTipoRegimePrevidenciario
        glfContainerGravacaoRateio.Servico = enumContainerDBServico.enuInsert

        If glfContainerGravacaoRateio.Executar() Then
            GravaDetalhamentoRetencao = True
        End If
    End Function

    ''' <summary>
    ''' After a history cell is accepted, an empty history becomes code 455 and its description is
    ''' loaded; the cursor is moved to the edited row and put back at the end.
    ''' </summary>
    Private Sub glfGridDataRetencao_DepoisValidateCell(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGridDataRetencao.DepoisValidateCell
        Cancel = False
        glfGridDataRetencao.Dados.SaveIndex()
        glfGridDataRetencao.Dados.Index = Row
        If ColumnName = "cdHistoricoPadrao" Then
            If glfGridDataRetencao.Dados.FieldByName("cdHistoricoPadrao").AsInteger = 0 Then
                glfGridDataRetencao.Dados.FieldByName("cdHistoricoPadrao").AsInteger = 455
            End If
            glfGridDataRetencao.Dados.FieldByName("dsHistoricoPadrao").AsString = funBuscaHistoricoPadrao(glfGridDataRetencao.Dados.FieldByName("cdHistoricoPadrao").AsInteger, False)
            glfGridDataRetencao.AtualizaLinha(Row)
        End If
        glfGridDataRetencao.Dados.LoadIndex()
    End Sub

    ''' <summary>
    ''' Validates a typed history code: codes above 400 other than 455 are refused, and any other
    ''' non-zero code must have a description. Setting Cancel keeps the grid from accepting the
    ''' cell.
    ''' </summary>
    Private Sub glfGridDataRetencao_CellValidate(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGridDataRetencao.ValidateCell
        Cancel = False
        glfGridDataRetencao.Dados.SaveIndex()
        glfGridDataRetencao.Dados.Index = Row
        If ColumnName = "cdHistoricoPadrao" Then
            If Val(Value) <> 0 Then

                If Val(Value) > 400 And Val(Value) <> 455 Then
                    Call supSMsgBox("Histórico padrão não cadastrado.", vbInformation)
                    Cancel = True
                    Exit Sub
                Else
                    glfGridDataRetencao.Dados.FieldByName("dsHistoricoPadrao").AsString = funBuscaHistoricoPadrao(Val(Value), True)
                    ' The double negative reads as: cancel when the description came back empty.
                    If Not glfGridDataRetencao.Dados.FieldByName("dsHistoricoPadrao").AsString <> "" Then
                        Cancel = True
                        Exit Sub
                    End If
                End If

            End If
        End If
        glfGridDataRetencao.Dados.LoadIndex()
    End Sub

    ''' <summary>
    ''' Refreshes the labels while typing without the over-total warning.
    ''' </summary>
    Private Sub glfGridRetencao_CellChange() Handles glfGridRetencao.CellChange
        subCalculaLabels(False)
    End Sub
    ''' <summary>
    ''' With breakdown on, a click on a row with a code shows or hides the breakdown frame for its
    ''' type and loads its breakdown rows.
    ''' </summary>
    Private Sub glfGridRetencao_ClickExt(ByVal Row As Integer,
                                         ByVal Col As Short,
                                         ByVal Button As Short) Handles glfGridRetencao.ClickExt

        If glfRateioControleRet Then
            glfGridDataRetencao.Dados.Index = Row
            If glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger <> 0 Then
                subHabilitaRateioRet(glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger, glfGridDataRetencao.Dados.FieldByName("idTipoPlanoPrevidenciario").AsInteger)
                glfGridDataRetRateio.Dados.DeleteAll()
                glfGridDataRetRateio.Dados.LoadFromContainer(glfAliquotasRetencao, "cdRetencaoR = " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString)
                glfGridDataRetRateio.Atualiza()
            End If
        End If


    End Sub


    ''' <summary>
    ''' With breakdown on, removes the deleted retention's rates from the master store and empties
    ''' the breakdown grid, then refreshes the labels without a warning.
    ''' </summary>
    Private Sub glfGridRetencao_RowDelete(Row As Integer) Handles glfGridRetencao.RowDelete
        If glfRateioControleRet Then
            glfLabelRetenRateio.Caption = vbNullString
            If glfGridDataRetRateio.Dados.Count > 0 Then
                glfGridDataRetencao.Dados.SaveIndex()
                glfGridDataRetencao.Dados.Index = glfGridRetencao.RowIndex
                If glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger > 0 Then
                    ' Keeps only the rates of the other retentions, so the deleted retention's
                    ' rates are not saved.
                    glfAliquotasRetencao.FilterApplyWhere("cdRetencaoR <> " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString)
                    glfGridDataRetRateio.Dados.DeleteAll()
                    glfGridDataRetRateio.Atualiza()
                End If
                glfGridDataRetencao.Dados.LoadIndex()
            End If
            glfLabelRetenRateio.Refresh()
        End If

        subCalculaLabels(False)

    End Sub

    ''' <summary>
    ''' Recomputes labels after a row is deleted, with the over-total warning.
    ''' </summary>
    Public Sub trgRetencoesNovosubDepoisExcluir()

        subCalculaLabels()

    End Sub
    ''' <summary>
    ''' Before a delete, loads the breakdown of the row about to go so the grid and label match it.
    ''' </summary>
    Public Sub trgRetencoesNovosubAntesExcluir()
        If glfRateioControleRet And glfGridDataRetencao.Dados.Count > 0 And
        glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger > 0 Then
            glfGridDataRetRateio.Dados.DeleteAll()
            glfGridDataRetRateio.Dados.LoadFromContainer(glfAliquotasRetencao, "cdRetencaoR = " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString)
            glfGridDataRetRateio.Atualiza()
            glfLabelRetenRateio.Caption = ""
            glfLabelRetenRateio.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' On row change, shows the installment amount for the new row's due date and, with breakdown
    ''' on, loads that row's breakdown and remembers its index; labels are then recomputed.
    ''' </summary>
    Private Sub glfGridRetencao_RowChange() Handles glfGridRetencao.RowChange
        Dim locdtVencto As Date

        If glbUsaVencimento And glfGridDataRetencao.Dados.Count Then
            ' Grows the save container to at least the grid's row count.
            If glfContainerGravacao.Data.Count < glfGridDataRetencao.Dados.Count Then
                glfContainerGravacao.Data.Insert()
            End If
            ' ReferenceRow may point past the rows of Dados, for instance on a fresh insert line;
            ' row 1 is used then.
            If glfGridDataRetencao.Dados.Count >= glfGridRetencao.ReferenceRow Then
                glfGridDataRetencao.Dados.Index = glfGridRetencao.ReferenceRow
            Else
                glfGridDataRetencao.Dados.Index = 1
            End If

            ' A row without a due date uses a placeholder date that matches no installment, so the
            ' label shows 0.00.
            locdtVencto = CDate("01/01/1900")

            If glfGridDataRetencao.Dados.FieldByName("dtVencimento").AsDate > NullDate Then
                locdtVencto = glfGridDataRetencao.Dados.FieldByName("dtVencimento").AsDate
            End If

            If glfGridDataRetencao.Dados.Count >= glfGridRetencao.ReferenceRow Then
                glfGridDataRetencao.Dados.Index = glfGridRetencao.ReferenceRow
            Else
                glfGridDataRetencao.Dados.Index = 1
            End If

            If Not glflblVlVencimento Is Nothing Then
                glflblVlVencimento.Caption = Format$(glfVencimentos.SumWhere("vlParcela", "dtVencto = '" & locdtVencto & "'"), "##,###,###,##0.00")
            End If
        End If

        ' A row without a code hides the breakdown frame; otherwise the frame is enabled only for
        ' the normal retention and reimbursement-limit types.
        If glfRateioControleRet And glfGridDataRetencao.Dados.Count > 0 Then
            glfGridDataRetRateio.Dados.DeleteAll()
            If glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger = 0 Then
                glfFrameRetRateio.Visible = False
            Else
                glfGridDataRetRateio.Dados.LoadFromContainer(glfAliquotasRetencao, "cdRetencaoR = " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString)
                glfGridDataRetRateio.Atualiza()
                glfGridRetencaoIndex = glfGridDataRetencao.Dados.Index

                glfLabelRetenRateio.Caption = "Retenção: " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString & " - " & glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString
                glfLabelRetenRateio.Refresh()
                glfGridDataRetRateio.MontaGrid()
                glfFrameRetRateio.Enabled = ((glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger = enuIdTipoRetencao.enuIdRetencao _
                                              Or glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger = enuIdTipoRetencao.enuIdLimiteReembolso))

            End If
        End If

        subCalculaLabels()
    End Sub

    ''' <summary>
    ''' Recomputes the retention total and balance labels from the whole grid; nothing happens with
    ''' no rows or no labels. A total above the movement value shows a warning when parMostraMsg is
    ''' True.
    ''' </summary>
    Public Sub subCalculaLabels(Optional parMostraMsg As Boolean = True)
        Dim locvlTotalRetencoes As Decimal
        If Not glflblVlRetencoes Is Nothing AndAlso
           glfGridDataRetencao.Dados.Count > 0 Then

            ' Moving to row 1 also moves the shared cursor of Dados.
            glfGridDataRetencao.Dados.Index = 1
            locvlTotalRetencoes = glfGridDataRetencao.Dados.FieldByName("vlRetencao").Sum
            glflblVlRetencoes.Caption = Format$(locvlTotalRetencoes, "###,###,###,##0.00")
            ' Example: movement 1000, retentions 150 and 50: total 200.00, balance 800.00;
            ' retentions of 1200 give a balance of -200.00 and the warning.
            glflblVlSaldo.Caption = Format$(glfValorLiquidacaoEmpenho - locvlTotalRetencoes, "###,###,###,##0.00")

            If glfValorLiquidacaoEmpenho < locvlTotalRetencoes Then
                If parMostraMsg = True Then
                    Call supSMsgBox("Atenção, o valor das retenções está maior do que o valor do movimento, verifique.", vbInformation)
                    glbMsgBoxAtivo = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the sum of all row values, or 0 when the grid is empty or its first row has no code.
    ''' </summary>
    Public Function TotalRetencoes() As Decimal
        TotalRetencoes = 0

        glfGridDataRetencao.Dados.MoveFirst()
        If glfGridDataRetencao.Dados.Count > 0 And glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger > 0 Then
            TotalRetencoes = glfGridDataRetencao.Dados.FieldByName("vlRetencao").Sum
        End If
    End Function

    ''' <summary>
    ''' Loads the stored retentions of a commitment into the grid, fills lookup text, forecasts and,
    ''' with breakdown on, their rates, then shows the breakdown of the first row. The grid is
    ''' replaced only when rows are found.
    ''' </summary>
    Public Sub CarregaGrid(parAnoEmissao As Integer,
                           parnrEmpenho As String,
                           Optional ByRef paridEmpenho As Short = 0)
        Dim rsSQL As DAORecordset = Nothing
        Dim loclsRetencao As New clsContainer

        ' paridEmpenho is ByRef, so the caller's variable also becomes enuReforco when it was 0.
        If paridEmpenho = 0 Then
            paridEmpenho = enumIdEmpenho.enuReforco
        End If

        If glfRateioControleRet Then
            glfAliquotasRetencao.DeleteAll()
        End If

        ' The stored code is also returned as cdRetencaoAnterior, giving alteration mode the
        ' original code of each row.
        glbSQL = "Select cdRetencao as cdRetencaoAnterior,* FROM RetencaoEmpenho "
        glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & glfcdUnidadeGestora
        glbSQL = glbSQL & "  AND dtAnoEmissao = " & parAnoEmissao
        glbSQL = glbSQL & "  AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
        glbSQL = glbSQL & "  AND nrSequenciaSubempenho = 0 "
        glbSQL = glbSQL & "  AND idEmpenho = " & paridEmpenho

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, rsSQL) Then
            rsSQL.Close()
            Exit Sub
        End If

        If Not rsSQL.EOF Then
            glfGridDataRetencao.Dados.DeleteAll()
            glfGridDataRetencao.Dados.LoadFromRecordset(rsSQL, False)
            glfGridDataRetencao.Dados.MoveFirst()
            While Not glfGridDataRetencao.Dados.EOF
                ' Lookup uses the movement date set on this object and excludes deactivated
                ' retentions.
                subRetornaCamposRetencao(glfcdUnidadeGestora, _
                            glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger, _
                            glfdtMovimento, _
                            loclsRetencao, _
                            False)

                glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString = loclsRetencao.FieldByName("dsRetencao").AsString
                glfGridDataRetencao.Dados.FieldByName("Nivel").AsString = loclsRetencao.FieldByName("cdNivelContabil").AsString
                glfGridDataRetencao.Dados.FieldByName("dsPlanoConta").AsString = loclsRetencao.FieldByName("dsConta").AsString
                glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger = loclsRetencao.FieldByName("idTipo").AsInteger
                glfGridDataRetencao.Dados.FieldByName("idTipoPlanoPrevidenciario").AsInteger = loclsRetencao.FieldByName("idTipoPlanoPrevidenciario").AsInteger
                glfGridDataRetencao.Dados.FieldByName("idClassificacao").AsInteger = loclsRetencao.FieldByName("idClassificacao").AsInteger

                glfGridDataRetencao.Dados.FieldByName("dsHistoricoPadrao").AsString = funBuscaHistoricoPadrao(glfGridDataRetencao.Dados.FieldByName("cdHistoricoPadrao").AsInteger, False)

                glfClsControleRetencao.cdUnidadeGestora = glfGridDataRetencao.Dados.FieldByName("cdUnidadeGestora").AsInteger
                glfClsControleRetencao.dtAnoEmissao = glfGridDataRetencao.Dados.FieldByName("dtAnoEmissao").AsInteger
                glfClsControleRetencao.nrEmpenho = parnrEmpenho
                glfClsControleRetencao.nrSequenciaSubEmpenho = 0 'pede sempre NSE da eEmpenho

                glfClsControleRetencao.idEmpenho = paridEmpenho
                glfClsControleRetencao.idTipo = enumIdTipoRetencao.enuIdRetencao
                glfClsControleRetencao.cdContaContabil = glfGridDataRetencao.Dados.FieldByName("cdConta").AsInteger

                ' The forecast is kept only when its year is after 1900; otherwise the cell is set
                ' to Null.
                If Year(CDate(glfClsControleRetencao.RetornaPrevisaoVencimento())) > 1900 Then
                    glfGridDataRetencao.Dados.FieldByName("dtPrevisaoVencimento").AsDate = glfClsControleRetencao.RetornaPrevisaoVencimento()
                Else
                    glfGridDataRetencao.Dados.FieldByName("dtPrevisaoVencimento").Value = VB6VariantMethods.Null6
                End If

                ' Rates are appended to the master store, which was emptied once above, so each
                ' retention's rates accumulate.
                If glfRateioControleRet Then
                    subBuscaAliquotasRetencao(parAnoEmissao, parnrEmpenho, paridEmpenho, glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger, glfGridDataRetencao.Dados.FieldByName("vlRetencao").AsCurrency)
                End If

                glfClsControleRetencao = New clsControleRetencao
                glfGridDataRetencao.Dados.MoveNext()
            End While
        End If
        rsSQL.Close()

        glfGridDataRetencao.Atualiza()

        ' After the loop the cursor is moved back to the first row, whose breakdown is shown.
        If glfRateioControleRet Then
            glfGridDataRetencao.Dados.MoveFirst()
            subHabilitaRateioRet(glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger, glfGridDataRetencao.Dados.FieldByName("idTipoPlanoPrevidenciario").AsInteger)
            glfGridDataRetRateio.Dados.DeleteAll()
            glfGridDataRetRateio.Dados.LoadFromContainer(glfAliquotasRetencao, "cdRetencaoR = " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString)
            glfGridDataRetRateio.Atualiza()

            glfLabelRetenRateio.Caption = "Retenção: " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString & " - " & glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString
            glfLabelRetenRateio.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Appends to the master store the detail rows stored for one retention of the commitment,
    ''' selected through the control records of the same unit, commitment kind, commitment and year
    ''' with idTipo 1 or 3, and the same retention code and value.
    ''' </summary>
    Private Sub subBuscaAliquotasRetencao(parAnoEmissao As Short,
                                          parnrEmpenho As String,
                                          paridEmpenho As Short,
                                          parcdRetencao As Short,
                                          parVlRetencao As Decimal)

        glfContainerGravacaoRateio.Servico = enumContainerDBServico.enuSelect
        glfContainerGravacaoRateio.Inicializar("DetalhamentoRetencao", enuBancoFinanceira.enuFinanceiro, TipoParametro.enuDAO)

        glbSQL = "cdUnidadeGestora = " & glfcdUnidadeGestora
        glbSQL = glbSQL & " AND nrSequenciaControleRetencao IN ("
        glbSQL = glbSQL & " SELECT nrLancamento from ControleRetencao "
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & glfcdUnidadeGestora
        glbSQL = glbSQL & "   AND idEmpenho = " & paridEmpenho
        glbSQL = glbSQL & "   AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
        glbSQL = glbSQL & "   AND dtAnoEmissao = " & parAnoEmissao
        glbSQL = glbSQL & "   AND idTipo in (1,3))"
        glbSQL = glbSQL & "   AND cdRetencao = " & parcdRetencao
        ' The value is written in dot-decimal form so the SQL compares numbers; a retention whose
        ' value changed after its details were stored finds no rows.
        glbSQL = glbSQL & "   AND vlRetencao = " & supConverteNumeroFormatoAmericano(parVlRetencao)

        glfContainerGravacaoRateio.Selecionar(glbSQL, "")

        While Not glfContainerGravacaoRateio.Data.EOF
            glfAliquotasRetencao.Insert()
            glfAliquotasRetencao.FieldByName("cdRetencaoR").AsInteger = glfContainerGravacaoRateio.Data.FieldByName("cdRetencao").AsInteger
            glfAliquotasRetencao.FieldByName("vlRetencaoR").AsCurrency = glfContainerGravacaoRateio.Data.FieldByName("vlRetencao").AsCurrency
            glfAliquotasRetencao.FieldByName("vlAliquota").AsCurrency = glfContainerGravacaoRateio.Data.FieldByName("vlPercentualContribuicao").AsCurrency
            glfAliquotasRetencao.FieldByName("vlBaseCalculo").AsCurrency = glfContainerGravacaoRateio.Data.FieldByName("VlBasedeCalculo").AsCurrency
            glfAliquotasRetencao.FieldByName("vlRateio").AsCurrency = glfContainerGravacaoRateio.Data.FieldByName("vlMovimento").AsCurrency
            glfContainerGravacaoRateio.Data.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Returns True when a retention code occurs in more than one row. A copy of the rows is summed
    ''' by code: a sum above the code means a second row. With parAlteracaoIndividualRestos a code
    ''' may repeat across different liquidation sequences. Also sets history 455 on coded rows
    ''' without history, and restores the cursor.
    ''' </summary>
    Private Function funExisteCodigoRepetido(Optional ByVal parAlteracaoIndividualRestos As Boolean = False) As Boolean

        Dim locclsRetencaoRepetida As New clsContainer

        glfGridDataRetencao.Dados.SaveIndex()

        locclsRetencaoRepetida.LoadFieldsFromContainer(glfGridDataRetencao.Dados)
        'Carrega a fórmula
        locclsRetencaoRepetida.LoadFromContainer(glfGridDataRetencao.Dados)
        glfGridDataRetencao.Dados.MoveFirst()

        While Not glfGridDataRetencao.Dados.EOF
            If parAlteracaoIndividualRestos Then
                ' Example: code 7 in sequences 10 and 11 sums to 7 in each pair, so it passes;
                ' code 7 twice in sequence 10 sums to 14 > 7 and is refused.
                If locclsRetencaoRepetida.SumWhere("cdRetencao", "cdRetencao = " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger & " And nrSequenciaLiquidacao = " & glfGridDataRetencao.Dados.FieldByName("nrSequenciaLiquidacao").AsInteger) > glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger Then
                    Call supSMsgBox("O código de Retenção " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger & " foi informado mais de uma vez. Exclua um dos registros para continuar.", vbInformation)
                    glbMsgBoxAtivo = True
                    glfGridDataRetencao.Dados.LoadIndex()
                    funExisteCodigoRepetido = True
                    locclsRetencaoRepetida = Nothing
                    Exit Function
                End If
            Else
                ' Example: code 7 in two rows sums to 14 > 7 and is refused; empty rows sum to 0,
                ' so they are never reported.
                If locclsRetencaoRepetida.SumWhere("cdRetencao", "cdRetencao = " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger) > glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger Then
                    Call supSMsgBox("O código de Retenção " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger & " foi informado mais de uma vez. Exclua um dos registros para continuar.", vbInformation)
                    glbMsgBoxAtivo = True
                    glfGridDataRetencao.Dados.LoadIndex()
                    funExisteCodigoRepetido = True
                    locclsRetencaoRepetida = Nothing
                    Exit Function
                End If
            End If
            ' The default history is written before the row is left, so Gravar saves 455 for rows
            ' without a history.
            If glfGridDataRetencao.Dados.FieldByName("cdHistoricoPadrao").AsInteger = 0 And glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger > 0 Then
                glfGridDataRetencao.Dados.FieldByName("cdHistoricoPadrao").AsInteger = 455
            End If
            glfGridDataRetencao.Dados.MoveNext()
        End While

        'return à posição de antes da consulta.
        locclsRetencaoRepetida = Nothing
        glfGridDataRetencao.Dados.LoadIndex()
    End Function

    ''' <summary>
    ''' Copies the picked installment's date into the current retention row, then closes the picker
    ''' and returns focus to the retention grid; with no rows picked, it only closes.
    ''' </summary>
    Private Sub glfGridVenctos_DblClick() Handles glfGridVenctos.DblClick
        If glfGridVenctos.Rows > 0 And glfGridVenctos.RowIndex > 0 Then
            glfVencimentos.Index = glfGridVenctos.ReferenceRow
            glfGridDataRetencao.Dados.Index = glfGridRetencao.RowIndex
            glfGridDataRetencao.Dados.FieldByName("dtVencimento").AsDate = glfVencimentos.FieldByName("dtVencto").AsDate
            glfGridDataRetencao.Atualiza()
        End If
        glfFrameVenctoParcela.Visible = False
        subVoltaCampo(glfGridRetencao)
    End Sub

    ''' <summary>
    ''' Tab leaves the picker disabled and returns to the retention grid without copying; Enter acts
    ''' as a double click.
    ''' </summary>
    Private Sub glfGridVenctos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles glfGridVenctos.KeyDown
        Select Case KeyCode
            Case vbKeyTab
                glfFrameVenctoParcela.Enabled = False
                subVoltaCampo(glfGridRetencao)
            Case vbKeyReturn
                glfGridVenctos_DblClick()
        End Select
    End Sub

    ''' <summary>
    ''' Reloads the installments into the picker each time it opens, so it shows the current
    ''' glfVencimentos.
    ''' </summary>
    Public Sub subClickConsultadtVencimento()

        'Carrega os dados para seleção.
        subCarregaGridVenctoParcela()
        glfFrameVenctoParcela.Visible = True
        subVoltaCampo(glfGridVenctos)

    End Sub

    Private Sub subCarregaGridVenctoParcela()
        glfGridDataVencto.Dados.DeleteAll()
        glfGridDataVencto.Dados.LoadFromContainer(glfVencimentos, "", False)
        glfGridDataVencto.Atualiza()
    End Sub

    ''' <summary>
    ''' Leaving the picker closes it without copying a date.
    ''' </summary>
    Private Sub glfGridVenctos_Leave() Handles glfGridVenctos.Leave
        glfFrameVenctoParcela.Visible = False
    End Sub

    ''' <summary>
    ''' Loads the stored retentions of a commitment for read-only display, including deactivated
    ''' retentions, each looked up as of its own movement date. When a city's commitment belongs to
    ''' another unit whose accounting is not standalone, account text comes from the mixed-unit plan
    ''' and the type fields are zeroed.
    ''' </summary>
    Public Sub CarregaGridConsulta(ByVal parCdUnidadeGestora As Short,
                                   ByVal paridEmpenho As Short,
                                   ByVal parAnoEmissao As Integer,
                                   ByVal parnrEmpenho As String,
                                   ByVal parnrSubEmpenho As Integer)
        Dim rsSQL As DAORecordset = Nothing
        Dim loclsRetencao As New clsContainer
        Dim locIdFormaContabilizacaoUG As Boolean = False

        ' The unit lookup runs only for a city whose commitment unit differs from the creation
        ' unit.
        If glbTipoInstituicao = enumTipoInstituicao.enuTipoPrefeitura And
            (Val(glbCdUgCriacao) <> parCdUnidadeGestora) Then

            'Em uma prefeitura que contabiliza no orgão, os empenhos do RPPS deverão mostrar
            'as retenções cadastradas pelo RPPS.
            'Para isso, o IdFormaContabilizacaoUG precisará considerar o Plano Previdenciário do RPPS
            'Caso contrário, as informações serão buscadas no Plano Não Previd.
            glbSQL = "SELECT idFormaContabilizacaoUG FROM UnidadeGestora WHERE cdUnidadeGestora = " & CInt(parCdUnidadeGestora)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, rsSQL) Then
                rsSQL.Close()
                Exit Sub
            End If

            If Not rsSQL.EOF AndAlso rsSQL("idFormaContabilizacaoUG").Value <> enuTipoDatabase.enuDatabaseUGSolitaria Then
                locIdFormaContabilizacaoUG = True
            End If
            rsSQL.Close()
        End If

        ' Rows without a matching movement use the last day of the exercise as their movement
        ' date.
        glbSQL = $"SELECT RetencaoEmpenho.*, COALESCE(Movimento.dtMovimento, {FuncoesCalendario.FugObterUltimoDiaExercicioSQL()}) dtMovimento "
        glbSQL = glbSQL & "  FROM RetencaoEmpenho "
        glbSQL = glbSQL & "  LEFT JOIN Movimento ON (Movimento.cdUnidadeGestora = RetencaoEmpenho.cdUnidadeGestora AND"
        glbSQL = glbSQL & "                          Movimento.nrSequencia = RetencaoEmpenho.nrSequenciaLiquidacao AND"
        glbSQL = glbSQL & "                          Movimento.dtAnoEmissao = RetencaoEmpenho.dtAnoEmissao AND"
        glbSQL = glbSQL & "                          Movimento.nrEmpenho = RetencaoEmpenho.nrEmpenho)"

        glbSQL = glbSQL & "WHERE RetencaoEmpenho.cdUnidadeGestora = " & parCdUnidadeGestora
        glbSQL = glbSQL & "  AND RetencaoEmpenho.dtAnoEmissao = " & parAnoEmissao
        glbSQL = glbSQL & "  AND RetencaoEmpenho.nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
        ' A sub-commitment of 0 loads all sub-commitments of the commitment.
        If parnrSubEmpenho > 0 Then
            glbSQL = glbSQL & "  And RetencaoEmpenho.nrSequenciaSubempenho = " & parnrSubEmpenho
        End If
        glbSQL = glbSQL & "  And RetencaoEmpenho.idEmpenho = " & paridEmpenho

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, rsSQL) Then
            rsSQL.Close()
            Exit Sub
        End If

        glfGridDataRetencao.Dados.DeleteAll()
        While Not rsSQL.EOF
            glfGridDataRetencao.Dados.Insert()
            glfGridDataRetencao.Dados.LoadRecordFromRecordset(rsSQL)

            subRetornaCamposRetencao(parCdUnidadeGestora, _
                                     glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger, _
                                     rsSQL("dtMovimento").Value, _
                                     loclsRetencao, _
                                     True)

            ' Account level and text come from the mixed-unit plan, since the retention lookup
            ' resolves to a different unit in this case.
            If locIdFormaContabilizacaoUG Then
                glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString = loclsRetencao.FieldByName("dsRetencao").AsString
                glfGridDataRetencao.Dados.FieldByName("Nivel").AsString = supEditaMascara(funBuscaNivelContaContabil(glfGridDataRetencao.Dados.FieldByName("cdConta").AsInteger, enumTipoUnidadeGestora.enuTipoUnidadeMista, False), glbMascaraContabil)
                glfGridDataRetencao.Dados.FieldByName("dsPlanoConta").AsString = funBuscaContaContabil(glfGridDataRetencao.Dados.FieldByName("cdConta").AsInteger, enumTipoUnidadeGestora.enuTipoUnidadeMista, False, NullDate, False)
                glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger = 0
                glfGridDataRetencao.Dados.FieldByName("idTipoPlanoPrevidenciario").AsInteger = 0
            Else
                glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString = loclsRetencao.FieldByName("dsRetencao").AsString
                glfGridDataRetencao.Dados.FieldByName("Nivel").AsString = loclsRetencao.FieldByName("cdNivelContabil").AsString
                glfGridDataRetencao.Dados.FieldByName("dsPlanoConta").AsString = loclsRetencao.FieldByName("dsConta").AsString
                glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger = loclsRetencao.FieldByName("idTipo").AsInteger
                glfGridDataRetencao.Dados.FieldByName("idTipoPlanoPrevidenciario").AsInteger = loclsRetencao.FieldByName("idTipoPlanoPrevidenciario").AsInteger
            End If

            glfGridDataRetencao.Dados.FieldByName("idClassificacao").AsInteger = loclsRetencao.FieldByName("idClassificacao").AsInteger
            glfGridDataRetencao.Dados.FieldByName("dsHistoricoPadrao").AsString = funBuscaHistoricoPadrao(glfGridDataRetencao.Dados.FieldByName("cdHistoricoPadrao").AsInteger, False)

            glfClsControleRetencao.cdUnidadeGestora = glfGridDataRetencao.Dados.FieldByName("cdUnidadeGestora").AsInteger
            glfClsControleRetencao.dtAnoEmissao = glfGridDataRetencao.Dados.FieldByName("dtAnoEmissao").AsInteger
            glfClsControleRetencao.nrEmpenho = parnrEmpenho
            glfClsControleRetencao.nrSequenciaSubEmpenho = glfGridDataRetencao.Dados.FieldByName("nrSequenciaSubempenho").AsInteger
            glfClsControleRetencao.idEmpenho = paridEmpenho
            glfClsControleRetencao.idTipo = enumIdTipoRetencao.enuIdRetencao
            glfClsControleRetencao.cdContaContabil = glfGridDataRetencao.Dados.FieldByName("cdConta").AsInteger
            'inserido o numero de sequencia da liquidação para que seja feita a busca de limite de exercícios (campo novo (nrExercicioValidadeRet))
            glfClsControleRetencao.nrSequencia = glfGridDataRetencao.Dados.FieldByName("nrSequenciaLiquidacao").AsInteger

            ' The liquidation sequence is passed so the forecast can depend on the liquidation; a
            ' result not after NullDate leaves the cell Null.
            If glfClsControleRetencao.RetornaPrevisaoVencimento > NullDate Then
                glfGridDataRetencao.Dados.FieldByName("dtPrevisaoVencimento").AsDate = glfClsControleRetencao.RetornaPrevisaoVencimento
            Else
                glfGridDataRetencao.Dados.FieldByName("dtPrevisaoVencimento").Value = VB6VariantMethods.Null6
            End If

            glfClsControleRetencao = New clsControleRetencao
            rsSQL.MoveNext()
        End While
        rsSQL.Close()
        glfGridDataRetencao.Atualiza()

    End Sub

    ''' <summary>
    ''' Prepares the retention grid for consultation only: no labels, installments or breakdown are
    ''' bound, and the layout is built read-only for the given commitment kind.
    ''' </summary>
    Public Sub InicializaVariaveisConsulta(pargridRetencoes As SUGrid, Optional ByVal paridEmpenho As Short = 1)

        glfContainerGravacao.Inicializar("RetencaoEmpenho", enuBancoFinanceira.enuFinanceiro, TipoParametro.enuDAO)
        glfGridDataRetencao.Grid = pargridRetencoes
        glfGridRetencao = pargridRetencoes
        subInicializaGrid(False, paridEmpenho, False)
        subLimpaComponentesConsulta()
    End Sub

    ''' <summary>
    ''' Empties only the grid, since the consultation setup binds no labels.
    ''' </summary>
    Public Sub subLimpaComponentesConsulta()
        glfGridDataRetencao.Dados.DeleteAll()
        glfGridDataRetencao.Atualiza()
    End Sub

    ''' <summary>
    ''' Returns the creation unit, or the given unit when that unit's accounting form equals
    ''' CType(2, enuTipoBaseDados).
    ''' </summary>
    Public Function funRetornaUGRetencao(ByVal parUnidadeGestora As Short) As Short
        'Se o IdFormaContabilizacaoUG for igual a UG solitária não deverá
        'ser considerado o Plano Previdenciário do RPPS.
        funRetornaUGRetencao = CShort(glbCdUgCriacao)
        If funBuscaIdFormaContabilizacaoUG(parUnidadeGestora) = CType(2, enuTipoBaseDados) Then
            funRetornaUGRetencao = parUnidadeGestora
        End If

    End Function

    ''' <summary>
    ''' Shows and enables the breakdown frame for the normal retention and reimbursement-limit types
    ''' whose regime is not the other-retention one, and hides it otherwise. The label and
    ''' remembered index come from the current row of Dados, so the caller must position the cursor
    ''' first.
    ''' </summary>
    Sub subHabilitaRateioRet(ByVal parIdTipo As Short, ByVal parIdTipoPlanoPrevidenciario As Short)

        If glfRateioControleRet Then

            If (parIdTipo = enuIdTipoRetencao.enuIdRetencao _
            Or parIdTipo = enuIdTipoRetencao.enuIdLimiteReembolso) And
          Not parIdTipoPlanoPrevidenciario = enuTipoRegimePrevidenciario.enuOutraRetencao Then
                glfFrameRetRateio.Enabled = True
                glfFrameRetRateio.Visible = True

                glfLabelRetenRateio.Caption = "Retenção: " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString & " - " & glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString
                glfLabelRetenRateio.Refresh()
                glfGridRetencaoIndex = glfGridDataRetencao.Dados.Index
            Else
                glfFrameRetRateio.Enabled = False
                glfFrameRetRateio.Visible = False
            End If

        End If
    End Sub

    Public Sub tgrRetecaoAliquotasubDepoisInserir()
        'Para insert no rateio da retenção, o rateio do movimento deve estar incluido na grade do rateio do movimento e sua retenção deve existir no rateio da retenção.
        If glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger > 0 Then

            ' The new breakdown row is linked to the remembered retention row, not to the cursor's
            ' row, which may differ.
            glfGridDataRetencao.Dados.SaveIndex()
            glfGridDataRetencao.Dados.Index = glfGridRetencaoIndex

            glfGridDataRetRateio.Dados.FieldByName("cdRetencaoR").AsInteger = glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger
            glfGridDataRetRateio.Dados.FieldByName("vlRetencaoR").AsCurrency = glfGridDataRetencao.Dados.FieldByName("vlRetencao").AsCurrency
            glfGridDataRetRateio.Dados.FieldByName("dsRetencaoR").AsString = glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString
            ' Rate, amount and base start at zero for the user to fill in.
            glfGridDataRetRateio.Dados.FieldByName("vlAliquota").AsCurrency = decZero
            glfGridDataRetRateio.Dados.FieldByName("vlRateio").AsCurrency = decZero
            glfGridDataRetRateio.Dados.FieldByName("vlBaseCalculo").AsCurrency = decZero
            glfGridDataRetencao.Dados.LoadIndex()
        End If
    End Sub

    ''' <summary>
    ''' Before a breakdown row is deleted, removes its rate from the master store; rows with a zero
    ''' rate were never copied there and are skipped.
    ''' </summary>
    Public Sub tgrRetecaoAliquotasubAntesExcluir()
        'Para delete no rateio da retenção, o rateio do movimento deve estar incluido na grade do rateio do movimento e sua retenção deve existir no rateio da retenção.
        If glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger > 0 And _
           glfGridDataRetRateio.Dados.FieldByName("vlAliquota").AsCurrency <> decZero Then

            glfGridDataRetencao.Dados.SaveIndex()
            glfGridDataRetencao.Dados.Index = glfGridRetencaoIndex

            ExcluiAliquotaRetencao(CInt(glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger), _
                                   glfGridDataRetRateio.Dados.FieldByName("vlAliquota").AsCurrency)

            glfGridDataRetencao.Dados.LoadIndex()
        End If
    End Sub

    ''' <summary>
    ''' Accepts a rate above 0 and up to 100; 0 and values above 100 are refused.
    ''' </summary>
    Public Function subValidateCellvlAliquota(ByVal parValue As String) As Boolean
        subValidateCellvlAliquota = True

        If CDec(parValue) = 0 Then
            Call supSMsgBox("Informe um valor para a aliquota.", vbInformation)
            glbMsgBoxAtivo = True
            subValidateCellvlAliquota = False
        ElseIf CDec(parValue) > 100 Then
            Call supSMsgBox("Percentual inválido, superior a 100%.", vbInformation)
            glbMsgBoxAtivo = True
            subValidateCellvlAliquota = False
        End If
    End Function


    ''' <summary>
    ''' Refuses a rate that appears twice in the breakdown grid and a rate total above 100 for the
    ''' retention. Example: rates 11 and 11 count 2 and are refused; 60 and 50 total 110 and are
    ''' refused.
    ''' </summary>
    Public Function subAfterValidateCellvlAliquota(ByVal parValue As String) As Boolean
        'Garante que só existam 2 aliquotas iguais.
        'Garante que o percentual total da aliquota não superior a 100
        'so existirá 2 aliquotas se uma delas estiver editando, porque a outra ja esta na grade.

        Dim clsAliquota As New clsContainer
        Dim vldComparaAliquota As Decimal
        Dim conta As Short
        vldComparaAliquota = CDec(parValue)

        'Garante que o mesma aliquota não seja ligada mais de uma vez na retenção.
        conta = 0

        subAfterValidateCellvlAliquota = True

        glfGridDataRetRateio.Dados.SaveIndex()

        ' The count runs on a copy so the grid's own cursor is not moved.
        clsAliquota.LoadFromContainer(glfGridDataRetRateio.Dados)
        glfGridDataRetRateio.Dados.LoadIndex()

        While Not clsAliquota.EOF
            If clsAliquota.FieldByName("vlAliquota").AsCurrency = vldComparaAliquota Then
                conta = conta + 1
            End If
            clsAliquota.MoveNext()
        End While
        ' A count of 1 is the edited row matching itself.
        If conta > 1 Then
            Call supSMsgBox("Alíquota já informada para a retenção.", vbExclamation)
            glbMsgBoxAtivo = True
            subAfterValidateCellvlAliquota = False
            clsAliquota = Nothing
            Exit Function
        End If

        clsAliquota = Nothing
        'Garante que o percentual total das aliquotas não excede 100
        If glfGridDataRetRateio.Dados.SumWhere("vlAliquota", "cdRetencaoR = " & glfGridDataRetRateio.Dados.FieldByName("cdRetencaoR").AsString) <= 100 Then
        Else
            ' The check uses the rates already in the grid, read through the retention code of the
            ' current breakdown row.
            Call supSMsgBox("Total das Alíquotas excede 100%.", vbExclamation)
            subAfterValidateCellvlAliquota = False
        End If

    End Function

    ''' <summary>
    ''' Accepts an amount above 0 and not above the retention value stored in the breakdown row.
    ''' </summary>
    Public Function subValidateCellvlRateio(ByVal parValue As String) As Boolean
        subValidateCellvlRateio = True

        If CDec(parValue) = 0 Then
            Call supSMsgBox("Informe um valor correspondente da alíquota sobre a retenção.", vbExclamation)
            glbMsgBoxAtivo = True
            subValidateCellvlRateio = False
        ElseIf CDec(parValue) > glfGridDataRetRateio.Dados.FieldByName("vlRetencaoR").AsCurrency Then
            ' Example: with a retention of 500, an amount of 600 is refused at this point.
            Call supSMsgBox("Total da Alíquota excede o valor total da retenção.", vbExclamation)
            glbMsgBoxAtivo = True
            subValidateCellvlRateio = False
        End If
    End Function

    ''' <summary>
    ''' Refuses an amount whose retention's breakdown amounts add up to more than the retention
    ''' value. Example: retention 500 with amounts 300 and 250 totals 550 and is refused.
    ''' </summary>
    Public Function subAfterValidateCellvlRateio(ByVal parValue As String) As Boolean
        'Garante que o percentual total das alicuotas nao exceda o valor da retenção
        Dim sumRateio As Decimal = glfGridDataRetRateio.Dados.SumWhere("vlRateio", "cdRetencaoR = " & glfGridDataRetRateio.Dados.FieldByName("cdRetencaoR").AsString)

        subAfterValidateCellvlRateio = True

        If sumRateio <= glfGridDataRetRateio.Dados.FieldByName("vlRetencaoR").AsCurrency Then
        Else
            Call supSMsgBox("Total das Alíquotas excede o valor total da retenção.", vbExclamation)
            glbMsgBoxAtivo = True
            subAfterValidateCellvlRateio = False
        End If

    End Function

    ''' <summary>
    ''' A base of 0 is refused; any other value passes here.
    ''' </summary>
    Public Function subValidateCellvlBaseCalculo(ByVal parValue As String) As Boolean

        subValidateCellvlBaseCalculo = True

        If CDec(parValue) = 0 Then
            Call supSMsgBox("Informe um valor para a base de cálculo.", vbInformation)
            glbMsgBoxAtivo = True
            subValidateCellvlBaseCalculo = False
        End If

    End Function
    ''' <summary>
    ''' No post-check on the base; it always returns True.
    ''' </summary>
    Public Function subAfterValidateCellvlBaseCalculo(ByVal parValue As String) As Boolean

        subAfterValidateCellvlBaseCalculo = True

    End Function

    ''' <summary>
    ''' Deletes from the master store the row with this retention code and rate. Store indexes start
    ''' at 1, so 0 means not found; when several rows match, the last one is deleted.
    ''' </summary>
    Private Sub ExcluiAliquotaRetencao(ByVal parcdRetencao As Short, ByVal parAliquota As Decimal)
        'Exclui retenção do rateio da retenção.

        Dim AliquotaIndex As Short = 0

        If glfGridDataRetRateio.Dados.FieldByName("vlAliquota").AsCurrency = decZero Then Exit Sub

        glfAliquotasRetencao.MoveFirst()

        While Not glfAliquotasRetencao.EOF
            If glfAliquotasRetencao.FieldByName("cdRetencaoR").AsInteger = parcdRetencao And
            glfAliquotasRetencao.FieldByName("vlAliquota").AsCurrency = parAliquota Then
                AliquotaIndex = glfAliquotasRetencao.Index
            End If
            glfAliquotasRetencao.MoveNext()
        End While


        If AliquotaIndex Then
            glfAliquotasRetencao.Index = AliquotaIndex
            glfAliquotasRetencao.Delete()
        End If

    End Sub

    ''' <summary>
    ''' With breakdown on, every normal-retention or reimbursement-limit row outside the
    ''' other-retention regime must have a regime type and rates whose amounts add up exactly to the
    ''' retention value; the first failing row shows a message and returns False. Without breakdown
    ''' it returns True at once.
    ''' </summary>
    Public Function ValidaRateioRetencao() As Boolean
        'Valida se o valor informado no rateio de retenções é igual ao valor da retenção informada
        'quando o tipo regime previdenciário for igual a "BENEFICIÁRIOS DE APOSENTADORIA E PENSÃO - REGIME PREVIDENCIÀRIO LEI 9.717 (RPPS)" e
        'se o tipo de retenção for normal (não consig ou limite de reembolso).

        ValidaRateioRetencao = False

        If Not glfRateioControleRet Then
            ValidaRateioRetencao = True
            Exit Function
        End If

        glfGridDataRetencao.Dados.SaveIndex()

        glfGridDataRetencao.Dados.MoveFirst()
        While Not glfGridDataRetencao.Dados.EOF
            If (glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger = enuIdTipoRetencao.enuIdRetencao Or _
                glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger = enuIdTipoRetencao.enuIdLimiteReembolso) And
                Not glfGridDataRetencao.Dados.FieldByName("idTipoPlanoPrevidenciario").AsInteger = enuTipoRegimePrevidenciario.enuOutraRetencao Then

                If glfGridDataRetencao.Dados.FieldByName("idTipoPlanoPrevidenciario").AsInteger = 0 Then
                    Call supSMsgBox("Retenção: " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString & " - " & glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString & vbNewLine & "Não foi informado o tipo de regime previdenciário para a retenção.", vbExclamation)
                    glbMsgBoxAtivo = True
                    glfGridDataRetencao.Dados.LoadIndex()
                    Exit Function
                End If


                ' The sum comes from the master store, so breakdown edits not yet copied back from
                ' the grid are not counted.
                Dim locVlAliqRet As Decimal = glfAliquotasRetencao.SumWhere("vlRateio", "cdRetencaoR = " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString)

                If locVlAliqRet = 0 Then
                    Call supSMsgBox("Retenção: " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString & " - " & glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString & vbNewLine & "Não foram informadas alíquotas de Contribuição Previdenciária para a retenção.", vbExclamation)
                    glbMsgBoxAtivo = True
                    glfGridDataRetencao.Dados.LoadIndex()
                    Exit Function
                End If

                ' Example: a retention of 1000 with amounts 600 and 300 totals 900 and is refused.
                If locVlAliqRet <> glfGridDataRetencao.Dados.FieldByName("vlRetencao").AsCurrency Then
                    Call supSMsgBox("Retenção: " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString & " - " & glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString & vbNewLine & "O valor total informado para as alíquotas de Contribuição Previdenciária é diferente do valor da retenção.", vbExclamation)
                    glbMsgBoxAtivo = True
                    glfGridDataRetencao.Dados.LoadIndex()
                    Exit Function
                End If

            End If
            glfGridDataRetencao.Dados.MoveNext()
        End While
        glfGridDataRetencao.Dados.LoadIndex()

        ValidaRateioRetencao = True


    End Function

    ''' <summary>
    ''' The helper decides, from the nature of expense, whether the commitment itself is a pension
    ''' contribution; Gravar refuses rates in that case.
    ''' </summary>
    Public Function funHabilitaContribuicaoPrevidenciaria(ByVal parcdNaturezaDespesa As String) As Boolean

        funHabilitaContribuicaoPrevidenciaria = locclsDetContribuicaoPrev.HabilitaContribuicaoPrevidenciaria(parcdNaturezaDespesa)

    End Function

    ''' <summary>
    ''' Asks the helper whether the pension-regime screen applies to this nature; the overload below
    ''' passes the carried-over flag as well.
    ''' </summary>
    Public Function funHabilitaRegimeContribuicaoPrev(ByVal parcdNaturezaDespesa As String) As Boolean
        Return locclsDetContribuicaoPrev.HabilitaTelaRegimePrevidenciario(parcdNaturezaDespesa)
    End Function

    Public Function funHabilitaRegimeContribuicaoPrev(ByVal parcdNaturezaDespesa As String, ByVal parRestosAPagar As Boolean) As Boolean
        Return locclsDetContribuicaoPrev.HabilitaTelaRegimePrevidenciario(parcdNaturezaDespesa, parRestosAPagar)
    End Function

    ''' <summary>
    ''' Asks with the carried-over flag set to False; the overload below takes it from the caller.
    ''' </summary>
    Public Function funHabilitaRegimePrevidenciarioServidoresEmpregadosCLT(ByVal parcdNaturezaDespesa As String) As Boolean
        Return locclsDetContribuicaoPrev.HabilitaRegimePrevidenciarioServidoresEmpregadosCLT(parcdNaturezaDespesa, False)
    End Function

    Public Function funHabilitaRegimePrevidenciarioServidoresEmpregadosCLT(ByVal parcdNaturezaDespesa As String, ByVal parRestosAPagar As Boolean) As Boolean
        Return locclsDetContribuicaoPrev.HabilitaRegimePrevidenciarioServidoresEmpregadosCLT(parcdNaturezaDespesa, parRestosAPagar)
    End Function

    ''' <summary>
    ''' Writes one liquidation-level rate row: control sequence 0, retention 0, zero retention and
    ''' amount, and competence from the movement date. Returns True without writing when breakdown
    ''' is off, and False when sequence, value, rate or base is 0. BuscaAliquotaLiquidacao reads
    ''' these rows back.
    ''' </summary>
    Public Function GravarAliquotaLiquidacao(ByVal parSequenciaLiquidacao As Integer,
                                             ByVal parvlLiquidacao As Decimal,
                                             ByVal parvlPercentualContribuicao As Decimal,
                                             ByVal parvlBasedeCalculo As Decimal,
                                             ByVal pardtMovimento As Date,
                                             Optional ByVal parcdTipoRegimePrevidenciario As Short = 0) As Boolean
        'Inseri a movimentação[aliquota] para gravação "informada manualmente pelo usuário" na classe detalhamento da Retenção .

        GravarAliquotaLiquidacao = False

        If Not glfRateioControleRet Then
            GravarAliquotaLiquidacao = True
            Exit Function
        End If

        If parSequenciaLiquidacao = 0 Or parvlLiquidacao = 0 Or
            parvlPercentualContribuicao = 0 Or parvlBasedeCalculo = 0 Then
            Call supSMsgBox("As informações para detalhamento das alíquotas de contribuição previdenciária não foram informadas.", vbInformation)
            GravarAliquotaLiquidacao = False
            Exit Function
        End If

        glfContainerGravacaoRateio.Servico = enumContainerDBServico.enuInsert
        glfContainerGravacaoRateio.Data.DeleteAll()
        glfContainerGravacaoRateio.Data.Insert()
        glfContainerGravacaoRateio.Data.FieldByName("cdUnidadeGestora").AsInteger = glfcdUnidadeGestora
        glfContainerGravacaoRateio.Data.FieldByName("nrSequenciaLiquidacao").AsInteger = parSequenciaLiquidacao
        ' Stored through CInt, so cents are lost: 150.75 becomes 151.
        glfContainerGravacaoRateio.Data.FieldByName("vlLiquidacao").AsInteger = CInt(parvlLiquidacao)
        glfContainerGravacaoRateio.Data.FieldByName("nrSequenciaControleRetencao").AsInteger = 0
        glfContainerGravacaoRateio.Data.FieldByName("cdRetencao").AsInteger = 0
        glfContainerGravacaoRateio.Data.FieldByName("vlRetencao").AsCurrency = decZero
        glfContainerGravacaoRateio.Data.FieldByName("vlPercentualContribuicao").AsCurrency = parvlPercentualContribuicao
        glfContainerGravacaoRateio.Data.FieldByName("vlBasedeCalculo").AsCurrency = parvlBasedeCalculo
        glfContainerGravacaoRateio.Data.FieldByName("vlMovimento").AsCurrency = decZero
        glfContainerGravacaoRateio.Data.FieldByName("dtAnoCompetencia").AsInteger = Year(pardtMovimento)
        glfContainerGravacaoRateio.Data.FieldByName("dtMesCompetencia").AsInteger = Month(pardtMovimento)
        glfContainerGravacaoRateio.Data.FieldByName("inMovimentoRestos").AsString = "N"

        '"Regime Previdenciário" possui Tipo de Contribuição vinculado, que será gravado juntamente com o Regime
        If Not VB6VariantMethods.IsMissing6(parcdTipoRegimePrevidenciario) Then
            ' The contribution type is added only when a nature of expense was supplied through
            ' the seven-argument overload.
            glfContainerGravacaoRateio.Data.FieldByName("cdTipoRegimePrevidenciario").AsInteger = parcdTipoRegimePrevidenciario
            'Se o tipo de regime foi informado, também é necessário que a natureza da despesa esteja 
            'correta e carregada no locclsDetContribuicaoPrev. Caso contrário, o regime será gravado
            'sem seu tipo associado
            If Not String.IsNullOrWhiteSpace(glfCdNaturezaDespesa) Then
                ' The helper derives the contribution type from the nature and the regime type.
                glfContainerGravacaoRateio.Data.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = locclsDetContribuicaoPrev.funRetornaTipoContribuicao(glfCdNaturezaDespesa, parcdTipoRegimePrevidenciario, 0, 0, 0)
            End If
        End If


        If glfContainerGravacaoRateio.Executar() Then
            GravarAliquotaLiquidacao = True
        End If

    End Function

    ''' <summary>
    ''' Stores the commitment's nature of expense and delegates to the six-argument overload, which
    ''' then also records the contribution type.
    ''' </summary>
    Public Function GravarAliquotaLiquidacao(ByVal parSequenciaLiquidacao As Integer,
                                             ByVal parvlLiquidacao As Decimal,
                                             ByVal parvlPercentualContribuicao As Decimal,
                                             ByVal parvlBasedeCalculo As Decimal,
                                             ByVal pardtMovimento As Date,
                                             ByVal parcdTipoRegimePrevidenciario As Short,
                                             ByVal parcdNaturezaDespesaEmpenho As String) As Boolean

        glfCdNaturezaDespesa = parcdNaturezaDespesaEmpenho


        Return GravarAliquotaLiquidacao(parSequenciaLiquidacao, parvlLiquidacao, parvlPercentualContribuicao, parvlBasedeCalculo, pardtMovimento, parcdTipoRegimePrevidenciario)


    End Function

    ''' <summary>
    ''' Writes one rate row tied to a control record and retention, with liquidation value 0.
    ''' Returns True without writing when breakdown is off, and False when any key value is 0.
    ''' </summary>
    Public Function GravarAliquotaRetencao(ByVal parSequenciaLiquidacao As Integer,
                                           ByVal parnrSequenciaControleRetencao As Integer,
                                           ByVal parcdRetencao As Short,
                                           ByVal parVlRetencao As Decimal,
                                           ByVal parvlPercentualContribuicao As Decimal,
                                           ByVal parvlBasedeCalculo As Decimal,
                                           ByVal pardtMovimento As Date,
                                           ByVal parvlMovimento As Decimal,
                                           Optional ByVal parcdTipoRegimePrevidenciario As Short = 0) As Boolean

        GravarAliquotaRetencao = False

        If Not glfRateioControleRet Then
            GravarAliquotaRetencao = True
            Exit Function
        End If

        If parSequenciaLiquidacao = 0 Or parnrSequenciaControleRetencao = 0 Or
            parvlPercentualContribuicao = 0 Or parvlBasedeCalculo = 0 Or
            parcdRetencao = 0 Or parVlRetencao = 0 Then
            Call supSMsgBox("As informações para detalhamento das alíquotas de contribuição previdenciária não foram informadas.", vbInformation)
            GravarAliquotaRetencao = False
            Exit Function
        End If

        glfContainerGravacaoRateio.Servico = enumContainerDBServico.enuInsert
        glfContainerGravacaoRateio.Data.DeleteAll()
        glfContainerGravacaoRateio.Data.Insert()
        glfContainerGravacaoRateio.Data.FieldByName("cdUnidadeGestora").AsInteger = glfcdUnidadeGestora
        glfContainerGravacaoRateio.Data.FieldByName("nrSequenciaLiquidacao").AsInteger = parSequenciaLiquidacao
        glfContainerGravacaoRateio.Data.FieldByName("vlLiquidacao").AsInteger = 0
        glfContainerGravacaoRateio.Data.FieldByName("nrSequenciaControleRetencao").AsInteger = parnrSequenciaControleRetencao
        glfContainerGravacaoRateio.Data.FieldByName("cdRetencao").AsInteger = CInt(parcdRetencao)
        glfContainerGravacaoRateio.Data.FieldByName("vlRetencao").AsCurrency = parVlRetencao
        glfContainerGravacaoRateio.Data.FieldByName("vlPercentualContribuicao").AsCurrency = parvlPercentualContribuicao
        glfContainerGravacaoRateio.Data.FieldByName("vlBasedeCalculo").AsCurrency = parvlBasedeCalculo
        glfContainerGravacaoRateio.Data.FieldByName("vlMovimento").AsCurrency = parvlMovimento
        glfContainerGravacaoRateio.Data.FieldByName("dtAnoCompetencia").AsInteger = Year(pardtMovimento)
        glfContainerGravacaoRateio.Data.FieldByName("dtMesCompetencia").AsInteger = Month(pardtMovimento)
        glfContainerGravacaoRateio.Data.FieldByName("inMovimentoRestos").AsString = "N"

        '"Regime Previdenciário" possui Tipo de Contribuição vinculado, que será gravado juntamente com o Regime
        If Not VB6VariantMethods.IsMissing6(parcdTipoRegimePrevidenciario) Then
            glfContainerGravacaoRateio.Data.FieldByName("cdTipoRegimePrevidenciario").AsInteger = parcdTipoRegimePrevidenciario
        End If

        If glfContainerGravacaoRateio.Executar() Then
            GravarAliquotaRetencao = True
        End If

    End Function

    ''' <summary>
    ''' Deletes detail rows of a unit, by liquidation sequence when it is positive and by control
    ''' sequence otherwise. Returns True without deleting when breakdown is off.
    ''' </summary>
    Public Function ExcluiRateioRetencao(ByVal parCdUnidadeGestora As Short,
                                         ByVal parSequenciaControleRetencao As Integer,
                                         ByVal parSequenciaLiquidacao As Integer) As Boolean

        Dim locSQL As String = ""
        ExcluiRateioRetencao = False

        If Not glfRateioControleRet Then
            ExcluiRateioRetencao = True
            Exit Function
        End If

        locSQL = "DELETE FROM DetalhamentoRetencao "
        locSQL = locSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
        If parSequenciaLiquidacao > 0 Then
            locSQL = locSQL & " AND nrSequenciaLiquidacao = " & parSequenciaLiquidacao
        Else
            locSQL = locSQL & " AND nrSequenciaControleRetencao = " & parSequenciaControleRetencao
        End If

        ' Not of the result is False on success, and False compares equal to 0, so success yields
        ' True.
        If (Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(4, TipoRecordset), glbPlataforma)) = 0 Then
            ExcluiRateioRetencao = True
        End If

    End Function

    ''' <summary>
    ''' When focus leaves the breakdown grid, copies its rows with a non-zero base back into the
    ''' master store in place of the remembered retention's rates, then checks that their amounts
    ''' add up to the retention value. On a mismatch, focus goes back to the breakdown grid.
    ''' </summary>
    Sub glfGridRetRateio_Leave() Handles glfGridRetRateio.Leave

        Dim locvlRateio As Decimal

        glfGridDataRetencao.Dados.SaveIndex()

        glfGridDataRetencao.Dados.Index = glfGridRetencaoIndex


        If glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger > 0 Then


            ' Keeps the other retentions' rates, then appends this retention's edited rows; rows
            ' with a zero base are left out.
            glfAliquotasRetencao.FilterApplyWhere("cdRetencaoR <> " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString)
            glfAliquotasRetencao.LoadFromContainer(glfGridDataRetRateio.Dados, "vlBaseCalculo <> 0", False)

            'Verifica se a soma do detalhamento é igual ao total de retenção
            If glfGridDataRetRateio.Dados.Count > 0 Then
                ' A total of 0 is accepted, so a retention may be left without rates here.
                ' Example: retention 500 with amounts 200 and 200 totals 400 and is refused.
                locvlRateio = glfAliquotasRetencao.SumWhere("vlRateio", "cdRetencaoR = " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString)
                If locvlRateio <> decZero And locvlRateio <> glfGridDataRetencao.Dados.FieldByName("vlRetencao").AsCurrency Then
                    Call supSMsgBox("Retenção: " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString & " - " & glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString & vbNewLine & "O total das alíquotas de Contribuição Previdenciária é diferente do valor da retenção.", vbInformation)
                    glbMsgBoxAtivo = True
                    Call supVoltaCampo(glfGridRetRateio)
                    glfGridDataRetencao.Dados.LoadIndex()
                    Exit Sub
                End If

            End If
        End If

        glfGridDataRetencao.Dados.LoadIndex()

    End Sub
    Sub glfGridRetRateio_Enter() Handles glfGridRetRateio.Enter
        'glfGridRetencaoIndex := glfGridRetencao.rowindex <- só é verdadeiro se existir um registro na grade de rateio de retenção.
        'porém por ela ser um master dela mesma e seu índice pode ser utilizado para apontar para o index do registro master na grid de retenção
        'porém não deve ser alterado pois nao se movimenta com o master na grade
        'foi modificada nos eventos em que há alteração do index da grade master e área de slave.(trgRetecaoAliquotasubAntesExcluir, trgRetecaoAliquotasubDepoisInserir)

        'into a right control, populate with values that changed in the master.
        If glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger > 0 Then
            'Atualiza o grid de Aliquotas com a Retenção Selecionada
            glfGridDataRetencao.Dados.SaveIndex()
            ' The remembered index, not the cursor, picks the retention whose rates are reloaded.
            glfGridDataRetencao.Dados.Index = glfGridRetencaoIndex

            glfGridDataRetRateio.Dados.DeleteAll()
            glfGridDataRetRateio.Dados.LoadFromContainer(glfAliquotasRetencao, "cdRetencaoR = " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString)
            glfGridDataRetRateio.Atualiza()

            glfLabelRetenRateio.Caption = "Retenção: " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString & " - " & glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString
            glfLabelRetenRateio.Refresh()
            glfGridDataRetencao.Dados.LoadIndex()
        End If
    End Sub

    ''' <summary>
    ''' Selects the detail rows of one control sequence in this unit and returns the detail
    ''' container's Data; returns Nothing when breakdown is off.
    ''' </summary>
    Public Function BuscarAliquotas(ByVal parnrSequenciaControleRetencao As Integer) As clsContainer

        Dim locContainerAliquotas As clsContainer = Nothing
        If glfRateioControleRet Then
            glfContainerGravacaoRateio.Servico = enumContainerDBServico.enuSelect
            glfContainerGravacaoRateio.Inicializar("DetalhamentoRetencao", enuBancoFinanceira.enuFinanceiro, TipoParametro.enuDAO)
            glfContainerGravacaoRateio.Selecionar("cdUnidadeGestora = " & glfcdUnidadeGestora & " AND nrSequenciaControleRetencao =  " & parnrSequenciaControleRetencao, "")
            locContainerAliquotas = glfContainerGravacaoRateio.Data

        End If
        Return locContainerAliquotas
    End Function

    ''' <summary>
    ''' Selects the liquidation-level rate rows, those with control sequence 0, for one unit and
    ''' sequence, filtered by the carried-over flag written as S or N.
    ''' </summary>
    Private Sub zzBuscaAliquotaLiq(ByVal parCdUG As Short, ByVal parnrSequenciaLiquidacao As Integer, ByVal parinMovimentoAnteriorRP As Boolean)
        If glfRateioControleRet Then
            glfContainerGravacaoRateio.Servico = enumContainerDBServico.enuSelect
            glfContainerGravacaoRateio.Inicializar("DetalhamentoRetencao", enuBancoFinanceira.enuFinanceiro, TipoParametro.enuDAO)
            glfContainerGravacaoRateio.Selecionar("cdUnidadeGestora = " & parCdUG & " AND nrSequenciaLiquidacao = " & parnrSequenciaLiquidacao & " AND nrSequenciaControleRetencao = 0 AND inMovimentoRestos = " & funSQLAjustaString(If(parinMovimentoAnteriorRP, "S", "N")), "")
        End If
    End Sub
    ''' <summary>
    ''' Returns the detail container's Data after the select, or Nothing when breakdown is off.
    ''' </summary>
    Public Function BuscaAliquotaLiquidacao(ByVal parnrSequenciaLiquidacao As Integer, ByVal parinMovimentoAnteriorRP As Boolean) As clsContainer
        If glfRateioControleRet Then
            zzBuscaAliquotaLiq(glfcdUnidadeGestora, parnrSequenciaLiquidacao, parinMovimentoAnteriorRP)

            Return glfContainerGravacaoRateio.Data
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Fills base and rate from the first liquidation-level row; the ByRef arguments keep their
    ''' values when breakdown is off or no row exists.
    ''' </summary>
    Public Sub BuscaAliquotaLiquidacaoValor(ByVal parCdUG As Short, ByVal parnrSequenciaLiquidacao As Integer, ByRef parvlBaseCalculo As Decimal, ByRef parvlAliquota As Decimal, ByVal parinMovimentoAnteriorRP As Boolean)
        If glfRateioControleRet Then
            zzBuscaAliquotaLiq(parCdUG, parnrSequenciaLiquidacao, parinMovimentoAnteriorRP)

            If Not glfContainerGravacaoRateio.Data.EOF Then
                parvlBaseCalculo = glfContainerGravacaoRateio.Data.FieldByName("vlBasedeCalculo").AsCurrency
                parvlAliquota = glfContainerGravacaoRateio.Data.FieldByName("vlPercentualContribuicao").AsCurrency
            End If
        End If
    End Sub

    ''' <summary>
    ''' Up and Down in the breakdown grid move the retention grid one row. The current breakdown is
    ''' copied back and checked first; on a mismatch focus stays in the breakdown grid. There is no
    ''' move above the first or below the last row.
    ''' </summary>
    Private Sub glfGridRetRateio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles glfGridRetRateio.KeyDown

        Dim locaux As Decimal

        Select Case KeyCode

            Case vbKeyUp
                ' The cursor is set from the retention grid's selected row, not from the
                ' remembered index.
                glfGridDataRetencao.Dados.Index = glfGridDataRetencao.Grid.RowIndex
                If glfGridDataRetencao.Dados.Index <= 1 Then
                    Exit Select
                End If

                If glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger > 0 Then


                    ' Same copy-back as glfGridRetRateio_Leave: this retention's rates are
                    ' replaced by the breakdown rows with a non-zero base.
                    glfAliquotasRetencao.FilterApplyWhere("cdRetencaoR <> " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString)
                    glfAliquotasRetencao.LoadFromContainer(glfGridDataRetRateio.Dados, "vlBaseCalculo <> 0", False)
                End If

                'SubTotaliza checagem de regra de aliq diferente do valor da retenção, caso diferente não faz nada
                locaux = glfGridDataRetRateio.Dados.SumWhere("vlRateio", "cdRetencaoR = " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString)
                ' Example: retention 500 with amounts summing to 400 stops the move; a sum of 0 is
                ' allowed.
                If locaux <> decZero And locaux <> glfGridDataRetencao.Dados.FieldByName("vlRetencao").AsCurrency Then
                    Call supSMsgBox("Retenção: " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString & " - " & glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString & vbNewLine & "O total das alíquotas de Contribuição Previdenciária é diferente do valor da retenção.", vbInformation)
                    Call supVoltaCampo(glfGridRetRateio)
                    Exit Select
                End If

                ' The remembered index and the grid's selected row move together, so the breakdown
                ' handlers follow the new row.
                glfGridDataRetencao.Dados.Index -= 1
                glfGridRetencaoIndex = glfGridDataRetencao.Dados.Index
                glfGridDataRetencao.Grid.RowIndex = glfGridDataRetencao.Dados.Index
                Call supVoltaCampo(glfGridRetRateio)

            Case vbKeyDown
                glfGridDataRetencao.Dados.Index = glfGridDataRetencao.Grid.RowIndex
                If glfGridDataRetencao.Dados.Index >= glfGridDataRetencao.Dados.Count Then
                    Exit Select
                End If

                If glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger > 0 Then
                    glfAliquotasRetencao.FilterApplyWhere("cdRetencaoR <> " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString)

                    glfAliquotasRetencao.LoadFromContainer(glfGridDataRetRateio.Dados, "vlBaseCalculo <> 0", False)
                End If

                'SubTotaliza checagem de regra de aliq diferente do valor da retenção, caso diferente não faz nada
                locaux = glfGridDataRetRateio.Dados.SumWhere("vlRateio", "cdRetencaoR = " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString)
                If locaux <> decZero And locaux <> glfGridDataRetencao.Dados.FieldByName("vlRetencao").AsCurrency Then
                    Call supSMsgBox("Retenção: " & glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsString & " - " & glfGridDataRetencao.Dados.FieldByName("dsRetencao").AsString & vbNewLine & "O total das alíquotas de Contribuição Previdenciária é diferente do valor da retenção.", vbInformation)
                    Call supVoltaCampo(glfGridRetRateio)
                    Exit Select
                End If

                glfGridDataRetencao.Dados.Index += 1
                glfGridRetencaoIndex = glfGridDataRetencao.Dados.Index
                glfGridDataRetencao.Grid.RowIndex = glfGridDataRetencao.Dados.Index
                Call supVoltaCampo(glfGridRetRateio)
        End Select

    End Sub

    ''' <summary>
    ''' On leaving an editable retention grid, a coded row of the normal or reimbursement-limit type
    ''' opens its breakdown and moves focus there, unless the installment picker is open. Type and
    ''' code are tested on the cursor's row before it is moved to the selected row.
    ''' </summary>
    Public Sub glfGridRetencao_Leave() Handles glfGridRetencao.Leave
        If glfRateioControleRet _
            AndAlso glfGridDataRetencao.Editavel _
            AndAlso (glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger = enuIdTipoRetencao.enuIdRetencao Or _
                     glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger = enuIdTipoRetencao.enuIdLimiteReembolso) _
            AndAlso glfGridDataRetencao.Dados.FieldByName("cdRetencao").AsInteger > 0 _
            AndAlso Not glfFrameVenctoParcela.Visible Then

            glfGridDataRetencao.Dados.Index = glfGridDataRetencao.Grid.RowIndex
            subHabilitaRateioRet(glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger, glfGridDataRetencao.Dados.FieldByName("idTipoPlanoPrevidenciario").AsInteger)

            If glfGridRetRateio.Visible Then
                Call supVoltaCampo(glfGridRetRateio)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the account exists with analytical type 'A' in the accounts view.
    ''' </summary>
    Public Function funEhContaAnalitica(ByVal parcdContaContabil As Integer) As Boolean
        funEhContaAnalitica = supExisteSQL("          select idTipoConta" & _
                                           " from   dataview_conta_contabil" & _
                                           " where  cdContaContabil = " & parcdContaContabil & _
                                           "  and   idTipoConta = 'A' ", 512, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Clearing the WithEvents fields detaches the grid event handlers of this object.
    ''' </summary>
    Sub Finalizar()

        glfGridRetencao = Nothing
        glfGridVenctos = Nothing
        glfGridRetRateio = Nothing
    End Sub

    ''' <summary>
    ''' Returns True when any row has the INSS retention type; the cursor is restored either way.
    ''' </summary>
    Public Function ExisteRetencaoINSS() As Boolean
        glfGridDataRetencao.Dados.SaveIndex()

        glfGridDataRetencao.Dados.MoveFirst()
        While Not glfGridDataRetencao.Dados.EOF
            If glfGridDataRetencao.Dados.FieldByName("idTipo").AsInteger = enuIdTipoRetencao.enuIdRetencaoINSS Then
                glfGridDataRetencao.Dados.LoadIndex()
                Return True
            End If
            glfGridDataRetencao.Dados.MoveNext()
        End While

        glfGridDataRetencao.Dados.LoadIndex()
        Return False

    End Function

    ''' <summary>
    ''' Runs the initialization that binds the detail container, so it is ready before
    ''' InicializaRateio.
    ''' </summary>
    Public Sub New()
        Class_Initialize_VB6()
    End Sub
End Class
