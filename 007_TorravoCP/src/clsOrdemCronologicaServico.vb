' Drives a query screen that lists payment movements in chronological order, totals them and
' prints them. The host form first calls Inicializar, then registers its controls with
' AssociaCampo, and AssociaObjetosVinculados copies them into typed fields. After that, Limpar
' resets the fields and rebuilds the grid, and accepting a new UG calls InicializarFiltro.
' CarregaMovimentacoesFiltro reads the controls and the filter, loads the DAO result into
' glfGridData, blanks placeholder values row by row, and splits amounts into to-pay and paid
' totals for budget, prior-year and extra. The two print methods build reports from the loaded
' rows and then call Limpar, and grid tooltip requests are answered from the hovered record.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports enuCamposDoFiltro = GARMETIX.Financeira.Dominio.enuCamposDoFiltro

''' <summary>
''' Owns no controls of its own: every screen control arrives through AssociaCampo. Because of that,
''' AssociaObjetosVinculados must run before any method that reads a glf control field.
''' </summary>
Public Class clsOrdemCronologicaServico
    Implements IDisposable

    ''' <summary>
    ''' Extra search criteria shown in glfGridFiltro. InicializarFiltro creates it once and later
    ''' only updates its UG. CarregaMovimentacoesFiltro adds manual entries to it for each search
    ''' and removes them again before returning.
    ''' </summary>
    Private glfFiltro As clsFiltro

    ''' <summary>
    ''' Holds the loaded rows bound to glfGridDados. It is declared WithEvents so that
    ''' glfGridData_FetchToolTip can answer tooltip requests. funLimparObjetos and InicializarGrid
    ''' both reassign it through fugLiberaCriaGridData.
    ''' </summary>
    Private WithEvents glfGridData As clsGridData

    Private glfGrupoUnidadeGestora As objGrupoUnidadeGestora


    ''' <summary>
    ''' Column configuration filled by subMontaGrid. MostraTelaConfiguracaoColunas lets the user
    ''' change it and then rebuilds the grid.
    ''' </summary>
    Private glfConfiguracaoCamposGrid As clsConfiguracaoCamposGrid
    ''' <summary>
    ''' List of column names, each followed by ";", handed to AjustaCamposConfiguradosGrid in
    ''' subMontaGrid and read by SubAjustarColunasImpressao. While it is blank, printing leaves
    ''' column visibility as the grid shows it.
    ''' </summary>
    Private glfListaCamposImpressao As String = ""

    ''' <summary>
    ''' Registry of the form's controls, keyed by the typOrdemCronologica value converted to a
    ''' string; created in Inicializar.
    ''' </summary>
    Private glfObjetosVinculados As clsObjetosVinculados

    Private glfmskdtInicial As SUMask
    Private glfmskdtFinal As SUMask
    Private glfmskPosicaoAteData As SUMask


    Private glfCboSituacao As VB6ComboBox
    Private glfmskcdUG As SUMask

    Private glfGridFiltro As SUGrid
    Private glfGridDados As SUGrid

    Private glfmskcdCredor As SUMask
    Private glfMskCdOrdemCronologica As SUMask
    Private glfmskValorInicial As SUMask
    Private glfmskValorFinal As SUMask
    Private glfmskdtEmissaoInicial As SUMask
    Private glfmskdtEmissaoFinal As SUMask
    Private glfchkDesconsideraCadastroOCP As VB6CheckBox

    Private glfImagemLista As ImageList


    ''' <summary>
    ''' Code of the UG last accepted by ValidaUnidadeGestora, and the UG used to look up ordem
    ''' cronológica codes. Limpar sets it to -1 so that the next UG validation cannot match it and
    ''' always runs the full check.
    ''' </summary>
    Private glfUnidadeGestora As Short
    Private glfObjCredor As objCredor

    ''' <summary>
    ''' Running sums filled by subAtualizaVariaveisTotal during CarregaMovimentacoesFiltro, one for
    ''' each combination of situation and bucket. They are zeroed at the start of every load and by
    ''' subInicializaValorCampos.
    ''' </summary>
    Private glfTotalAPagarOrcamentario As Decimal
    Private glfTotalAPagarRestos As Decimal
    Private glfTotalAPagarExtra As Decimal
    Private glfTotalPagoOrcamentario As Decimal
    Private glfTotalPagoRestos As Decimal
    Private glfTotalPagoExtra As Decimal

    Public ReadOnly Property GridData() As clsGridData
        Get
            Return glfGridData
        End Get
    End Property
    Public ReadOnly Property ObterTotalAPagarOrcamentario As Decimal
        Get
            Return glfTotalAPagarOrcamentario
        End Get
    End Property
    Public ReadOnly Property ObterTotalAPagarRestos As Decimal
        Get
            Return glfTotalAPagarRestos
        End Get
    End Property
    Public ReadOnly Property ObterTotalAPagarExtra As Decimal
        Get
            Return glfTotalAPagarExtra
        End Get
    End Property
    Public ReadOnly Property ObterTotalAPagar As Decimal
        Get
            ' Sum of the three to-pay buckets. For example, 400 budget + 250 prior-year + 100
            ' extra gives 750.
            Return ObterTotalAPagarOrcamentario + ObterTotalAPagarRestos + ObterTotalAPagarExtra
        End Get
    End Property
    Public ReadOnly Property ObterTotalPagoOrcamentario As Decimal
        Get
            Return glfTotalPagoOrcamentario
        End Get
    End Property
    Public ReadOnly Property ObterTotalPagoRestos As Decimal
        Get
            Return glfTotalPagoRestos
        End Get
    End Property
    Public ReadOnly Property ObterTotalPagoExtra As Decimal
        Get
            Return glfTotalPagoExtra
        End Get
    End Property
    Public ReadOnly Property ObterTotalPago As Decimal
        Get
            ' Same composition as ObterTotalAPagar, applied to the paid buckets.
            Return ObterTotalPagoOrcamentario + ObterTotalPagoRestos + ObterTotalPagoExtra
        End Get
    End Property

    ''' <summary>
    ''' Called before each load so that a new search does not add onto the totals of the previous
    ''' one.
    ''' </summary>
    Private Sub subInicializaVariaveisTotal()
        glfTotalAPagarOrcamentario = 0
        glfTotalAPagarRestos = 0
        glfTotalAPagarExtra = 0
        glfTotalPagoOrcamentario = 0
        glfTotalPagoRestos = 0
        glfTotalPagoExtra = 0
    End Sub


    'Ajusta os valores do Grid -> limpar o nome da fonte, sequencia de pagamento, etc
    Private Sub subAjustaValoresGrid()
        'Limpar valor ocp=0
        If glfGridData.Dados.FieldByName("CodigoOrdemCronologica").AsString = "0" Then
            ' Acts on the current record only; CarregaMovimentacoesFiltro positions each row
            ' before calling it. A stored "0" in the numeric sequence columns is turned into blank
            ' text so the grid shows an empty cell instead of zero.
            glfGridData.Dados.FieldByName("CodigoOrdemCronologica").AsString = ""
        End If


        'Limpar nome do subempenho=0
        If glfGridData.Dados.FieldByName("nrSequenciaSubEmpenho").AsString = "0" Then
            glfGridData.Dados.FieldByName("nrSequenciaSubempenho").AsString = ""
        End If

        'Limpar nome do pagamento=0
        If glfGridData.Dados.FieldByName("nrSequenciaPagamento").AsString = "0" Then
            glfGridData.Dados.FieldByName("nrSequenciaPagamento").AsString = ""
        End If

        'Limpar cod fonte recurso - se não tem nome
        If glfGridData.Dados.FieldByName("dsFonteRecurso").AsString = "" Then
            ' Codes are blanked when their name is empty, so the grid never shows a code without a
            ' description. FetchToolTip applies the same empty-name test before building these
            ' tooltips.
            glfGridData.Dados.FieldByName("cdFonteRecurso").AsString = ""
        End If

        'Limpar cod aplicação - se não tem nome
        If glfGridData.Dados.FieldByName("nmAplicacao").AsString = "" Then
            glfGridData.Dados.FieldByName("cdAplicacaoFormatado").AsString = ""
        End If
    End Sub

    ''' <summary>
    ''' Adds vlMovimento of the current record to one of six totals. Example with glbExercicio = N,
    ''' for an A Pagar row: idEmpenho 2 goes to Extra whatever its year; dtAnoEmissao N-1 goes to
    ''' Restos; dtAnoEmissao N goes to Orçamentário.
    ''' </summary>
    Private Sub subAtualizaVariaveisTotal()
        ' Every situation other than A Pagar falls into the paid branch, so rows of any other
        ' idTipoSituacao are summed as paid.
        If glfGridData.Dados.FieldByName("idTipoSituacao").AsInteger = TipoSituacao.TipoSituacao_A_Pagar Then
            ' The idEmpenho test comes before the year test, so an extra row from an earlier year
            ' still counts as extra and never as prior-year.
            If glfGridData.Dados.FieldByName("idEmpenho").AsInteger = 2 Then
                glfTotalAPagarExtra += glfGridData.Dados.FieldByName("vlMovimento").AsCurrency
            ElseIf glfGridData.Dados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio Then
                glfTotalAPagarRestos += glfGridData.Dados.FieldByName("vlMovimento").AsCurrency
            Else
                glfTotalAPagarOrcamentario += glfGridData.Dados.FieldByName("vlMovimento").AsCurrency
            End If
        Else
            If glfGridData.Dados.FieldByName("idEmpenho").AsInteger = 2 Then
                glfTotalPagoExtra += glfGridData.Dados.FieldByName("vlMovimento").AsCurrency
            ElseIf glfGridData.Dados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio Then
                glfTotalPagoRestos += glfGridData.Dados.FieldByName("vlMovimento").AsCurrency
            Else
                glfTotalPagoOrcamentario += glfGridData.Dados.FieldByName("vlMovimento").AsCurrency
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the search and fills the grid. It returns True only when the DAO call succeeds; any
    ''' runtime error, or a failed manual filter insert, leaves the result at its default False.
    ''' Call it after InicializarFiltro has created glfFiltro.
    ''' </summary>
    Public Function CarregaMovimentacoesFiltro() As Boolean

        On Error GoTo Errotrap

        ' Totals are reset even when the search later fails, so after a failure every Obter
        ' property reads zero.
        subInicializaVariaveisTotal()

        Dim ValoresFiltros As New clsContainer
        Dim ordemcronologicaDAO As New clsOrdemCronologicaDAO

        ' An empty value field is sent as 0. Text that CDec cannot convert raises an error, which
        ' On Error sends to Errotrap.
        Dim ValorInicial As Decimal = 0
        If Not glfmskValorInicial.Text = "" Then
            ValorInicial = CDec(glfmskValorInicial.Text)
        End If

        Dim ValorFinal As Decimal = 0
        If Not glfmskValorFinal.Text = "" Then
            ValorFinal = CDec(glfmskValorFinal.Text)
        End If

        'Credor
        If Val(glfmskcdCredor.Text) > 0 Then
            ' The credor is passed to the filter as a manual entry, together with the description
            ' filled by ValidaCredor. A False return from the insert aborts the search through
            ' Errotrap.
            If Not glfFiltro.InsereFiltroManualmente(CType(65536, enuCamposDoFiltro), glfmskcdCredor.Text, glfmskcdCredor.Description, True) Then
                GoTo Errotrap
            End If
        End If

        'Ordem cronológica
        If glfMskCdOrdemCronologica.Text <> "" Then
            If Not glfFiltro.InsereFiltroManualmente(CType(9144, enuCamposDoFiltro), glfMskCdOrdemCronologica.Text, glfMskCdOrdemCronologica.Description, True) Then
                GoTo Errotrap
            End If
        End If

        ' The emission bounds keep their placeholder initial date when the field is blank; the DAO
        ' receives that value in place of an informed date.
        Dim dtEmissaoInicial As Date = #1/1/1900#
        If glfmskdtEmissaoInicial.Text <> "" Then
            dtEmissaoInicial = VB6Methods.CDate6(glfmskdtEmissaoInicial.Text)
        End If

        Dim dtEmissaoFinal As Date = #1/1/1900#
        If glfmskdtEmissaoFinal.Text <> "" Then
            dtEmissaoFinal = VB6Methods.CDate6(glfmskdtEmissaoFinal.Text)
        End If

        ' The vencimento and posição dates go through CDate without a blank check, so an empty
        ' field raises an error and the method ends at Errotrap with False. The checkbox is
        ' reduced to 1 when ticked and 0 otherwise.
        If ordemcronologicaDAO.CarregaValoresPorFiltro(ValoresFiltros, glfFiltro, glfGrupoUnidadeGestora, CDate(glfmskdtInicial.Text), CDate(glfmskdtFinal.Text), CDate(glfmskPosicaoAteData.Text), fugRetornaValorCombo(glfCboSituacao), ValorInicial, ValorFinal, dtEmissaoInicial, dtEmissaoFinal, CShort(If(glfchkDesconsideraCadastroOCP.Value = 1, 1, 0))) = True Then
            ' Rows from the previous search are removed before the new container is loaded, so
            ' results never accumulate.
            glfGridData.Dados.DeleteAll()
            glfGridData.Dados.LoadFromContainer(ValoresFiltros, "", False)
            glfGridData.Dados.MoveFirst()

            ' A single pass cleans each row and adds it to the totals. Both helpers read the
            ' current record, so they must stay before MoveNext.
            While Not glfGridData.Dados.EOF
                subAjustaValoresGrid()
                subAtualizaVariaveisTotal()

                glfGridData.Dados.MoveNext()
            End While

            'volta o ponteiro para o primeiro registro
            glfGridData.Dados.MoveFirst()
            ' Rebuilt only after the cursor returns to the first record, so the grid opens at the
            ' top.
            glfGridData.MontaGrid()
            ' Image mapping is reapplied after MontaGrid so that the status column keeps its
            ' pictures.
            MontarImagemGrid()

            CarregaMovimentacoesFiltro = True
        End If

' Reached both on success, by falling through, and on error, through On Error. The manual filters
' are therefore always removed and cannot leak into the next search or the report filter list.
Errotrap:

        glfFiltro.ExcluiFiltrosManuais()

        ordemcronologicaDAO = Nothing
        ValoresFiltros = Nothing

    End Function

    ''' <summary>
    ''' Finds the row whose Campo equals parCampo, inserting one if there is none, and prepends the
    ''' new content to DescricaoConteudo. For example, existing "A" plus new "B" gives "B, A"; when
    ''' the stored text is blank, only "B" is kept. The container is late bound through Object.
    ''' </summary>
    Private Sub subInsereValoresContainer(ByVal parValoresFiltros As Object, ByVal parCampo As Integer, ByVal parDescricao As String, ByVal parConteudo As String)

        If Not parValoresFiltros.Locate("Campo", parCampo) Then
            parValoresFiltros.Insert()
            parValoresFiltros.FieldByName("Campo").AsInteger = CType(65536, enuCamposDoFiltro)
            parValoresFiltros.FieldByName("DescricaoCampo").AsString = parDescricao
        End If

        parValoresFiltros.FieldByName("DescricaoConteudo").AsString = parConteudo & If(Trim(parValoresFiltros.FieldByName("DescricaoConteudo").AsString) <> "", ", ", "") & parValoresFiltros.FieldByName("DescricaoConteudo").AsString

    End Sub

    ''' <summary>
    ''' Builds the lines printed at the top of the first page of the grid export, in this order: UG,
    ''' credor, ordem cronológica, vencimento, situação, posição, valor and emissão.
    ''' </summary>
    Private Sub subMontaCabecalho(ByRef parCabecalho As ExportaGridDataStimulsoft)

        'Totalizar por Unidade Gestora e Crédor (os demais filtros informados e menção de período não constará na borda superior)

        parCabecalho.AdicionaLinhasPrimeiraPagina("Unidade Gestora: " & VB6Methods.Format6(Val(glfmskcdUG.Text), "0000", 0, 0) & " - " & glfmskcdUG.Description)
        ' The credor and ordem cronológica lines appear only when their validations have filled a
        ' description.
        If glfmskcdCredor.Description <> "" Then
            parCabecalho.AdicionaLinhasPrimeiraPagina(glfmskcdCredor.Caption & " " & glfmskcdCredor.Text & " - " & glfmskcdCredor.Description)
        End If

        If glfMskCdOrdemCronologica.Description <> "" Then
            parCabecalho.AdicionaLinhasPrimeiraPagina(glfMskCdOrdemCronologica.Caption & " " & glfMskCdOrdemCronologica.Text & " - " & glfMskCdOrdemCronologica.Description)
        End If

        parCabecalho.AdicionaLinhasPrimeiraPagina("Vencimento: " & glfmskdtInicial.Text & " a " & glfmskdtFinal.Text)
        parCabecalho.AdicionaLinhasPrimeiraPagina("Situação: " & glfCboSituacao.Text)
        parCabecalho.AdicionaLinhasPrimeiraPagina("Posição até a data: " & glfmskPosicaoAteData.Text)

        ' Example: initial blank and final 1.000 print "0,00 até 1.000,00". Initial 500 and final
        ' blank print "500,00" alone, with no upper bound.
        If glfmskValorInicial.Text <> "" Or glfmskValorFinal.Text <> "" Then
            Dim ValorFinal As String
            If glfmskValorInicial.Text = "" Then
                ValorFinal = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)
            Else
                ValorFinal = VB6Methods.Format6(CDec(glfmskValorInicial.Text), "####,###,###,##0.00", 0, 0)
            End If
            If glfmskValorFinal.Text <> "" Then
                ValorFinal = ValorFinal & " até " & VB6Methods.Format6(CDec(glfmskValorFinal.Text), "####,###,###,##0.00", 0, 0)
            End If
            parCabecalho.AdicionaLinhasPrimeiraPagina("Valor: " & ValorFinal)
        End If


        ' With only an initial date the line shows that date. With only a final date the text
        ' starts with " até " followed by the final date.
        If glfmskdtEmissaoInicial.Text <> "" Or glfmskdtEmissaoFinal.Text <> "" Then
            Dim dtEmissao As String
            If glfmskdtEmissaoInicial.Text <> "" Then
                dtEmissao = glfmskdtEmissaoInicial.Text
            End If
            If glfmskdtEmissaoFinal.Text <> "" Then
                dtEmissao = dtEmissao & " até " & glfmskdtEmissaoFinal.Text
            End If
            parCabecalho.AdicionaLinhasPrimeiraPagina("Emissão: " & dtEmissao)
        End If


    End Sub

    ''' <summary>
    ''' Makes a column visible only when its name followed by ";" appears in
    ''' glfListaCamposImpressao. This changes the grid columns themselves, not just the printout,
    ''' until Limpar rebuilds the grid.
    ''' </summary>
    Private Sub SubAjustarColunasImpressao()

        If Not String.IsNullOrWhiteSpace(glfListaCamposImpressao) Then
            For indice As Integer = 1 To glfGridData.TotalColunas
                ' InStr returns 0 when the name is absent, so an unlisted column is hidden. Column
                ' indexes run from 1 to TotalColunas.
                glfGridData.Coluna(CShort(indice)).Visivel = InStr(1, glfListaCamposImpressao, glfGridData.Coluna(CShort(indice)).Nome & ";") <> 0
            Next

        End If

    End Sub

    ''' <summary>
    ''' Exports the loaded grid with header lines and footer. It returns True when there is nothing
    ''' to print or the export finishes, and False after an exception has been reported. Whatever
    ''' the outcome, Finally calls Limpar, which wipes the fields and the loaded rows.
    ''' </summary>
    Public Function ImprimeMovimentacoes(ByVal parNomeFormulario As String, ByVal parCodigoRelatorio As Short) As Boolean

        Try
            ' An empty grid only shows a notice. The Return still passes through Finally, so the
            ' screen is reset even here.
            If glfGridData.Dados.Count = 0 Then
                supSMsgBox("Nenhum registro selecionado para impressão.", vbInformation)
                Return True
            End If

            Dim objExportador As New ExportaGridDataStimulsoft With {.TituloRelatorio = parNomeFormulario}


            ' Column visibility must be adjusted before the export reads the columns.
            SubAjustarColunasImpressao()

            subMontaCabecalho(objExportador)

            ' The footer text comes from ObterInformacoesRodape and the state prefix from
            ' glbUFPrefeitura.
            objExportador.ExportaGridData(glfGridData, glbUFPrefeitura, ObterInformacoesRodape())
            Return True

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        Finally
            Limpar()
        End Try

    End Function

    Private Sub subInicializaValorCampos()
        ' Default vencimento range starts at a fixed early date and ends today.
        glfmskdtInicial.Text = "01/01/2000"
        glfmskdtFinal.Text = fugRetornaDataCorrente()

        'No início do exercício, não mostrar movimentos consolidados
        If Year(fugRetornaDataCorrente()) <> glbExercicio Then
            ' When today's year differs from the exercise, the final date is moved to the last day
            ' of the exercise year, and the posição date follows it on the next line.
            glfmskdtFinal.Text = "31/12/" & glbExercicio
        End If

        ' The posição date starts equal to the final vencimento date, so the ValidaPosicaoAteData
        ' year check passes with the defaults whenever the exercise matches that year.
        glfmskPosicaoAteData.Text = glfmskdtFinal.Text

        ' A permission value of 9999 lets the user start on the creation UG. Any other value fixes
        ' the UG field to the permitted one, which ValidaUnidadeGestora then enforces.
        If glbPermissaoUG = 9999 Then
            glfmskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            glfmskcdUG.Description = glbdsUGCriacao
        Else
            glfmskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            glfmskcdUG.Description = glbdsPermissaoUG
        End If

        ' Options are added only while the combo is empty, so repeated calls to Limpar do not
        ' duplicate them.
        If glfCboSituacao.ListCount = 0 Then
            'Insere situações padrão do combo
            sugInsereRegistroCombo(glfCboSituacao, "A Pagar", TipoSituacao.TipoSituacao_A_Pagar)
            sugInsereRegistroCombo(glfCboSituacao, "Pagos", TipoSituacao.TipoSituacao_Pagos)
            sugInsereRegistroCombo(glfCboSituacao, "Todos", TipoSituacao.TipoSituacao_Todos)
        End If

        ' Selecting A Pagar by default means a new search lists only pending items until the user
        ' changes the situation.
        sugPosicionaCombo(glfCboSituacao, TipoSituacao.TipoSituacao_A_Pagar)

        glfmskcdCredor.Text = ""

        glfMskCdOrdemCronologica.Text = ""
        glfmskValorInicial.Text = ""
        glfmskValorFinal.Text = ""
        glfmskdtEmissaoInicial.Text = ""
        glfmskdtEmissaoFinal.Text = ""

        ' Also done at the start of each load; here it makes the totals read zero right after the
        ' screen is cleared.
        subInicializaVariaveisTotal()

    End Sub

    ''' <summary>
    ''' Handles the lookup button next to a field. parTopo and parEsquerda are added to the calendar
    ''' position. The listed cases from Situacao to DesconsideraCadastroOCP do nothing, and the
    ''' function always returns True.
    ''' </summary>
    Public Function ClickButton(ByVal parCampo As typOrdemCronologica, Optional ByVal parTopo As Integer = 0, Optional ByVal parEsquerda As Integer = 0) As Boolean

        Select Case parCampo

            Case typOrdemCronologica.UnidadeGestoraOrdemCronologica
                ' Opens the UG lookup, which writes into glfmskcdUG. Validation of the chosen UG
                ' happens in the field's lost-focus handling.
                glfGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(glfmskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

            Case typOrdemCronologica.dtVencimentoInicial
                ClickButton_Data(glfmskdtInicial, parTopo, parEsquerda)

            Case typOrdemCronologica.dtVencimentoFinal
                ClickButton_Data(glfmskdtFinal, parTopo, parEsquerda)

            Case typOrdemCronologica.dtEmissaoInicial
                ClickButton_Data(glfmskdtEmissaoInicial, parTopo, parEsquerda)

            Case typOrdemCronologica.dtEmissaoFinal
                ClickButton_Data(glfmskdtEmissaoFinal, parTopo, parEsquerda)

            Case typOrdemCronologica.PosicaoAteData
                ClickButton_Data(glfmskPosicaoAteData, parTopo, parEsquerda)

            Case typOrdemCronologica.CredorOrdemCronologica
                ' The credor lookup is not limited to the UG shown on screen.
                glfObjCredor.subChamaConsultaCredor(glfmskcdCredor, -1, "")

            Case typOrdemCronologica.OrdemCronologica
                ClickButton_OrdemCronologica()

            Case typOrdemCronologica.Situacao

            Case typOrdemCronologica.GridFiltros

            Case typOrdemCronologica.GridDados

            Case typOrdemCronologica.DesconsideraCadastroOCP

        End Select

        ' Callers cannot detect a cancelled lookup from this result.
        Return True
    End Function

    ''' <summary>
    ''' Shows the ordem cronológica picker for the UG held in glfUnidadeGestora. After Limpar that
    ''' value is -1 until a UG has been validated.
    ''' </summary>
    Private Sub ClickButton_OrdemCronologica()
        Dim bizOrdemCronologicaServico As IOrdemCronologicaServico = New OrdemCronologicaServico(False)
        Dim ordemCronologicaPublicar As OrdemCronologicaViewModel

        ordemCronologicaPublicar = bizOrdemCronologicaServico.Consultar(glfUnidadeGestora, glbDataBasePAODBC)

        If ordemCronologicaPublicar IsNot Nothing Then
            glfMskCdOrdemCronologica.Text = ordemCronologicaPublicar.Codigo
            ' Moving focus away as a Tab key would triggers the field's lost-focus handling, which
            ' fills the description through ValidaOrdemCronologica.
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Exchanges the date with the calendar form through the globals glbDtCalendario,
    ''' glbTopCalendario and glbLeftCalendario. The calendar is placed beside the field using fixed
    ''' offsets plus the caller's adjustments.
    ''' </summary>
    Private Sub ClickButton_Data(ByVal parCampo As SUMask, ByVal parTopo As Integer, ByVal parEsquerda As Integer)
        glbDtCalendario = parCampo.Text
        glbTopCalendario = parCampo.Top + 1260 + parTopo
        glbLeftCalendario = parCampo.Left + parCampo.Width + 270 + parEsquerda

        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If


        ' Shown modally (style 1), so the following lines run only after the calendar closes.
        CPGeral.frmCalendario.Show(1, Nothing)

        ' The field is changed only when the calendar leaves a valid date, so cancelling keeps the
        ' old text.
        If VB6Methods.IsDate6(glbDtCalendario) = True Then
            parCampo.Text = glbDtCalendario
        End If

    End Sub

    ''' <summary>
    ''' Entry point for the form's lost-focus events. It runs the full check, including
    ''' supValidaCampo, for the field that lost focus.
    ''' </summary>
    Public Function LostFocus(ByVal parCampo As typOrdemCronologica) As Boolean
        LostFocus = ValidarCampo(parCampo, True)

    End Function

    ''' <summary>
    ''' When supValidaCampo rejects the field, the method reports success and skips its own checks.
    ''' Otherwise the field must be filled.
    ''' </summary>
    Private Function ValidaVencimentoInicial(ByVal parExecutaSupValidaCampo As Boolean) As Boolean
        'In: ExecutaSupValidaCampo: indica se deve executar a função sub supValidaCampo()

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(glfmskdtInicial) Then
                ValidaVencimentoInicial = True
                Exit Function
            End If
        End If

        ' A blank initial date returns the default False.
        If Not supCampoPreenchido(glfmskdtInicial) Then Exit Function

        ValidaVencimentoInicial = True

    End Function

    ''' <summary>
    ''' Requires both vencimento dates to be present and the final date not to come before the
    ''' initial one.
    ''' </summary>
    Private Function ValidaVencimentoFinal(ByVal parExecutaSupValidaCampo As Boolean) As Boolean
        'In: ExecutaSupValidaCampo: indica se deve executar a função sub supValidaCampo()


        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(glfmskdtFinal) Then
                ValidaVencimentoFinal = True
                Exit Function
            End If
        End If

        ' If either date is blank the result stays False, so a missing initial date also blocks
        ' the final-date check.
        If (supCampoPreenchido(glfmskdtInicial) = False) OrElse (supCampoPreenchido(glfmskdtFinal) = False) Then Exit Function

        ' DateDiff in days from initial to final: a negative value means the final date is
        ' earlier. Equal dates give 0 and are accepted.
        If VB6VariantMethods.DateDiff6("d", glfmskdtInicial.Text, glfmskdtFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            supSMsgBox("Data Final menor que Data Inicial!", vbInformation + vbOKOnly)
            Exit Function
        End If

        ValidaVencimentoFinal = True

    End Function

    ''' <summary>
    ''' The supValidaCampo result is not used here, and a blank initial emission date is accepted.
    ''' </summary>
    Private Function ValidaEmissaoInicial(ByVal parExecutaSupValidaCampo As Boolean) As Boolean
        'In: ExecutaSupValidaCampo: indica se deve executar a função sub supValidaCampo()
        If parExecutaSupValidaCampo Then
            supValidaCampo(glfmskdtEmissaoInicial)
        End If

        ValidaEmissaoInicial = True

    End Function

    ''' <summary>
    ''' Emission dates are optional: the order check runs only when both are filled, and equal dates
    ''' pass.
    ''' </summary>
    Private Function ValidaEmissaoFinal(ByVal parExecutaSupValidaCampo As Boolean) As Boolean
        'In: ExecutaSupValidaCampo: indica se deve executar a função sub supValidaCampo()

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(glfmskdtEmissaoFinal) Then
                ValidaEmissaoFinal = True
                Exit Function
            End If
        End If

        If (glfmskdtEmissaoInicial.Text <> "") And (glfmskdtEmissaoFinal.Text <> "") Then
            If VB6VariantMethods.DateDiff6("d", glfmskdtEmissaoInicial.Text, glfmskdtEmissaoFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                supSMsgBox("Data Final menor que Data Inicial!", vbInformation + vbOKOnly)
                Exit Function
            End If
        End If

        ValidaEmissaoFinal = True

    End Function

    ''' <summary>
    ''' Requires a posição date whose year equals glbExercicio.
    ''' </summary>
    Private Function ValidaPosicaoAteData(ByVal parExecutaSupValidaCampo As Boolean) As Boolean
        'In: ExecutaSupValidaCampo: indica se deve executar a função sub supValidaCampo()


        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(glfmskPosicaoAteData) Then
                ValidaPosicaoAteData = True
                Exit Function
            End If
        End If

        If supCampoPreenchido(glfmskPosicaoAteData) = False Then Exit Function

        ' Only the year is compared, so any day within the exercise year is accepted.
        If Year(CDate(glfmskPosicaoAteData.Text)) <> glbExercicio Then
            supSMsgBox("O ano não pode ser diferente do Exercício.", vbInformation + vbOKOnly)
            Exit Function
        End If

        ValidaPosicaoAteData = True

    End Function

    ''' <summary>
    ''' Blank or zero credor text is normalised to blank and accepted. Otherwise the description is
    ''' looked up for the credor within the UG on screen, and an empty result fails the validation.
    ''' </summary>
    Private Function ValidaCredor(ByVal parExecutaSupValidaCampo As Boolean) As Boolean
        'In: ExecutaSupValidaCampo: indica se deve executar a função sub supValidaCampo()


        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(glfmskcdCredor) Then
                ValidaCredor = True
                Exit Function
            End If
        End If

        If Val(glfmskcdCredor.Text) = 0 Then
            glfmskcdCredor.Text = ""
            ValidaCredor = True
            Exit Function
        Else
            ' The description is written onto the control, where CarregaMovimentacoesFiltro and
            ' the report headers read it.
            glfmskcdCredor.Description = funBuscaFornecedor(Val(glfmskcdCredor.Text), Val(glfmskcdUG.Text), True)
            If glfmskcdCredor.Description = "" Then Exit Function
        End If

        ValidaCredor = True

    End Function

    ''' <summary>
    ''' A blank code clears both text and description and is accepted. Otherwise the code must exist
    ''' as a published ordem cronológica of glfUnidadeGestora, and its description is copied onto
    ''' the field.
    ''' </summary>
    Private Function ValidaOrdemCronologica(ByVal parExecutaSupValidaCampo As Boolean) As Boolean
        'In: ExecutaSupValidaCampo: indica se deve executar a função sub supValidaCampo()

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(glfMskCdOrdemCronologica) Then
                ValidaOrdemCronologica = True
                Exit Function
            End If
        End If

        If String.IsNullOrWhiteSpace(glfMskCdOrdemCronologica.Text) Then
            glfMskCdOrdemCronologica.Text = ""
            glfMskCdOrdemCronologica.Description = ""
        Else
            ' Val turns non-numeric text into 0, which is then looked up as that code.
            Dim ordemCronologicaPublicar As OrdemCronologicaViewModel = CType(New OrdemCronologicaServico(False), IOrdemCronologicaServico).ObterPublicadaPorCodigo(glfUnidadeGestora, Val(glfMskCdOrdemCronologica.Text), glbDataBasePAODBC)

            If ordemCronologicaPublicar Is Nothing Then
                supSMsgBox("Ordem Cronológica não está cadastrada.", vbInformation)
                Return False
            Else
                glfMskCdOrdemCronologica.Description = ordemCronologicaPublicar.Descricao
            End If
        End If

        ValidaOrdemCronologica = True

    End Function

    ''' <summary>
    ''' Shared by the initial and final value fields. A blank field is accepted. A filled one must
    ''' be numeric, is reformatted with thousands separators and two decimals, and is then checked
    ''' against the other bound.
    ''' </summary>
    Private Function ValidaFaixaValor(ByVal parCampoValor As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean
        'In: ExecutaSupValidaCampo: indica se deve executar a função sub supValidaCampo()


        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(parCampoValor) Then
                ValidaFaixaValor = True
                Exit Function
            End If
        End If

        If Trim(parCampoValor.Text) = "" Then
            ValidaFaixaValor = True
            Exit Function
        End If

        ' The meaning of the second argument of supNumericoPreenchido is not visible here; a False
        ' result makes the validation fail.
        If Not supNumericoPreenchido(parCampoValor, True) Then Exit Function

        ' Formatting first means both fields hold formatted text when CDec reads them on the next
        ' lines.
        parCampoValor.Text = VB6Methods.Format6(parCampoValor.Text, "####,###,###,##0.00", 0, 0)
        If Trim(glfmskValorInicial.Text) <> "" And Trim(glfmskValorFinal.Text) <> "" Then
            ' A final value of zero disables the order check. Example: initial 500,00 with final
            ' 0,00 passes, while initial 500,00 with final 100,00 shows the message and fails.
            If CDec(glfmskValorInicial.Text) > CDec(glfmskValorFinal.Text) And CDec(glfmskValorFinal.Text) > 0 Then
                supSMsgBox("O valor inicial não pode ser maior do que o valor final.", vbInformation + vbOKOnly)
                Exit Function
            End If
        End If

        ValidaFaixaValor = True

    End Function

    ''' <summary>
    ''' Checks the user's permission, skips work when the UG has not changed, and otherwise
    ''' validates the UG and resets the filter.
    ''' </summary>
    Private Function ValidaUnidadeGestora(ByVal parExecutaSupValidaCampo As Boolean) As Boolean

        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(glfmskcdUG) Then
                ValidaUnidadeGestora = True
                Exit Function
            End If
        End If

        ' With a permission value other than 9999 only that exact UG is accepted; on mismatch the
        ' message is shown and supVoltaCampo is called on the field.
        If glbPermissaoUG <> 9999 Then
            If Val(glfmskcdUG.Text) <> glbPermissaoUG Then
                supSMsgBox("Unidade Gestora não autorizada para este Usuário!", vbExclamation)
                supVoltaCampo(glfmskcdUG)
                Exit Function
            End If
        End If

        ' An unchanged UG is accepted at once, so the filter is not reset on every lost focus.
        ' After Limpar, glfUnidadeGestora is -1 and never matches.
        If glfUnidadeGestora = CDbl(glfmskcdUG.Text) Then
            ValidaUnidadeGestora = True
            Exit Function
        End If

        ' The last argument is the inverse of parExecutaSupValidaCampo: True when called from
        ' ValidaCamposObrigatorios, False when called on lost focus.
        If glfGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(glfmskcdUG, enuTipoGrupoUnidadeGestora.Todas, Not parExecutaSupValidaCampo) Then
            'Inicializa filtro devido a mudança de Unidade Gestora... para limpar Fund/Subfunção/Programa/Ação/Localização/Subtitulo
            InicializarFiltro()
            ' Stored only after the filter has been re-initialised for the new UG.
            glfUnidadeGestora = CShort(glfmskcdUG.Text)
        Else
            Exit Function
        End If

        ValidaUnidadeGestora = True
    End Function

    ''' <summary>
    ''' Runs the field checks in screen order without supValidaCampo and stops at the first failure,
    ''' leaving the result False. PosicaoAteData and Situacao are not part of this sequence.
    ''' </summary>
    Public Function ValidaCamposObrigatorios() As Boolean

        If Not ValidarCampo(typOrdemCronologica.dtVencimentoInicial, False) Then Exit Function
        If Not ValidarCampo(typOrdemCronologica.dtVencimentoFinal, False) Then Exit Function
        If Not ValidarCampo(typOrdemCronologica.UnidadeGestoraOrdemCronologica, False) Then Exit Function
        If Not ValidarCampo(typOrdemCronologica.CredorOrdemCronologica, False) Then Exit Function
        If Not ValidarCampo(typOrdemCronologica.OrdemCronologica, False) Then Exit Function
        If Not ValidarCampo(typOrdemCronologica.ValorInicial, False) Then Exit Function
        If Not ValidarCampo(typOrdemCronologica.ValorFinal, False) Then Exit Function
        If Not ValidarCampo(typOrdemCronologica.dtEmissaoInicial, False) Then Exit Function
        If Not ValidarCampo(typOrdemCronologica.dtEmissaoFinal, False) Then Exit Function

        Return True
    End Function

    ''' <summary>
    ''' Routes a field to its validator. A field without a case, such as the grids or the checkbox,
    ''' returns False.
    ''' </summary>
    Private Function ValidarCampo(ByVal parCampo As typOrdemCronologica, ByVal parExecutaSupValidaCampo As Boolean) As Boolean
        Dim retorno As Boolean = False

        Select Case parCampo
            Case typOrdemCronologica.dtVencimentoInicial
                retorno = ValidaVencimentoInicial(parExecutaSupValidaCampo)

            Case typOrdemCronologica.dtVencimentoFinal
                retorno = ValidaVencimentoFinal(parExecutaSupValidaCampo)

            Case typOrdemCronologica.PosicaoAteData
                retorno = ValidaPosicaoAteData(parExecutaSupValidaCampo)

            Case typOrdemCronologica.Situacao
                retorno = True

            Case typOrdemCronologica.UnidadeGestoraOrdemCronologica
                retorno = ValidaUnidadeGestora(parExecutaSupValidaCampo)

            Case typOrdemCronologica.CredorOrdemCronologica
                retorno = ValidaCredor(parExecutaSupValidaCampo)

            Case typOrdemCronologica.OrdemCronologica
                retorno = ValidaOrdemCronologica(parExecutaSupValidaCampo)

            Case typOrdemCronologica.ValorInicial
                retorno = ValidaFaixaValor(glfmskValorInicial, parExecutaSupValidaCampo)

            Case typOrdemCronologica.ValorFinal
                retorno = ValidaFaixaValor(glfmskValorFinal, parExecutaSupValidaCampo)

            Case typOrdemCronologica.dtEmissaoInicial
                retorno = ValidaEmissaoInicial(parExecutaSupValidaCampo)

            Case typOrdemCronologica.dtEmissaoFinal
                retorno = ValidaEmissaoFinal(parExecutaSupValidaCampo)

        End Select

        Return retorno
    End Function

    ''' <summary>
    ''' Requires every control to have been registered through AssociaCampo under these keys. The
    ''' keys are the enum values converted to strings, the same conversion AssociaCampo uses.
    ''' </summary>
    Public Sub AssociaObjetosVinculados()
        glfmskdtInicial = glfObjetosVinculados.Objeto(CStr(typOrdemCronologica.dtVencimentoInicial))
        glfmskdtFinal = glfObjetosVinculados.Objeto(CStr(typOrdemCronologica.dtVencimentoFinal))
        glfmskPosicaoAteData = glfObjetosVinculados.Objeto(CStr(typOrdemCronologica.PosicaoAteData))

        glfCboSituacao = glfObjetosVinculados.Objeto(CStr(typOrdemCronologica.Situacao))
        glfmskcdUG = glfObjetosVinculados.Objeto(CStr(typOrdemCronologica.UnidadeGestoraOrdemCronologica))

        glfGridFiltro = glfObjetosVinculados.Objeto(CStr(typOrdemCronologica.GridFiltros))
        glfGridDados = glfObjetosVinculados.Objeto(CStr(typOrdemCronologica.GridDados))

        glfmskcdCredor = glfObjetosVinculados.Objeto(CStr(typOrdemCronologica.CredorOrdemCronologica))
        glfMskCdOrdemCronologica = glfObjetosVinculados.Objeto(CStr(typOrdemCronologica.OrdemCronologica))
        glfmskValorInicial = glfObjetosVinculados.Objeto(CStr(typOrdemCronologica.ValorInicial))
        glfmskValorFinal = glfObjetosVinculados.Objeto(CStr(typOrdemCronologica.ValorFinal))
        glfmskdtEmissaoInicial = glfObjetosVinculados.Objeto(CStr(typOrdemCronologica.dtEmissaoInicial))
        glfmskdtEmissaoFinal = glfObjetosVinculados.Objeto(CStr(typOrdemCronologica.dtEmissaoFinal))
        glfchkDesconsideraCadastroOCP = glfObjetosVinculados.Objeto(CStr(typOrdemCronologica.DesconsideraCadastroOCP))
        glfImagemLista = glfObjetosVinculados.Objeto(CStr(typOrdemCronologica.ImagemLista))
    End Sub

    Public Sub AssociaCampo(ByVal parNomeCampo As typOrdemCronologica, ByVal parCampo As Object)
        ' Re-registering the same key passes the new control to Assign; AssociaObjetosVinculados
        ' must run afterwards for the typed field to pick it up.
        glfObjetosVinculados.Assign(CStr(parNomeCampo), parCampo)
    End Sub

    ''' <summary>
    ''' Rebuilds the grid only when the configuration screen reports a change; the function always
    ''' returns True.
    ''' </summary>
    Public Function MostraTelaConfiguracaoColunas() As Boolean

        If glfConfiguracaoCamposGrid.MostraTelaConfiguracao(True) Then
            InicializarGrid()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Creates the registry and the helper objects. It must run before AssociaCampo, which writes
    ''' into glfObjetosVinculados.
    ''' </summary>
    Public Function Inicializar() As Boolean

        glfObjetosVinculados = New clsObjetosVinculados

        glfGrupoUnidadeGestora = New objGrupoUnidadeGestora


        glfObjCredor = New objCredor


        Inicializar = True
    End Function

    ''' <summary>
    ''' Resets the screen in a fixed order: filter, grid objects, field values, grid. A failure in
    ''' either clearing step returns False before the fields are touched. It needs the controls from
    ''' AssociaObjetosVinculados, because InicializarGrid uses glfGridDados and glfImagemLista.
    ''' </summary>
    Public Function Limpar() As Boolean

        '1) Limpar objetos
        If funLimparFiltro() = False Then
            Limpar = False
            Exit Function
        End If
        If funLimparObjetos() = False Then
            Limpar = False
            Exit Function
        End If

        '2) Inicializar valor dos campos
        subInicializaValorCampos()

        '3)  Inicializar Grid
        InicializarGrid()

        ' Forces the next ValidaUnidadeGestora call to run the full check and InicializarFiltro,
        ' as -1 never equals a UG code.
        glfUnidadeGestora = -1
        Limpar = True

    End Function

    ''' <summary>
    ''' Turns column 1 of the grid into an image column: stored values "0", "1" and "2" show images
    ''' 0, 1 and 2 of glfImagemLista, and VListDefault is set to 1. Requires at least three images
    ''' in the list.
    ''' </summary>
    Private Sub MontarImagemGrid()
        glfGridDados.VListColumn = 1
        glfGridDados.VListStyle = 16
        glfGridDados.VListDefault = 1

        glfGridDados.VListData(1) = "0"
        glfGridDados.VListPicture(1) = glfImagemLista.Images(0)

        glfGridDados.VListData(2) = "1"
        glfGridDados.VListPicture(2) = glfImagemLista.Images(1)

        glfGridDados.VListData(3) = "2"
        glfGridDados.VListPicture(3) = glfImagemLista.Images(2)

        glfGridDados.Refresh(0)
    End Sub

    ''' <summary>
    ''' Binds a fresh GridData to glfGridDados as read-only with no row insertion, then defines the
    ''' columns and the image column.
    ''' </summary>
    Private Function InicializarGrid() As Boolean


        ' The GridData must be bound to the grid before subMontaGrid, because the configuration is
        ' applied to glfGridData.
        glfGridData = fugLiberaCriaGridData(glfGridData)

        glfConfiguracaoCamposGrid = New clsConfiguracaoCamposGrid


        glfGridDados.Clear()

        'inicializa componentes do gridDados
        glfGridData.Grid = glfGridDados
        glfGridData.PermiteInserirRegistros = False
        glfGridData.ExcluirLinhaVaziaAoSair = False
        glfGridData.Editavel = False

        subMontaGrid()
        MontarImagemGrid()


        Return True
    End Function

    ''' <summary>
    ''' Lists the filter field ids offered on this screen. The first call creates and initialises
    ''' glfFiltro with them; later calls only switch the filter to the current UG group, leaving the
    ''' field list as first built.
    ''' </summary>
    Public Function InicializarFiltro() As Boolean
        Dim CamposFiltro As New clsContainer

        Dim novaInstanciaFiltro As Boolean = False

        ' Each call appends one id row to CamposFiltro; subIncluirFiltros creates the column on
        ' the first call.
        subIncluirFiltros(CamposFiltro, CType(9005, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(9007, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(256, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(4096, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(65536, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(4, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(9081, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(9082, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(9083, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(9013, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(9012, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(9038, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(16, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(9060, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(9145, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(9144, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(9015, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(9014, enuCamposDoFiltro))
        subIncluirFiltros(CamposFiltro, CType(9146, enuCamposDoFiltro))


        If glfFiltro Is Nothing Then
            glfFiltro = New clsFiltro()
            novaInstanciaFiltro = True
        End If

        If novaInstanciaFiltro Then
            ' The UG group comes from glfGrupoUnidadeGestora, so this must run after that object
            ' has been created in Inicializar.
            glfFiltro.sub_Inicializa_LOA(glfGridFiltro, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, CType(4096, enuCamposDoFiltro), Me, True, enuPosicaoDados.enuPosicaoEspecifica, #1/1/1900#, False, CamposFiltro, "")
        Else
            glfFiltro.UnidadeGestora = glfGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        InicializarFiltro = True

        CamposFiltro = Nothing

    End Function

    ''' <summary>
    ''' The idCampo column is created only while the container is empty, so the first call defines
    ''' it and each call appends one row.
    ''' </summary>
    Private Sub subIncluirFiltros(ByVal parCampos As clsContainer, ByVal paridCampo As enuCamposDoFiltro)
        If parCampos.Count = 0 Then
            parCampos.AddField("idCampo", enuContainerDataType.number)
        End If
        parCampos.Insert()
        parCampos.FieldByName("idCampo").AsInteger = paridCampo
    End Sub

    ''' <summary>
    ''' Replaces the column configuration and the GridData; InicializarGrid later repeats both steps
    ''' for the rebuilt grid.
    ''' </summary>
    Private Function funLimparObjetos() As Boolean

        glfConfiguracaoCamposGrid = New clsConfiguracaoCamposGrid

        glfGridData = fugLiberaCriaGridData(glfGridData)

        funLimparObjetos = True
    End Function

    ''' <summary>
    ''' Returns True when there is no filter or subClear completes. An error is absorbed by the
    ''' handler and returns False, which stops Limpar.
    ''' </summary>
    Private Function funLimparFiltro() As Boolean

        On Error GoTo Errotrap

        If Not glfFiltro Is Nothing Then
            glfFiltro.subClear()
        End If

        funLimparFiltro = True

        Exit Function

Errotrap:
    End Function

    ''' <summary>
    ''' Releases the filter's references before dropping it, then drops the other owned objects.
    ''' Called from Dispose.
    ''' </summary>
    Private Sub Class_Terminate_VB6()


        If Not (glfFiltro Is Nothing) Then
            glfFiltro.DestroiReferencias()
        End If

        glfFiltro = Nothing
        glfConfiguracaoCamposGrid = Nothing
        glfGridData = Nothing
        glfObjetosVinculados = Nothing
        glfGrupoUnidadeGestora = Nothing
        glfObjCredor = Nothing
    End Sub

    ''' <summary>
    ''' Defines every grid column in display order. Columns for the document fiscal, the processo de
    ''' pagamento and the aplicação depend on global settings. The list is then reconciled with the
    ''' user's saved configuration.
    ''' </summary>
    Private Sub subMontaGrid()

        With glfConfiguracaoCamposGrid

            .InicializaLista(enuFuncionalidadeSistema.enuFuncionalidadeSistema_OrdemCronologicaPagamento, "Ordem Cronológica de Pagamento")

            ' This is the first column, which MontarImagemGrid turns into the bloqueio status
            ' image column through VListColumn = 1.
            .InsereCamposLista("StatusBloqueioPagamento", enuGridColumnType.enuGgrType_Number, "", True, True, enuGridColumnAlign.enuGgrLeft, 3, "", False)
            .InsereCamposLista("cdUnidadeGestora", enuGridColumnType.enuGgrType_Number, "UG", True, False, enuGridColumnAlign.enuGgrLeft, 6, "0000", True)

            ' Two flags of this column are driven by whether OCP control is active; they are
            ' always opposite to each other.
            .InsereCamposLista("CodigoOrdemCronologica", enuGridColumnType.enuGgrType_Character, "Ordem Cronológica", Not glbidControlaOCP = ControleOCP.Ativado, glbidControlaOCP = ControleOCP.Ativado, enuGridColumnAlign.enuGgrRight, 17, "", True)

            .InsereCamposLista("dtVencimento", enuGridColumnType.enuGgrType_Date, "Data de Vencimento", True, False, enuGridColumnAlign.enuGgrLeft, 0, "dd/mm/yyyy", True)
            .InsereCamposLista("dtDiasVencimento", enuGridColumnType.enuGgrType_Number, "Dias Vencidos", True, False, enuGridColumnAlign.enuGgrLeft, 0, "", True)
            .InsereCamposLista("dtLiquidacao", enuGridColumnType.enuGgrType_Date, "Data de Liquidação", True, False, enuGridColumnAlign.enuGgrLeft, 0, "dd/mm/yyyy", True)
            .InsereCamposLista("nrSequenciaLiquidacao", enuGridColumnType.enuGgrType_Number, "Liquidação", False, False, enuGridColumnAlign.enuGgrLeft, 10, "", True)
            .InsereCamposLista("dtPagamento", enuGridColumnType.enuGgrType_Date, "Data de Pagamento", True, False, enuGridColumnAlign.enuGgrLeft, 0, "dd/mm/yyyy", True)
            .InsereCamposLista("nrSequenciaPagamento", enuGridColumnType.enuGgrType_Character, "Pagamento", False, False, enuGridColumnAlign.enuGgrRight, 10, "", True)

            ' idEmpenho, dtAnoEmissao and idTipoSituacao must stay in the list, because
            ' subAtualizaVariaveisTotal and the tooltip read them from every row.
            .InsereCamposLista("idEmpenho", enuGridColumnType.enuGgrType_Number, "idEmpenho", False, True, enuGridColumnAlign.enuGgrLeft, 6, "", True)

            .InsereCamposLista("dtAnoEmissao", enuGridColumnType.enuGgrType_Number, "dtAnoEmissao", False, True, enuGridColumnAlign.enuGgrLeft, 6, "", True)
            'OBN - coluna oculta para permitir filtro por empenho
            .InsereCamposLista("nrEmpenho", enuGridColumnType.enuGgrType_Number, "nrEmpenho", False, True, enuGridColumnAlign.enuGgrLeft, 6, "", True)

            .InsereCamposLista("dtEmissaoEmpenho", enuGridColumnType.enuGgrType_Date, "Data de Emissão", False, False, enuGridColumnAlign.enuGgrLeft, 0, "dd/mm/yyyy", True)
            .InsereCamposLista("idTipoEmpenho", enuGridColumnType.enuGgrType_Character, "Tipo", True, False, enuGridColumnAlign.enuGgrLeft, 6, "", True)
            .InsereCamposLista("nrEmpenhoFormatado", enuGridColumnType.enuGgrType_Character, "Empenho", True, False, enuGridColumnAlign.enuGgrLeft, 12, "", True)
            .InsereCamposLista("nrSequenciaSubEmpenho", enuGridColumnType.enuGgrType_Character, "Sub", True, False, enuGridColumnAlign.enuGgrRight, 4, "", True)


            .InsereCamposLista("cdNaturezaDespesa", enuGridColumnType.enuGgrType_Character, "Natureza da Despesa", False, False, enuGridColumnAlign.enuGgrRight, 0, "", True)
            .InsereCamposLista("idNaturezaDespesa", enuGridColumnType.enuGgrType_Number, "idNaturezaDespesa", False, True, enuGridColumnAlign.enuGgrRight, 0, "", True)
            .InsereCamposLista("dsNaturezaDespesa", enuGridColumnType.enuGgrType_Character, "dsNaturezaDespesa", False, True, enuGridColumnAlign.enuGgrRight, 0, "", True)


            .InsereCamposLista("cdFornecedor", enuGridColumnType.enuGgrType_Number, "Código Credor", False, False, enuGridColumnAlign.enuGgrLeft, 13, "", True)

            .InsereCamposLista("nrCGCCPF", enuGridColumnType.enuGgrType_Character, "CNPJ/CPF", True, False, enuGridColumnAlign.enuGgrLeft, 18, "", True)
            .InsereCamposLista("dsRazaoSocial", enuGridColumnType.enuGgrType_Character, "Razão Social", True, False, enuGridColumnAlign.enuGgrLeft, 35, "", True)
            .InsereCamposLista("dsHistoricoEmpenho", enuGridColumnType.enuGgrType_Character, "Histórico do Empenho/Subempenho", True, False, enuGridColumnAlign.enuGgrLeft, 35, "", True)
            .InsereCamposLista("nrContratoFormatado", enuGridColumnType.enuGgrType_Character, "Contrato", True, False, enuGridColumnAlign.enuGgrLeft, 16, "", True)
            ' Document fiscal columns exist only when fugUtilizaDoctoLiquidacaoTCEPR returns True,
            ' so the tooltip case for nrDocumentoFiscal applies only then.
            If fugUtilizaDoctoLiquidacaoTCEPR() Then
                .InsereCamposLista("nrDocumentoFiscal", enuGridColumnType.enuGgrType_Character, "Documento Fiscal", True, False, enuGridColumnAlign.enuGgrLeft, 16, "", True)
                .InsereCamposLista("dtEmissaoDoctoFormatado", enuGridColumnType.enuGgrType_Character, "Emissão Documento Fiscal", False, False, enuGridColumnAlign.enuGgrLeft, 24, "", True)
            End If

            .InsereCamposLista("cdFonteRecurso", enuGridColumnType.enuGgrType_Character, "FR", True, False, enuGridColumnAlign.enuGgrRight, 6, "", True)
            .InsereCamposLista("dsFonteRecurso", enuGridColumnType.enuGgrType_Character, "dsFonteRecurso", False, True, enuGridColumnAlign.enuGgrLeft, 0, "", True)
            ' Three configurations give three shapes of the aplicação column: no detail adds "CA"
            ' with flags chosen by the setting, while the detail option adds a visible
            ' "Detalhamento" column.
            If Not (glbidUtilizaAplicacao = enuidAplicacao.enuidAplicacao_DetalharAplicacao) Then
                ' Dots in the aplicação mask are escaped with a backslash, so they are displayed
                ' as literal separators rather than read as a decimal point.
                .InsereCamposLista("cdAplicacaoFormatado", enuGridColumnType.enuGgrType_Character, "CA", glbidUtilizaAplicacao = enuidAplicacao.enuidAplicacao_Utiliza, glbidUtilizaAplicacao = enuidAplicacao.enuidAplicacao_NaoUtiliza, enuGridColumnAlign.enuGgrRight, 12, Replace(glbMascaraAplicacao, ".", "\.", , , CompareMethod.Binary), True)
            ElseIf glbidUtilizaAplicacao = enuidAplicacao.enuidAplicacao_DetalharAplicacao Then
                .InsereCamposLista("cdAplicacaoFormatado", enuGridColumnType.enuGgrType_Character, "Detalhamento", True, False, enuGridColumnAlign.enuGgrLeft, 12, Replace(glbMascaraAplicacao, ".", "\.", , , CompareMethod.Binary), True)
            End If
            .InsereCamposLista("nmAplicacao", enuGridColumnType.enuGgrType_Character, "nmAplicacao", False, True, enuGridColumnAlign.enuGgrLeft, 0, "", True)
            .InsereCamposLista("cdAplicacao", enuGridColumnType.enuGgrType_Number, "cdAplicacao", False, True, enuGridColumnAlign.enuGgrLeft, 0, "", True)
            .InsereCamposLista("vlMovimento", enuGridColumnType.enuGgrType_Currency, "Valor", True, False, enuGridColumnAlign.enuGgrLeft, 18, "", True)
            .InsereCamposLista("idSituacao", enuGridColumnType.enuGgrType_Character, "Situação", True, False, enuGridColumnAlign.enuGgrLeft, 0, "", True)

            .InsereCamposLista("DS_JUSTIFICATIVA", enuGridColumnType.enuGgrType_Character, "Justificativa de Quebra de OCP", True, False, enuGridColumnAlign.enuGgrLeft, 45, "", True)
            If fugUtilizaDoctoLiquidacaoTCEPR() Then
                .InsereCamposLista("nrProcessoPagamentoFormatado", enuGridColumnType.enuGgrType_Character, "Processo de Pagamento", False, False, enuGridColumnAlign.enuGgrLeft, 0, "", True)
            End If
            .InsereCamposLista("nrProcessoAdministrativoFormatado", enuGridColumnType.enuGgrType_Character, "Processo Administrativo", False, False, enuGridColumnAlign.enuGgrLeft, 0, "", True)
            .InsereCamposLista("nrProcessoCompraFormatado", enuGridColumnType.enuGgrType_Character, "Processo de Compra", False, False, enuGridColumnAlign.enuGgrLeft, 0, "", True)

            .InsereCamposLista("idTipoSituacao", enuGridColumnType.enuGgrType_Number, "idTipoSituacao", False, True, enuGridColumnAlign.enuGgrLeft, 0, "", True)
            .InsereCamposLista("DescricaoOrdemCronologica", enuGridColumnType.enuGgrType_Character, "Descrição Ordem Cronológica", False, glbidControlaOCP = ControleOCP.Ativado, enuGridColumnAlign.enuGgrLeft, 0, "", True)

            ' Applies the saved column settings to glfGridData and hands over
            ' glfListaCamposImpressao, which SubAjustarColunasImpressao reads later.
            .AjustaCamposConfiguradosGrid(glfGridData, glfListaCamposImpressao)

        End With
    End Sub

    ''' <summary>
    ''' Records a query log entry with the UG group and the vencimento range. It returns the result
    ''' of funIncluiLogConsulta and also leaves glbFuncao and glbServico set.
    ''' </summary>
    Public Function GerarLog(ByVal parNomeTela As String) As Boolean

        glbFuncao = parNomeTela
        glbServico = "Consulta: UG " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora & " Mês Ini " & glfmskdtInicial.Text & " Mês Fin " & glfmskdtFinal.Text

        If Not funIncluiLogConsulta(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Builds the tooltip for the bloqueio status cell of the current record. Each bloqueio gets a
    ''' numbered entry, and an unblocked one gets a second entry with the next number. Example:
    ''' first record unblocked, second still blocked gives 01 bloqueio, 02 desbloqueio, 03 bloqueio.
    ''' </summary>
    Private Function ObterTooltipBloqueioPagamento() As String
        Dim bizBloqueioPagamentoEmpenhoServico As IBloqueioPagamentoEmpenhoServico = New BloqueioPagamentoEmpenhoServico(False)
        Dim listaBloqueiosPagamento As List(Of BloqueioPagamentoEmpenhoViewModel)
        Dim usuarioServico As IUsuarioServico = New UsuarioServico(False)
        Dim usuario As UsuarioViewModel
        Dim Texto As AutoStringBuilder = ""
        Dim Indice As Integer = 0

        ' A status of 0 returns an empty tooltip without querying the services.
        If glfGridData.Dados.FieldByName("StatusBloqueioPagamento").AsInteger = 0 Then
            Return ""
        End If

        ' Bloqueios are looked up by UG, emission year, empenho number and liquidação sequence,
        ' all read from the current record.
        listaBloqueiosPagamento = bizBloqueioPagamentoEmpenhoServico.ObterTodosPorEmpenhoNumeroLiquidacao(glfGridData.Dados.FieldByName("cdUnidadeGestora").AsInteger, glfGridData.Dados.FieldByName("dtAnoEmissao").AsInteger, glfGridData.Dados.FieldByName("nrEmpenho").AsString, glfGridData.Dados.FieldByName("nrSequenciaLiquidacao").AsInteger, glbDatabaseMvtoODBC)
        ' The null-conditional Count makes a missing list behave like an empty one, giving an
        ' empty tooltip.
        If listaBloqueiosPagamento?.Count > 0 Then
            For Each BloqueioPagamento In listaBloqueiosPagamento
                Indice += 1
                usuario = usuarioServico.ObterPorCdUsuarioSistema(BloqueioPagamento.CodigoUsuarioBloqueio, glbDatabaseMvtoODBC)
                ' The index is formatted with two digits, and the date as day/month/year with
                ' hours and minutes.
                Texto &= String.Format("{0:00} - {1:dd/MM/yyyy HH:mm} - Bloqueio de Pagamento", Indice, BloqueioPagamento.DataBloqueio)
                Texto &= vbNewLine
                Texto &= String.Format("Usuário Responsável: {0}-{1} ", usuario.cdUsuario, usuario.nmUsuario)
                Texto &= vbNewLine
                Texto &= String.Format("Descrição: {0}", BloqueioPagamento.DescricaoBloqueio)
                Texto &= vbNewLine
                Texto &= vbNewLine
                ' A desbloqueio entry is added only when an unblocking user code greater than zero
                ' is recorded.
                If BloqueioPagamento.CodigoUsuarioDesbloqueio > 0 Then
                    Indice += 1
                    usuario = usuarioServico.ObterPorCdUsuarioSistema(BloqueioPagamento.CodigoUsuarioDesbloqueio, glbDatabaseMvtoODBC)
                    Texto &= String.Format("{0:00} - {1:dd/MM/yyyy HH:mm} - Desbloqueio de Pagamento", Indice, BloqueioPagamento.DataDesbloqueio)
                    Texto &= vbNewLine
                    Texto &= String.Format("Usuário Responsável: {0}-{1} ", usuario.cdUsuario, usuario.nmUsuario)
                    Texto &= vbNewLine
                    Texto &= String.Format("Descrição: {0}", BloqueioPagamento.DescricaoDesbloqueio)
                    Texto &= vbNewLine
                    Texto &= vbNewLine
                End If
            Next

        End If
        Return Texto

    End Function

    ''' <summary>
    ''' The tooltip text is built from the hovered row, not from the current record. The current
    ''' position is saved, the row is selected, and the position is restored at the end so other
    ''' code using the cursor is unaffected.
    ''' </summary>
    Private Sub glfGridData_FetchToolTip(Row As Integer, Col As Short, ColumnName As String, ColumnText As String, ByRef Value As String) Handles glfGridData.FetchToolTip

        glfGridData.Dados.SaveIndex()
        ' Row is used directly as the record index.
        glfGridData.Dados.Index = Row

        Select Case ColumnName
            Case "StatusBloqueioPagamento"
                Value = ObterTooltipBloqueioPagamento()

            Case "CodigoOrdemCronologica"
                If glfGridData.Dados.FieldByName("CodigoOrdemCronologica").AsInteger > 0 Then
                    Value = glfGridData.Dados.FieldByName("CodigoOrdemCronologica").AsInteger & " - " & glfGridData.Dados.FieldByName("DescricaoOrdemCronologica").AsString
                End If

            ' UG cells get no tooltip; Value is left as received.
            Case "cdUnidadeGestora"

            Case "cdNaturezaDespesa"
                Value = glfGridData.Dados.FieldByName("cdNaturezaDespesa").AsString & " - " & glfGridData.Dados.FieldByName("dsNaturezaDespesa").AsString

            Case "nrCGCCPF", "dsRazaoSocial"
                Value = glfGridData.Dados.FieldByName("cdFornecedor").AsInteger & " - " & glfGridData.Dados.FieldByName("dsRazaoSocial").AsString

            Case "dsHistoricoEmpenho"
                Value = glfGridData.Dados.FieldByName("dsHistoricoEmpenho").AsString

            Case "cdFonteRecurso"
                If glfGridData.Dados.FieldByName("dsFonteRecurso").AsString <> "" Then
                    Value = glfGridData.Dados.FieldByName("cdFonteRecurso").AsInteger & " - " & glfGridData.Dados.FieldByName("dsFonteRecurso").AsString
                End If

            Case "cdAplicacaoFormatado"
                If glfGridData.Dados.FieldByName("nmAplicacao").AsString <> "" Then
                    Value = glfGridData.Dados.FieldByName("cdAplicacaoFormatado").AsString & " - " & glfGridData.Dados.FieldByName("nmAplicacao").AsString
                End If

            Case "nrDocumentoFiscal"
                Value = glfGridData.Dados.FieldByName("nrDocumentoFiscal").AsString

            Case "nrProcessoPagamentoFormatado"
                Value = glfGridData.Dados.FieldByName("nrProcessoPagamentoFormatado").AsString

            Case "DS_JUSTIFICATIVA"
                Value = glfGridData.Dados.FieldByName("DS_JUSTIFICATIVA").AsString

        End Select
        ' Must run on every path; the Select has no early exit, so the saved position is always
        ' restored.
        glfGridData.Dados.LoadIndex()

    End Sub

    Friend Enum TipoSituacao
        TipoSituacao_A_Pagar = 1
        TipoSituacao_Pagos
        TipoSituacao_Todos
    End Enum

#Region " IDisposable Support "

    ' IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Chamar Dispose(ByVal bDisposing como Boolean)
        Dispose(True)
        ' Evitar qualquer solicitação de finalização da classe.
        System.GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is ignored; the same release runs on every call.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub


#End Region

    ''' <summary>
    ''' Builds the report totalised by fonte from the loaded rows. parOpcaoRelatorio 2 selects the
    ''' daily-total layout, sorted by vencimento only; any other value sorts by vencimento and
    ''' fonte, adding aplicação when it is in use. Like ImprimeMovimentacoes, it calls Limpar in
    ''' Finally whatever the outcome.
    ''' </summary>
    Public Function ImprimeRelatorioPorFonte(ByVal parNomeFormulario As String, ByVal parCodigoRelatorio As Short, parOpcaoRelatorio As Short) As Boolean

        Try

            ' One row per active criterion, in a single text column, is sent to the report as the
            ' filter list.
            Dim containerFiltrosRel = New SULibrary.clsContainer()

            Dim relatorio As clsRelatorioDesenvolvimento = fugCreateDevReport(parCodigoRelatorio, "Relatorio-Cronologia-Pagamentos.mrt", -1, #1/1/1900#, #1/1/1900#, "", CType(1, enuOrientacao), False, 0, 0, #1/1/1900#)
            relatorio.ConfiguraVariavel("dsTitulo", "Ordem Cronológica de Pagamentos")
            relatorio.ConfiguraVariavel("dsSubtitulo", "Totalização por fonte de recursos")
            relatorio.ConfiguraVariavel("dsUnidadeGestora", "Unidade Gestora: " & VB6Methods.Format6(Val(glfmskcdUG.Text), "0000", 0, 0) & " - " & glfmskcdUG.Description)

            containerFiltrosRel.AddField("dsFiltroRelatorio", enuContainerDataType.str)

            ' Helper that appends one description row to containerFiltrosRel.
            Dim AdicionarDescricaoFiltro As Action(Of String) = Sub(parDsFiltro As String)
                                                                    containerFiltrosRel.Insert()
                                                                    containerFiltrosRel.FieldByName("dsFiltroRelatorio").AsString = parDsFiltro
                                                                End Sub

            ' The vencimento line is added when the initial date is filled; the final date is
            ' printed as it stands, even if it is blank.
            If Not String.IsNullOrEmpty(glfmskdtInicial.Text) Then
                AdicionarDescricaoFiltro($"Vencimento: {glfmskdtInicial.Text} a {glfmskdtFinal.Text}")
            End If
            AdicionarDescricaoFiltro($"Situação: {glfCboSituacao.Text}")
            If Not String.IsNullOrEmpty(glfmskPosicaoAteData.Text) Then
                AdicionarDescricaoFiltro($"Posição até a data: {glfmskPosicaoAteData.Text}")
            End If

            ' Same value and emission wording as subMontaGrid's header counterpart
            ' subMontaCabecalho, so both outputs describe the range alike.
            If glfmskValorInicial.Text <> "" OrElse glfmskValorFinal.Text <> "" Then
                Dim ValorFinal As String
                If glfmskValorInicial.Text = "" Then
                    ValorFinal = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)
                Else
                    ValorFinal = VB6Methods.Format6(CDec(glfmskValorInicial.Text), "####,###,###,##0.00", 0, 0)
                End If
                If glfmskValorFinal.Text <> "" Then
                    ValorFinal = ValorFinal & " até " & VB6Methods.Format6(CDec(glfmskValorFinal.Text), "####,###,###,##0.00", 0, 0)
                End If
                AdicionarDescricaoFiltro($"Valor: {ValorFinal}")
            End If

            If glfmskcdCredor.Description <> "" Then
                AdicionarDescricaoFiltro(glfmskcdCredor.Caption & " " & glfmskcdCredor.Text & " - " & glfmskcdCredor.Description)
            End If

            If glfMskCdOrdemCronologica.Description <> "" Then
                AdicionarDescricaoFiltro(glfMskCdOrdemCronologica.Caption & " " & glfMskCdOrdemCronologica.Text & " - " & glfMskCdOrdemCronologica.Description)
            End If

            If glfmskdtEmissaoInicial.Text <> "" OrElse glfmskdtEmissaoFinal.Text <> "" Then
                Dim dtEmissao As String
                If glfmskdtEmissaoInicial.Text <> "" Then
                    dtEmissao = glfmskdtEmissaoInicial.Text
                End If
                If glfmskdtEmissaoFinal.Text <> "" Then
                    dtEmissao = dtEmissao & " até " & glfmskdtEmissaoFinal.Text
                End If
                AdicionarDescricaoFiltro($"Emissão: {dtEmissao}")
            End If

            ' Adds one line per criterion entered in the filter grid. Manual entries were already
            ' removed by CarregaMovimentacoesFiltro, so credor and ordem cronológica are not
            ' repeated here.
            If glfFiltro IsNot Nothing Then
                Dim containerFiltros = glfFiltro.fugRetornaListaValoresInformadosAgrupada()
                While Not containerFiltros.EOF
                    AdicionarDescricaoFiltro(containerFiltros.FieldByName("DescricaoCampo").AsString & ": " & containerFiltros.FieldByName("DescricaoConteudo").AsString)
                    containerFiltros.MoveNext()
                End While
            End If

            ' The figure path comes from the report parameters of parCodigoRelatorio, or is blank
            ' when there is none.
            relatorio.ConfiguraVariavel("dsCaminhoFigura", ObterCaminhoFigura(parCodigoRelatorio))
            ' Flag set from the aplicação setting: "S" for any non-zero value. The column title is
            ' chosen only for the two settings that show one.
            relatorio.ConfiguraVariavel("dsUsaCodigoAplicacao", If(glbidUtilizaAplicacao <> 0, "S", "N"))
            If glbidUtilizaAplicacao = enuidAplicacao.enuidAplicacao_Utiliza Then
                relatorio.ConfiguraVariavel("dsTituloCodAplicacao", "Código de Aplicação")
            End If
            If glbidUtilizaAplicacao = enuidAplicacao.enuidAplicacao_DetalharAplicacao Then
                relatorio.ConfiguraVariavel("dsTituloCodAplicacao", "Detalhamento Fonte")
            End If
            relatorio.ConfiguraVariavel("inUtilizaDoctoFiscal", If(fugUtilizaDoctoLiquidacaoTCEPR(), "S", "N"))
            ' Tells the report layout to use daily totals, matching the sort chosen below.
            relatorio.ConfiguraVariavel("inTotalDiario", If(parOpcaoRelatorio = 2, "S", "N"))

            relatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

            containerFiltrosRel.Name = "FiltrosRelatorio"
            relatorio.AdicionaContainer("XML_Filtros", containerFiltrosRel)

            ' Sorting changes the order of glfGridData.Dados itself, so the grid would show the
            ' new order if Limpar did not clear it afterwards.
            If parOpcaoRelatorio = 2 Then
                glfGridData.Dados.OrderBy("dtVencimento")
            ElseIf glbidUtilizaAplicacao <> 0 Then
                glfGridData.Dados.OrderBy("dtVencimento,cdFonteRecurso,cdAplicacao")
            Else
                glfGridData.Dados.OrderBy("dtVencimento,cdFonteRecurso")
            End If

            ' Container names must match what the report layout expects for each data source.
            glfGridData.Dados.Name = "OrdemCronologica"
            relatorio.AdicionaContainer("XML_OrdemCronologica", glfGridData.Dados)

            ' The resumo is a separate copy of the sorted rows, loaded after sorting, so it
            ' follows the same order under its own name.
            Dim containerResumo = New SULibrary.clsContainer()
            containerResumo.LoadFromContainer(glfGridData.Dados, "", False)
            containerResumo.Name = "ResumoOCP"
            relatorio.AdicionaContainer("XML_Resumo", containerResumo)
            relatorio.MostraRelatorio()

            Return True

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        Finally
            ' Runs after MostraRelatorio returns and after any exception, leaving the screen
            ' reset.
            Limpar()
        End Try

    End Function

    ''' <summary>
    ''' Returns the figure path configured for a report code, or an empty string when none is found
    ''' (the default passed to supValorSQL).
    ''' </summary>
    Public Function ObterCaminhoFigura(ByVal cdRelatorio As Integer) As String
        Dim Sql As AutoStringBuilder = ""

        ' The code is an Integer, so concatenating it can only add digits and a sign to the SQL
        ' text.
        Sql &= "SELECT dsCaminhoFigura FROM PARAMETROSRELATORIO WHERE cdRelatorio = " & cdRelatorio

        Return CStr(supValorSQL(Sql, 512, glbDataBaseCPODBC, "dsCaminhoFigura", ""))
    End Function

End Class
