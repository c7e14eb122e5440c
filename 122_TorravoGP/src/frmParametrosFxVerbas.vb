' Dialog that edits a clsFaixaTempo handed in through FaixaTempoOrigem: its parcel-range table,
' its hours-class verbas and its months-of-contract-movement value, with its licence-premium
' verbas shown alongside. Form_Load builds the three grids. The first Form_Paint copies the
' origin's nested containers into the grid containers and appends a blank row to each. OK
' validates, copies the parcel ranges, hours verbas and months value back, and unloads; Cancel
' unloads without copying anything. In the parcel grid, SQ_FAIXA and VL_DE are derived after each
' insert or delete (numbering from 1 and chaining each De to the previous Até plus 0.01), and a
' range ending at VALOR_MAXIMO_PARCELAMENTO blocks further inserts.
Imports SULibrary
Imports VBLibrary

Public Class frmParametrosFxVerbas
    Inherits frmBase

#Region " Variaveis Globais"
    ''' <summary>
    ''' True from Form_Load until the first Form_Paint, so the data load runs once even though Paint
    ''' is raised on every repaint.
    ''' </summary>
    Private glfIdPrimeiraVez As Boolean
    ''' <summary>
    ''' Source and destination of the edited data: its nested containers fill the grids on first
    ''' paint and receive the grid contents on OK, and its cdFaixa is stamped into CD_FAIXA on every
    ''' parcel range row.
    ''' </summary>
    Private glfFaixaTempoOrigem As clsFaixaTempo
    ''' <summary>
    ''' Declared WithEvents so the DepoisInserir, DepoisExcluir, ValidateCell and ClickButton
    ''' handlers below are attached to these grid wrappers.
    ''' </summary>
    Private WithEvents glfGridFaixasParcelamento As clsGridData
    Private WithEvents glfGridVerbasHorasAula As clsGridData
    Private WithEvents glfGridVerbasBaseLicPremio As clsGridData
#End Region

    ''' <summary>
    ''' Upper bound for a range's Até; when the range before a new row ends exactly at this value,
    ''' subVerificaDesabilitaNovaLinha turns inserting off.
    ''' </summary>
    Const VALOR_MAXIMO_PARCELAMENTO As Double = 999999.99

#Region " Funções "

    ''' <summary>
    ''' Returns True when a row of parContainer other than the one at parIndexAtual already holds
    ''' parCdVerbaInformada. The check runs on WorkContainer, a copy with the current row deleted,
    ''' so the row being edited never matches itself. Example: rows with codes 10 and 20, second row
    ''' edited to 10: the copy keeps only 10, so the result is True. On an exception the message is
    ''' shown and the function returns False.
    ''' </summary>
    Private Function funidVerbaInformada(ByVal parContainer As clsContainer, _
                                         ByVal parIndexAtual As Short, _
                                         ByVal parCdVerbaInformada As Integer) As Boolean

        Dim WorkContainer As clsContainer

        Try
            WorkContainer = New clsContainer

            'carrega no workcontainer os dados da grid
            WorkContainer.LoadFromContainer(parContainer, "", False)

            WorkContainer.Index = parIndexAtual
            WorkContainer.Delete()

            funidVerbaInformada = WorkContainer.LocateWhere("cdVerba=" & parCdVerbaInformada, True)

            WorkContainer = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when the parcel grid has a row with QT_PARCELAS above zero and the hours
    ''' grid a row with cdVerba above zero. Each check filters the grid container and counts the
    ''' matches. On failure it warns, adds an empty row to that grid, refreshes it, puts focus there
    ''' and returns False, so subSalvaInformacoes neither copies nor closes. The licence-premium
    ''' grid is not checked.
    ''' </summary>
    Private Function funValidaDigitacao() As Boolean

        Try

            funValidaDigitacao = False

            'Validação das Faixas de Parcela (Obrigatório informar no minimo uma faixa)
            glfGridFaixasParcelamento.Dados.FilterApplyWhere("QT_PARCELAS > 0")

            If glfGridFaixasParcelamento.Dados.Count = 0 Then
                supSMsgBox("Faixas de Parcelamento não informadas.", vbExclamation)
                subInsereNovaFaixa()
                ' Count is the position of the row just appended, so that row is redrawn before
                ' focus moves to the grid.
                trgFaixaParcelamento.RefreshRow = glfGridFaixasParcelamento.Dados.Count
                glfGridFaixasParcelamento.Grid.Enabled = False
                glfGridFaixasParcelamento.Grid.Enabled = True
                supVoltaCampo(glfGridFaixasParcelamento.Grid)
                Exit Function
            End If

            ' The filter must be cleared here, before the next grid is checked and before the save
            ' copies this container.
            glfGridFaixasParcelamento.Dados.FilterClear()

            'Validação das Verbas de Horas Aula
            glfGridVerbasHorasAula.Dados.FilterApplyWhere("cdVerba > 0")
            If glfGridVerbasHorasAula.Dados.Count = 0 Then
                supSMsgBox("Verbas de Hora Aula não informadas.", vbExclamation)
                glfGridVerbasHorasAula.Dados.Insert()
                trgVerbasHorasAula.RefreshRow = glfGridVerbasHorasAula.Dados.Count
                glfGridVerbasHorasAula.Grid.Enabled = False
                glfGridVerbasHorasAula.Grid.Enabled = True
                supVoltaCampo(glfGridVerbasHorasAula.Grid)
                Exit Function
            End If
            glfGridVerbasHorasAula.Dados.FilterClear()

            'retorna como true para salvar a informações
            funValidaDigitacao = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
#End Region


#Region " SubRoutines Gerais "

    'subrotina para ajustar o De da Faixa conforme o Ate do Registro Anterior
    Private Sub subAjustaValorDE()

        ' Walks the ranges in container order and sets each De to the previous Até plus 0.01,
        ' starting at 0, so consecutive ranges neither overlap nor leave a gap at cent precision.
        ' Example: Até values 1000.00, 5000.00 and 0 give De values 0, 1000.01 and 5000.01. The
        ' caller's current row is saved and restored around the walk.
        Dim vlAcumulador As Decimal

        Try

            With glfGridFaixasParcelamento.Dados

                'salvar o indice atual
                .SaveIndex()

                'volta p/ o início do container
                .MoveFirst()
                vlAcumulador = 0

                'percorre todos os registros do container
                Do While Not .EOF

                    'ajusta o valor De da faixa
                    .Fields("VL_DE").AsCurrency = vlAcumulador

                    'acumula o valor para corrigir o De da Próxima faixa
                    vlAcumulador = CDbl(.Fields("VL_ATE").AsCurrency) + CDbl(0.01)

                    'vai para o próximo registro do container
                    .MoveNext()

                Loop

                'volta para o indice inicial
                .LoadIndex()

            End With

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Common exit for OK after a successful save and for Cancel; ClosingMessage is switched off
    ''' before Unload6, and nothing is written to glfFaixaTempoOrigem here.
    ''' </summary>
    Private Sub subFechaParametros()

        sbbButtonBar.ClosingMessage = False
        VB6Methods.Unload6(Me)

    End Sub

    Private Sub subHabilitaBotoes()

        sbbButtonBar.ButtonEnabled("OK") = True
        sbbButtonBar.ButtonEnabled("Exclui") = True
        sbbButtonBar.ButtonEnabled("OK") = True

    End Sub 'subHabilitaBotoes

    'rotina para inserir nova faixa de parcelamento
    Private Sub subInsereNovaFaixa()

        ' Calls the RowInsert handler with the position after the last row, so
        ' PermiteInserirRegistros reflects whether the current last range ends at
        ' VALOR_MAXIMO_PARCELAMENTO. Only if inserting is still allowed does it append a row,
        ' stamp the origin's cdFaixa into it, renumber all ranges and re-chain their De values.
        ' Those last two steps must follow Insert so the new row gets a sequence number and a De
        ' one cent above the previous Até.
        Try

            trgFaixaParcelamento_RowInsert(glfGridFaixasParcelamento.Dados.Count + 1)

            If glfGridFaixasParcelamento.PermiteInserirRegistros Then
                glfGridFaixasParcelamento.Dados.Insert()

                'cd_FAIXA
                glfGridFaixasParcelamento.Dados.Fields("CD_FAIXA").AsInteger = glfFaixaTempoOrigem.Dados.Fields("cdFaixa").AsInteger

                'numerar a faixa
                subNumeraFaixaParcelamento()

                subAjustaValorDE()
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub


    'subrotina para numerar as faixas de parcelamento inseridas
    Private Sub subNumeraFaixaParcelamento()

        ' Rewrites SQ_FAIXA as 1, 2, 3 and so on in container order, so a deletion leaves no gap
        ' in the numbering; the current row is restored afterwards.
        Dim vlNumFaixa As Short

        Try

            vlNumFaixa = 0

            With glfGridFaixasParcelamento.Dados

                'salvar o indice atual
                .SaveIndex()

                'volta p/ o início do container
                .MoveFirst()

                'percorre todos os registros do container
                Do While Not .EOF

                    'incrementa o numero da faixa
                    vlNumFaixa = vlNumFaixa + 1

                    'numerar a faixa de parcelamento inserida
                    .Fields("SQ_FAIXA").AsInteger = vlNumFaixa

                    'vai para o próximo registro do container
                    .MoveNext()

                Loop

                'volta para o indice inicial
                .LoadIndex()

            End With

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on OK. Only when funValidaDigitacao passes are the parcel-range and hours-verba grid
    ''' containers copied into the origin's nested containers named by NmconFaixasParcelamento and
    ''' NmconVerbasHorasAula, and the months value stored, before the form closes. On failed
    ''' validation the form stays open. The licence-premium grid is not copied back.
    ''' </summary>
    Private Sub subSalvaInformacoes()

        Try

            If funValidaDigitacao() Then
                'carrega o container da faixa de tempo com as informações colocadas em tela
                glfFaixaTempoOrigem.Dados.Fields(glfFaixaTempoOrigem.NmconFaixasParcelamento).AsObject.LoadFromContainer(glfGridFaixasParcelamento.Dados)
                glfFaixaTempoOrigem.Dados.Fields(glfFaixaTempoOrigem.NmconVerbasHorasAula).AsObject.LoadFromContainer(glfGridVerbasHorasAula.Dados)

                ' Val returns 0 for empty or non-numeric text, so a blank field is saved as 0
                ' months.
                glfFaixaTempoOrigem.Dados.Fields("nrMesesMovimentoContrato").AsInteger = Val(msknrMesesMovimentoContrato.Text)

                subFechaParametros()

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    'subrotina para verificar se a linha que foi inserida o 'A até" = 999.999,99
    Private Sub subVerificaDesabilitaNovaLinha(ByVal parNrLinhaInserir As Integer)

        ' parNrLinhaInserir is the position of the row about to be inserted, so the row examined,
        ' at parNrLinhaInserir - 1, is the range the new row would follow. An Até equal to the
        ' maximum leaves no higher range possible and inserting is turned off; any other value
        ' turns it back on. The current index is saved and restored around the check.
        Try

            glfGridFaixasParcelamento.Dados.SaveIndex()
            glfGridFaixasParcelamento.Dados.Index = parNrLinhaInserir - 1

            'verificar se o valor máximo que pode ser parcelado foi atingido (999.999,99)
            'os pagamentos de pecúniaem dinheiro com valor próximo com valor igual ou superior
            'devem ser registrados como outras verbas, e não serem parceláveis
            If glfGridFaixasParcelamento.Dados.Fields("VL_ATE").AsCurrency = VALOR_MAXIMO_PARCELAMENTO Then
                glfGridFaixasParcelamento.PermiteInserirRegistros = False
            Else
                glfGridFaixasParcelamento.PermiteInserirRegistros = True
            End If

            glfGridFaixasParcelamento.Dados.LoadIndex()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

#End Region

#Region " Form "
    ''' <summary>
    ''' Builds the grids only; the data load waits for the first paint, which reads
    ''' glfFaixaTempoOrigem.
    ''' </summary>
    Private Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me)

            glfIdPrimeiraVez = True

            'Inicializar os Grids
            subInicializaGrids()
            subHabilitaBotoes()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub 'Form_Load

    Private Sub Form_Paint()


        Try

            ' Only the first paint loads the data and puts focus on the parcel grid; later
            ' repaints do nothing.
            If glfIdPrimeiraVez Then
                glfIdPrimeiraVez = False
                subCarregaDados()
                supVoltaCampo(glfGridFaixasParcelamento.Grid)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    'subrotina utilizado para esconder as telas relacionadas ao form e liberar memória
    Private Sub Form_Unload(ByRef Cancel As Short)

        ' The form is hidden first, then the grid wrappers and the reference to the origin object
        ' are dropped.
        Me.Hide()

        Try

            glfGridFaixasParcelamento = Nothing
            glfGridVerbasHorasAula = Nothing
            glfGridVerbasBaseLicPremio = Nothing
            glfFaixaTempoOrigem = Nothing

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub 'Form_Unload


#End Region

#Region " Métodos "

    ''' <summary>
    ''' Must be set before the form first paints: subCarregaDados, the save and the lookup and
    ''' validate handlers all dereference glfFaixaTempoOrigem directly.
    ''' </summary>
    Public WriteOnly Property FaixaTempoOrigem() As clsFaixaTempo
        Set(ByVal Value As clsFaixaTempo)
            glfFaixaTempoOrigem = Value
        End Set
    End Property

#Region " Grids "
    ''' <summary>
    ''' All three wrappers must exist before the first paint, because subCarregaDados fills each of
    ''' them.
    ''' </summary>
    Private Sub subInicializaGrids()

        'Inicializar os Grids
        subInicializaGridFaixaParcelamento()
        subInicializaGridVerbasHorasAula()
        subInicializaGridVerbasBaseLicPremio()

    End Sub

    ''' <summary>
    ''' SQ_FAIXA and VL_DE are read-only because the code derives them; users type only Até, the
    ''' installment count limit and the installment value limit.
    ''' </summary>
    Private Sub subInicializaGridFaixaParcelamento()

        Try

            trgFaixaParcelamento.Clear()

            glfGridFaixasParcelamento = New clsGridData

            'Tipo: Vetorial / Multi-linhas
            With glfGridFaixasParcelamento

                .Grid = trgFaixaParcelamento
                trgFaixaParcelamento.ExitMode = SUControls.SUGridSelectionExitMode.CurrentCell
                .Grid.LineInsertType = SUControls.SUGridLineInsertType.LastBeforeBlank

                .PermiteInserirRegistros = True
                .PermiteExcluirRegistros = True
                .Editavel = True
                .ExcluirLinhaVaziaAoSair = False

                'SQ_FAIXA Integer,
                .AdicionaColuna("SQ_FAIXA", enuGridColumnType.MaskEdit, "")

                With .ColunaPorNome("SQ_FAIXA")

                    .Titulo = "Faixa"
                    .Editavel = False
                    .Visivel = True
                    .Obrigatorio = False
                    .Largura = 6
                    .AlinhamentoConteudo() = SUControls.SUGridAlignment.MiddleRight
                    .AlinhamentoTitulo() = SUControls.SUGridAlignment.MiddleRight
                End With '

                'VL_DE Decimal,
                .AdicionaColuna("VL_DE", enuGridColumnType.MoneyFormatted, "")

                With .ColunaPorNome("VL_DE")

                    .Titulo = "De"
                    .Editavel = False
                    .Visivel = True
                    .Obrigatorio = True
                    .Mascara = "###,##0.00"
                    .Largura = 12
                    .AlinhamentoConteudo() = SUControls.SUGridAlignment.MiddleRight
                    .AlinhamentoTitulo() = SUControls.SUGridAlignment.MiddleRight
                End With '

                'VL_ATE Decimal,
                .AdicionaColuna("VL_ATE", enuGridColumnType.MoneyFormatted, "")

                With .ColunaPorNome("VL_ATE")

                    .Titulo = "Até"
                    .Editavel = True
                    .Visivel = True
                    .Obrigatorio = True
                    .Mascara = "###,##0.00"
                    .Largura = 12
                    .AlinhamentoConteudo() = SUControls.SUGridAlignment.MiddleRight
                    .AlinhamentoTitulo() = SUControls.SUGridAlignment.MiddleRight
                End With '

                'QT_PARCELAS Integer,
                .AdicionaColuna("QT_PARCELAS", enuGridColumnType.MaskEdit, "")

                With .ColunaPorNome("QT_PARCELAS")

                    .Titulo = "Lim. de Quant. de Parcelas"
                    .Editavel = True
                    .Visivel = True
                    .Obrigatorio = True
                    .Mascara = "##0"
                    .Largura = 22
                    .AlinhamentoConteudo() = SUControls.SUGridAlignment.MiddleRight
                    .AlinhamentoTitulo() = SUControls.SUGridAlignment.MiddleRight
                End With '

                'VL_LIMITE Decimal NULL
                .AdicionaColuna("VL_LIMITE", enuGridColumnType.MoneyFormatted, "")

                With .ColunaPorNome("VL_LIMITE")

                    .Titulo = "Lim. do Val. das Parcelas"
                    .Editavel = True
                    .Visivel = True
                    .Obrigatorio = True
                    .Mascara = "###,##0.00"
                    .Largura = 22
                    .AlinhamentoConteudo() = SUControls.SUGridAlignment.MiddleRight
                    .AlinhamentoTitulo() = SUControls.SUGridAlignment.MiddleRight
                End With '

                'monta as colunas da grid
                .MontaGrid()

                ' CD_FAIXA is added to the container after MontaGrid, so it travels with each row
                ' but has no grid column.
                .Dados.AddField("CD_FAIXA", enuContainerDataType.PropInteger)

            End With

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub 'SubRotina subInicializaGridFaixaParcelamento

    ''' <summary>
    ''' Users type cdVerba or pick it with the lookup button; dsVerba is read-only and is filled by
    ''' the cell validation handler from the origin's answer.
    ''' </summary>
    Private Sub subInicializaGridVerbasHorasAula()

        Try

            trgVerbasHorasAula.Clear()

            glfGridVerbasHorasAula = New clsGridData

            With glfGridVerbasHorasAula

                .Grid = trgVerbasHorasAula
                trgVerbasHorasAula.ExitMode = SUControls.SUGridSelectionExitMode.CurrentCell
                .Grid.LineInsertType = SUControls.SUGridLineInsertType.LastBeforeBlank

                .PermiteInserirRegistros = True
                .PermiteExcluirRegistros = True
                .Editavel = True
                .ExcluirLinhaVaziaAoSair = False

                'grid com as verbas utilizadas para horas aulas referentes ao tipo de colocação
                .AdicionaColuna("cdVerba", enuGridColumnType.MaskEdit, "")

                With .ColunaPorNome("cdVerba")
                    .Titulo = "Código"
                    .Editavel = True
                    .Visivel = True
                    .Obrigatorio = True
                    .Largura = 12
                    .Mascara = "####"
                    .AlinhamentoConteudo() = SUControls.SUGridAlignment.MiddleRight
                    .AlinhamentoTitulo() = SUControls.SUGridAlignment.MiddleRight
                    .ExibirBotaoConsulta = True
                End With '

                .AdicionaColuna("dsVerba", enuGridColumnType.Texto, "")

                With .ColunaPorNome("dsVerba")
                    .Titulo = "Descrição"
                    .Editavel = False
                    .Visivel = True
                    .Obrigatorio = False
                    .Largura = 30
                    .AlinhamentoConteudo() = SUControls.SUGridAlignment.MiddleLeft
                    .AlinhamentoTitulo() = SUControls.SUGridAlignment.MiddleLeft
                End With '

                'monta as colunas da grid
                .MontaGrid()

            End With

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub 'SubRotina subInicializaGridVerbasHorasAula

    ''' <summary>
    ''' Row insert, row delete and grid-level editing are off here, although the cdVerba column is
    ''' marked editable with a lookup button and has its own click and validate handlers.
    ''' </summary>
    Private Sub subInicializaGridVerbasBaseLicPremio()

        Try

            trgVerbasLicPremio.Clear()

            glfGridVerbasBaseLicPremio = New clsGridData

            With glfGridVerbasBaseLicPremio

                .Grid = trgVerbasLicPremio
                trgVerbasLicPremio.ExitMode = SUControls.SUGridSelectionExitMode.CurrentCell
                .Grid.LineInsertType = SUControls.SUGridLineInsertType.LastBeforeBlank

                .PermiteInserirRegistros = False
                .PermiteExcluirRegistros = False
                .Editavel = False
                .ExcluirLinhaVaziaAoSair = False

                'grid com as verbas utilizadas para recálculo da base da licença prêmio
                .AdicionaColuna("cdVerba", enuGridColumnType.MaskEdit, "")

                With .ColunaPorNome("cdVerba")
                    .Titulo = "Código"
                    .Editavel = True
                    .Visivel = True
                    .Obrigatorio = True
                    .Mascara = "####"
                    .Largura = 12
                    .AlinhamentoConteudo() = SUControls.SUGridAlignment.MiddleRight
                    .AlinhamentoTitulo() = SUControls.SUGridAlignment.MiddleRight
                    .ExibirBotaoConsulta = True
                End With '

                .AdicionaColuna("dsVerba", enuGridColumnType.Texto, "")

                With .ColunaPorNome("dsVerba")
                    .Titulo = "Descrição"
                    .Editavel = False
                    .Visivel = True
                    .Obrigatorio = False
                    .Largura = 30
                    .AlinhamentoConteudo() = SUControls.SUGridAlignment.MiddleLeft
                    .AlinhamentoTitulo() = SUControls.SUGridAlignment.MiddleLeft
                End With '

                'monta as colunas da grid
                .MontaGrid()

            End With

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub 'SubRotina subInicializaGridVerbasBaseLicPremio

#End Region

#End Region

#Region " Grids "
    ''' <summary>
    ''' After a delete, the remaining ranges are renumbered and their De values re-chained, so the
    ''' range that followed the deleted one now starts one cent above the Até before it. Example:
    ''' Até 1000, 5000 and 9000 with the middle range deleted: the last range's De goes from 5000.01
    ''' to 1000.01.
    ''' </summary>
    Private Sub glfGridFaixasParcelamento_DepoisExcluir(ByVal Row As Integer) Handles glfGridFaixasParcelamento.DepoisExcluir

        Try

            'numerar faixa de parcelamento
            subNumeraFaixaParcelamento()

            'ajustar o valor De de todas as faixas
            subAjustaValorDE()

            trgFaixaParcelamento.RefreshRow = Row

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' For a row the grid itself inserted, stamps the origin's cdFaixa on it, then renumbers and
    ''' re-chains all ranges, matching what subInsereNovaFaixa does for rows added in code.
    ''' </summary>
    Private Sub glfGridFaixasParcelamento_DepoisInserir(ByVal Row As Integer) Handles glfGridFaixasParcelamento.DepoisInserir

        Try

            With glfGridFaixasParcelamento.Dados

                .SaveIndex()
                .Index = Row

                'cd_FAIXA
                glfGridFaixasParcelamento.Dados.Fields("CD_FAIXA").AsInteger = glfFaixaTempoOrigem.Dados.Fields("cdFaixa").AsInteger

                .LoadIndex()
            End With

            'numerar faixa de parcelamento
            subNumeraFaixaParcelamento()

            'ajustar o valor De de todas as faixas
            subAjustaValorDE()

            trgFaixaParcelamento.RefreshRow = Row

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Runs only when supValidaCampo accepts the cell. The container is moved to the edited row
    ''' first because every write below targets the current row. Até must exceed the row's own De.
    ''' Accepting an Até does not re-chain the De of later ranges; that happens on the next insert
    ''' or delete. Other columns are stored as typed.
    ''' </summary>
    Private Sub glfGridFaixasParcelamento_CellValidate(ByVal Row As Integer, _
                                                       ByVal col As Short, _
                                                       ByVal ColumnName As String, _
                                                       ByVal Value As String, _
                                                       ByRef Cancel As Boolean) Handles glfGridFaixasParcelamento.ValidateCell

        If supValidaCampo(glfGridFaixasParcelamento.Grid) Then

            If glfGridFaixasParcelamento.Dados.Index <> Row Then
                glfGridFaixasParcelamento.Dados.Index = Row
            End If

            Try

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                Select Case ColumnName

                    Case "VL_ATE"
                        'o valor Até deve ser superior ao valor De da faixa
                        If CDec(Value) <= glfGridFaixasParcelamento.Dados.Fields("VL_DE").AsCurrency Then
                            supSMsgBox("Valor deve ser superior ao valor De.", vbExclamation)
                            Cancel = True
                        Else
                            glfGridFaixasParcelamento.Dados.Fields("VL_ATE").AsCurrency = Value
                        End If
                    Case Else
                        'escreve o valor na coluna da tabela
                        glfGridFaixasParcelamento.Dados.Fields(ColumnName).Value = Value

                End Select

                trgFaixaParcelamento.RefreshRow = Row

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Catch ex As Exception
                supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Opens the licence-premium verba lookup through the origin object; the chosen code comes back
    ''' in glbItemSelect. A lookup returning False or an empty selection leaves the cell unchanged.
    ''' Otherwise the code is put in the cell and a TAB keystroke moves focus off it.
    ''' </summary>
    Private Sub glfGridVerbasBaseLicPremio_ButtonClick(ByVal ColumnName As String) Handles glfGridVerbasBaseLicPremio.ClickButton


        Try

            If Not glfFaixaTempoOrigem.ConsultaPecuniaVerbaBaseLicPremio() Then
                Exit Sub
            End If

            If glbItemSelect = "" Then Exit Sub

            glfGridVerbasBaseLicPremio.Grid.Text = glbItemSelect
            modRotinas.SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Handles only the cdVerba column. Zero or blank exits with nothing stored. A code already in
    ''' another row is rejected. Otherwise ValidaPecuniaVerbaBaseLicPremio checks the code, filling
    ''' WorkContainer with the verba's data or strRetValidate with the reason for refusal. Only an
    ''' accepted code is stored, together with its dsVerba.
    ''' </summary>
    Private Sub glfGridVerbasBaseLicPremio_CellValidate(ByVal Row As Integer, _
                                                        ByVal col As Short, _
                                                        ByVal ColumnName As String, _
                                                        ByVal Value As String, _
                                                        ByRef Cancel As Boolean) Handles glfGridVerbasBaseLicPremio.ValidateCell

        Dim WorkContainer As clsContainer
        Dim strRetValidate As String

        WorkContainer = New clsContainer
        strRetValidate = ""

        Try

            If supValidaCampo(glfGridVerbasBaseLicPremio.Grid) Then

                Select Case ColumnName

                    Case "cdVerba"

                        ' Position on the edited row so funidVerbaInformada leaves it out of the
                        ' duplicate check and the writes below land on it.
                        glfGridVerbasBaseLicPremio.Dados.Index = Row

                        If Val(Value) = 0 Then
                            Exit Sub
                        End If

                        If funidVerbaInformada(glfGridVerbasBaseLicPremio.Dados, glfGridVerbasBaseLicPremio.Dados.Index, Value) Then
                            supSMsgBox("Verba já informada.", vbExclamation)
                            Cancel = True

                        ElseIf Not glfFaixaTempoOrigem.ValidaPecuniaVerbaBaseLicPremio(Value, WorkContainer, strRetValidate) Then
                            supSMsgBox(strRetValidate, vbExclamation)
                            Cancel = True
                        Else
                            glfGridVerbasBaseLicPremio.Dados.Fields("cdVerba").AsInteger = Value
                            glfGridVerbasBaseLicPremio.Dados.Fields("dsVerba").AsString = WorkContainer.Fields("dsVerba").AsString
                        End If

                    Case Else
                        Exit Sub

                End Select
            End If

            trgVerbasLicPremio.RefreshRow = Row
            WorkContainer = Nothing
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Sub


    ''' <summary>
    ''' Works like the licence-premium lookup but uses ConsultaPecuniaVerbaHorasAula. Focus returns
    ''' to the grid before the chosen code is written and TAB is sent, and the hourglass pointer
    ''' covers the lookup.
    ''' </summary>
    Private Sub glfGridVerbasHorasAula_ButtonClick(ByVal ColumnName As String) Handles glfGridVerbasHorasAula.ClickButton


        Try

            Select Case ColumnName

                Case "cdVerba"

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    If glfFaixaTempoOrigem.ConsultaPecuniaVerbaHorasAula() Then

                        supVoltaCampo(glfGridVerbasHorasAula.Grid)

                        'retornar item da tabela
                        If glbItemSelect <> "" Then
                            glfGridVerbasHorasAula.Grid.Text = glbItemSelect
                            modRotinas.SendKeys("{TAB}", False)
                        End If
                    End If
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Sub

    ''' <summary>
    ''' Same rules as the licence-premium validation, using ValidaPecuniaVerbaHorasAula. Blank or
    ''' zero is ignored, and a duplicate within the grid is refused with its message. A code the
    ''' origin rejects shows the origin's reason. An accepted code is stored with the description
    ''' the origin returned.
    ''' </summary>
    Private Sub glfGridVerbasHorasAula_CellValidate(ByVal Row As Integer, _
                                                    ByVal col As Short, _
                                                    ByVal ColumnName As String, _
                                                    ByVal Value As String, _
                                                    ByRef Cancel As Boolean) Handles glfGridVerbasHorasAula.ValidateCell

        Dim WorkContainer As clsContainer
        Dim strRetValidate As String

        WorkContainer = New clsContainer
        strRetValidate = ""

        Try

            If supValidaCampo(glfGridVerbasHorasAula.Grid) Then

                Select Case ColumnName

                    Case "cdVerba"

                        glfGridVerbasHorasAula.Dados.Index = Row

                        If Val(Value) = 0 Then
                            Exit Sub
                        End If

                        ' Example: hours rows with 10 and 20, editing the second row to 10 finds
                        ' 10 in the first row and cancels the edit.
                        If funidVerbaInformada(glfGridVerbasHorasAula.Dados, glfGridVerbasHorasAula.Dados.Index, Value) Then
                            supSMsgBox("Verba já informada.", vbExclamation)
                            Cancel = True

                        ElseIf Not glfFaixaTempoOrigem.ValidaPecuniaVerbaHorasAula(Value, WorkContainer, strRetValidate) Then
                            supSMsgBox(strRetValidate, vbExclamation)
                            Cancel = True
                        Else
                            glfGridVerbasHorasAula.Dados.Fields("cdVerba").AsInteger = Value
                            glfGridVerbasHorasAula.Dados.Fields("dsVerba").AsString = WorkContainer.Fields("dsVerba").AsString
                        End If

                    Case Else
                        Exit Sub

                End Select
            End If

            trgVerbasHorasAula.RefreshRow = Row

            WorkContainer = Nothing
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Sub

#End Region

    Private Sub mskMask1_Change()

    End Sub

    Private Sub mskMask1_Leave()

    End Sub


    ''' <summary>
    ''' Checks the months field as focus leaves it; the value itself is read only when saving.
    ''' </summary>
    Private Sub msknrMesesMovimentoContrato_Leave() Handles msknrMesesMovimentoContrato.Leave
        Try
            supValidaCampo(msknrMesesMovimentoContrato)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the hours verbas and parcel ranges in the grid containers and leaves one blank row in
    ''' each. The range is added through subInsereNovaFaixa, so it is numbered, stamped with cdFaixa
    ''' and starts at De 0. The licence-premium grid is only redrawn and the months field is kept.
    ''' The origin object is unchanged until OK copies the grids back.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glfGridVerbasHorasAula.Dados.DeleteAll()
            glfGridVerbasHorasAula.Dados.Insert()

            glfGridFaixasParcelamento.Dados.DeleteAll()
            subInsereNovaFaixa()

            glfGridVerbasBaseLicPremio.Atualiza()
            glfGridVerbasHorasAula.Atualiza()
            glfGridFaixasParcelamento.Atualiza()

            trgFaixaParcelamento.Enabled = False
            trgFaixaParcelamento.Enabled = True
            supVoltaCampo(trgFaixaParcelamento)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    'subrotina para carregar os dados que precisam ser apresentados em tela 
    Private Sub subCarregaDados()

        ' Each loader copies one nested container of the origin into its grid and adds a blank row
        ' for new entries.
        subCarregaParcelas()
        subCarregaVerbasHorasAula()
        subCarregaVerbasBaseLicPremio()

        ' Shown from the origin here and written back only by subSalvaInformacoes.
        msknrMesesMovimentoContrato.Text = glfFaixaTempoOrigem.Dados.Fields("nrMesesMovimentoContrato").AsInteger

    End Sub

    Private Sub subCarregaParcelas()

        Try

            ' After the origin's ranges are copied, subInsereNovaFaixa appends an empty range
            ' unless the last one already ends at VALOR_MAXIMO_PARCELAMENTO, so a complete table
            ' opens without a blank row.
            glfGridFaixasParcelamento.Dados.LoadFromContainer(glfFaixaTempoOrigem.Dados.Fields(glfFaixaTempoOrigem.NmconFaixasParcelamento).AsObject, "", False)

            subInsereNovaFaixa()

            glfGridFaixasParcelamento.Atualiza()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub subCarregaVerbasHorasAula()

        Try

            ' The origin's nested container is rewound before it is copied, and a blank row is
            ' appended afterwards for entering a new code.
            glfFaixaTempoOrigem.Dados.Fields(glfFaixaTempoOrigem.NmconVerbasHorasAula).AsObject.MoveFirst()

            glfGridVerbasHorasAula.Dados.LoadFromContainer(glfFaixaTempoOrigem.Dados.Fields(glfFaixaTempoOrigem.NmconVerbasHorasAula).AsObject, "", False)
            glfGridVerbasHorasAula.Dados.Insert()
            glfGridVerbasHorasAula.Atualiza()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub subCarregaVerbasBaseLicPremio()

        Try

            ' Loaded the same way as the hours verbas, but nothing typed here is written back to
            ' the origin.
            glfFaixaTempoOrigem.Dados.Fields(glfFaixaTempoOrigem.NmconVerbasBaseLicPremio).AsObject.MoveFirst()

            glfGridVerbasBaseLicPremio.Dados.LoadFromContainer(glfFaixaTempoOrigem.Dados.Fields(glfFaixaTempoOrigem.NmconVerbasBaseLicPremio).AsObject, "", False)
            glfGridVerbasBaseLicPremio.Dados.Insert()
            glfGridVerbasBaseLicPremio.Atualiza()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' OK saves and closes only when validation passes; Cancel closes with the origin unchanged;
    ''' other button events are ignored here.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento
                Case "OK"
                    subSalvaInformacoes()
                Case "Cancela"
                    subFechaParametros()
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Raised by the grid when a row is inserted and also called directly by subInsereNovaFaixa.
    ''' Row is the new row's position, and the check sets PermiteInserirRegistros from the range
    ''' before it. Example: if that range's Até is 999999.99, inserting is turned off.
    ''' </summary>
    Private Sub trgFaixaParcelamento_RowInsert(ByVal Row As Integer) Handles trgFaixaParcelamento.RowInsert

        Try


            'subrotina para verificar se a linha que foi inserida o 'A até" = 999.999,99
            subVerificaDesabilitaNovaLinha(Row)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub



End Class
