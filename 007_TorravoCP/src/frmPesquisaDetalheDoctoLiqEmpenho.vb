' Shows the details of a liquidated commitment document picked in a search: money totals across
' the result rows, the list of payments read from the database, and the labels for the current
' row. AtualizaDados is the entry point. It totals the rows when asked, puts the container's
' cursor back, and then fills the payment grid and the labels from the current row. When
' glbUFPrefeitura is not "PR", Form_Load hides the series, tyre and object rows, reuses the fuel
' label for the AIDF number, and shrinks the form. Form_Load must run before AtualizaDados,
' because it builds the payment grid and clears the screen.
Option Strict Off
Option Explicit On

Partial Public Class frmPesquisaDetalheDoctoLiqEmpenho
    Implements IPesquisaFormDetalhes

    ''' <summary>
    ''' Grid-data wrapper bound to trgPagamentos. It is created and given its columns in Form_Load,
    ''' filled in subCarregaPagamentos, and released in Form_Terminate_VB6.
    ''' </summary>
    Private glfGridDataPagamentos As SULibrary.clsGridData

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

    Protected Overrides Sub Form_Terminate_VB6()
        ' ClearDisposableFields also reaches this release, through its call.
        glfGridDataPagamentos = Nothing
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        tabInfoDocto.Tab = 0
        ' Layout for units outside PR: the hidden rows are removed and the date labels move up to
        ' take their place.
        If glbUFPrefeitura <> "PR" Then
            lblDoctoSerie.Visible = False
            lblLabelDoctoQtdCombustivelAIDF.Caption = "Nº. da AIDF:"
            lblDoctoQtdCombustivelIADF.Width = lblDoctoChaveNFe.Width
            lblLabelDoctoQtdPneus.Visible = False
            lblDoctoQtdPneus.Visible = False
            lblLabelDoctoObjeto.Visible = False
            lblDoctoObjeto.Visible = False
            ' The tyre row is hidden, so the emission and due dates take over its Top position.
            lblLabelDoctoEmissao.Top = lblLabelDoctoQtdPneus.Top
            lblDoctoEmissao.Top = lblDoctoQtdPneus.Top
            lblLabelDoctoVencimento.Top = lblLabelDoctoQtdPneus.Top
            lblDoctoVencimento.Top = lblDoctoQtdPneus.Top

            lblDoctoDsSerie.Left = lblDoctoSerie.Left
            lblDoctoDsSerie.Width = lblDoctoChaveNFe.Width
            lblLabelDoctoDsSerie.Visible = False

            ' The shrink amount is the tyre row height plus the responsible label height. For
            ' example, 255 + 255 = 510, taken off the frame, the grid, the tab and the form.
            Dim vlfDiffAlturas As Integer = (lblDoctoQtdPneus.Height + lblDoctoResponsavel.Height)

            fraTotalizador.Height -= vlfDiffAlturas
            trgPagamentos.Height -= vlfDiffAlturas
            tabInfoDocto.Height -= vlfDiffAlturas
            Me.Height -= vlfDiffAlturas
            ' The grid height is then recomputed from the tab, leaving 120 units below the grid.
            ' This replaces the subtraction applied to the grid just above.
            trgPagamentos.Height = tabInfoDocto.Height - trgPagamentos.Top - 120
        End If
        ' The columns are added only here. Their names match the aliases selected in
        ' subCarregaPagamentos, so the grid must be built before payments are loaded.
        glfGridDataPagamentos = modFuncoesGerais.fugLiberaCriaGridData(glfGridDataPagamentos)
        With glfGridDataPagamentos
            .AdicionaColuna("dtPagamento", SULibrary.enuGridColumnType.tpData, "Data")
            .AdicionaColuna("vlPagamento", SULibrary.enuGridColumnType.tpValor, "Valor")
            .ColunaPorNome("dtPagamento").Tamanho = 12
            .ColunaPorNome("vlPagamento").Tamanho = 18
            .Grid = trgPagamentos
            .MontaGrid()
        End With

        SULibrary.modSULIB.supTornaLabelTransparente(Me)
        Call Limpa()
    End Sub

    ''' <summary>
    ''' Resets the screen. The money totals show "0.00", and the text labels and the payment grid
    ''' are emptied.
    ''' </summary>
    Public Sub Limpa() Implements IPesquisaFormDetalhes.Limpa
        lblVlLiquidado.Caption = "0.00"
        lblVlRetido.Caption = "0.00"
        lblVlPago.Caption = "0.00"
        lblVlAPagar.Caption = "0.00"
        lblVlComprovado.Caption = "0.00"
        lblVlAComprovar.Caption = "0.00"
        lblVlrDocumento.Caption = "0.00"


        lblDoctoTipo.Caption = vbNullString
        lblDoctoNumero.Caption = vbNullString

        ' The PR-only labels are cleared only for PR. Elsewhere only the shared fuel/AIDF label is
        ' cleared. lblDoctoResponsavel is cleared again below in either case.
        If glbUFPrefeitura = "PR" Then
            lblDoctoSerie.Caption = vbNullString
            lblDoctoQtdCombustivelIADF.Caption = vbNullString
            lblDoctoQtdPneus.Caption = vbNullString
            lblDoctoObjeto.Caption = vbNullString
            lblDoctoResponsavel.Caption = vbNullString
        Else
            lblDoctoQtdCombustivelIADF.Caption = vbNullString
        End If

        lblDoctoEmissao.Caption = vbNullString
        lblDoctoVencimento.Caption = vbNullString
        lblDoctoDsSerie.Caption = vbNullString
        lblDoctoChaveNFe.Caption = vbNullString

        lblNrEmpenho.Caption = vbNullString
        lblSubEmpenho.Caption = vbNullString
        lblTipoEmpenho.Caption = vbNullString
        lblDsOrgao.Caption = vbNullString
        lblDsUnidade.Caption = vbNullString
        lblDsDotacao.Caption = vbNullString

        lblDoctoResponsavel.Caption = vbNullString

        trgPagamentos.Clear()
    End Sub

    ''' <summary>
    ''' Atualiza os Dados da tela de acordo com o DataSet recebido
    ''' </summary>
    Public Sub AtualizaDados(ByVal parContainerDados As SULibrary.clsContainer,
                             ByVal isMultiSelect As Boolean,
                             Optional ByVal parTotalizar As Boolean = True) Implements IPesquisaFormDetalhes.AtualizaDados

        Dim vsIndex As Integer
        ' subTotalizaValores walks from MoveFirst to EOF. The cursor is saved here and restored
        ' below so that the payments and labels read the selected row, not the end of the data.
        vsIndex = parContainerDados.Index

        ' With parTotalizar False, the totals from the previous call stay on screen while the row
        ' details change.
        If parTotalizar Then
            subTotalizaValores(parContainerDados, isMultiSelect)
        End If

        parContainerDados.Index = vsIndex

        subCarregaPagamentos(parContainerDados)
        subAtualizaDetalhes(parContainerDados)
    End Sub


    ''' <summary>
    ''' Carrega os pagamentos do documento selecionado
    ''' </summary>
    Private Sub subCarregaPagamentos(ByVal parContainerDados As SULibrary.clsContainer)
        Dim vsSQL As String
        ' The net payment of each movement is vlPago minus vlEstornoPago. The last condition drops
        ' movements whose net is zero or less. For example, 100 paid and 100 reversed leaves 0, so
        ' that movement is not listed.
        vsSQL = "SELECT dtMovimento as dtPagamento, (vlPago - vlEstornoPago) as vlPagamento "
        vsSQL = vsSQL & "FROM DATAVIEW_MovimentoPorLiquidacao "
        vsSQL = vsSQL & "WHERE nrSequenciaLiquidacao = " & parContainerDados.Fields("nrSequencia").AsInteger
        vsSQL = vsSQL & "  AND cdUnidadeGestora = " & parContainerDados.Fields("cdUnidadeGestora").AsInteger
        ' nrEmpenho is text, so its single quotes are doubled: O'1 becomes 'O''1'. The integer
        ' fields are concatenated directly through AsInteger.
        vsSQL = vsSQL & "  AND nrEmpenho = '" & Replace(parContainerDados.Fields("nrEmpenho").AsString, "'", "''") & "'"
        vsSQL = vsSQL & "  AND dtAnoEmissao = " & parContainerDados.Fields("dtAnoEmissaoEmpenho").AsInteger
        vsSQL = vsSQL & "  AND nrSequenciaSubEmpenho = " & parContainerDados.Fields("nrSubempenho").AsInteger
        vsSQL = vsSQL & "  AND (vlPago - vlEstornoPago) > 0"

        ' The query runs against glbDatabaseMvtoODBC, then Atualiza refreshes trgPagamentos with
        ' the loaded rows.
        glfGridDataPagamentos.Dados.LoadFromSQL(vsSQL, glbDatabaseMvtoODBC, 0, False)
        glfGridDataPagamentos.Atualiza()
    End Sub


    ''' <summary>
    ''' Atualiza os Campos de Detalhe do Documento selecionado
    ''' </summary>
    Private Sub subAtualizaDetalhes(ByVal parContainerDados As SULibrary.clsContainer)
        lblDoctoTipo.Caption = parContainerDados.Fields("tpDocumento").AsString
        lblDoctoNumero.Caption = parContainerDados.Fields("nrDocumento").AsString

        If glbUFPrefeitura = "PR" Then
            lblDoctoSerie.Caption = parContainerDados.Fields("nrSerie").AsString
            ' Fuel quantity uses three decimals and tyre quantity two, for example 1234.5 shows as
            ' 1,234.500.
            lblDoctoQtdCombustivelIADF.Caption = VBLibrary.VB6Methods.Format6(parContainerDados.Fields("qtCombustivel").AsCurrency, "#,###,###,##0.000", 0, 0)
            lblDoctoQtdPneus.Caption = VBLibrary.VB6Methods.Format6(parContainerDados.Fields("qtPneus").AsCurrency, "#,###,###,##0.00", 0, 0)
            lblDoctoObjeto.Caption = parContainerDados.Fields("dsTipoObjeto").AsString
            lblDoctoResponsavel.Caption = parContainerDados.Fields("nmPessoa").AsString
        Else
            ' Outside PR, Form_Load relabels this same label as the AIDF number, so it receives
            ' nrAIDF here.
            lblDoctoQtdCombustivelIADF.Caption = parContainerDados.Fields("nrAIDF").AsString
        End If

        lblDoctoEmissao.Caption = parContainerDados.Fields("dtEmissaoDocto").AsString
        lblDoctoVencimento.Caption = parContainerDados.Fields("dtVencimento").AsString

        lblDoctoDsSerie.Caption = parContainerDados.Fields("dsSerie").AsString
        lblDoctoChaveNFe.Caption = parContainerDados.Fields("nrNotaFiscalEletronica").AsString

        lblNrEmpenho.Caption = parContainerDados.Fields("nrEmpenhoAno").AsString
        ' The integer is placed in a text Caption, which relies on the implicit conversion that
        ' Option Strict Off allows.
        lblSubEmpenho.Caption = parContainerDados.Fields("nrSubempenho").AsInteger
        lblTipoEmpenho.Caption = parContainerDados.Fields("idTipoEmpenho").AsString
        lblDsOrgao.Caption = parContainerDados.Fields("dsOrgao").AsString
        lblDsUnidade.Caption = parContainerDados.Fields("dsUnidade").AsString
        lblDsDotacao.Caption = parContainerDados.Fields("Dotacao").AsString
    End Sub

    ''' <summary>
    ''' Adds up the money columns over the counted rows and writes them to the totals labels.
    ''' Liquidation values count once per distinct liquidation key, while the document value counts
    ''' on every row. The cursor is left at EOF, which is why AtualizaDados restores it.
    ''' </summary>
    Private Sub subTotalizaValores(ByVal parContainerDados As SULibrary.clsContainer, ByVal isMultiSelect As Boolean)
        Dim vlTotLiquidado As Decimal = 0
        Dim vlTotPago As Decimal = 0
        Dim vlTotRetido As Decimal = 0

        Dim vlTotAPagar As Decimal = 0
        Dim vlTotComprovado As Decimal = 0
        Dim vlTotAComprovar As Decimal = 0
        Dim vlTotLiquidos As Decimal = 0

        Dim vsChave As String = ""
        'Não Duplicar
        Dim vlfContainerEmProcessamento As New SULibrary.clsContainer
        vlfContainerEmProcessamento.AddField("Chave", SULibrary.enuContainerDataType.tpString)
        parContainerDados.MoveFirst()

        While Not parContainerDados.EOF
            ' The key is the liquidation sequence, managing unit, commitment number, commitment
            ' year and sub-commitment, joined as text.
            vsChave = _
                parContainerDados.Fields("nrSequencia").AsInteger & _
                parContainerDados.Fields("cdUnidadeGestora").AsInteger & _
                parContainerDados.Fields("nrEmpenho").AsString & _
                parContainerDados.Fields("dtAnoEmissaoEmpenho").AsInteger & _
                parContainerDados.Fields("nrSubempenho").AsInteger

            ' Without multi-select every row counts. With multi-select only rows whose Selecionado
            ' field is true count.
            If (Not isMultiSelect) Or (isMultiSelect And parContainerDados.Fields("Selecionado").Value) Then
                ' The helper container acts as a set of keys already seen. The first row with a
                ' key adds its six liquidation values and records the key, and later rows with
                ' that key skip them. For example, two documents of one liquidation, each carrying
                ' vlLiquidado 500, give a liquidated total of 500.
                If Not vlfContainerEmProcessamento.Locate("Chave", vsChave) Then
                    vlTotLiquidado = vlTotLiquidado + parContainerDados.Fields("vlLiquidado").AsCurrency
                    vlTotRetido = vlTotRetido + parContainerDados.Fields("vlRetido").AsCurrency
                    vlTotPago = vlTotPago + parContainerDados.Fields("vlPago").AsCurrency

                    vlTotAPagar = vlTotAPagar + parContainerDados.Fields("vlAPagar").AsCurrency
                    vlTotComprovado = vlTotComprovado + parContainerDados.Fields("vlComprovado").AsCurrency
                    vlTotAComprovar = vlTotAComprovar + parContainerDados.Fields("vlAComprovar").AsCurrency

                    vlfContainerEmProcessamento.Insert()
                    vlfContainerEmProcessamento.Fields("Chave").AsString = vsChave
                End If
                ' Outside the duplicate check, so two documents of 200 and 300 in the same
                ' liquidation make 500.
                vlTotLiquidos = vlTotLiquidos + parContainerDados.Fields("vlDocumento").AsCurrency
            End If

            parContainerDados.MoveNext()
        End While

        lblVlLiquidado.Caption = VBLibrary.VB6Methods.Format6(vlTotLiquidado, "#,###,###,##0.00", 0, 0)
        lblVlRetido.Caption = VBLibrary.VB6Methods.Format6(vlTotRetido, "#,###,###,##0.00", 0, 0)
        lblVlPago.Caption = VBLibrary.VB6Methods.Format6(vlTotPago, "#,###,###,##0.00", 0, 0)

        lblVlAPagar.Caption = VBLibrary.VB6Methods.Format6(vlTotAPagar, "#,###,###,##0.00", 0, 0)
        lblVlComprovado.Caption = VBLibrary.VB6Methods.Format6(vlTotComprovado, "#,###,###,##0.00", 0, 0)
        lblVlAComprovar.Caption = VBLibrary.VB6Methods.Format6(vlTotAComprovar, "#,###,###,##0.00", 0, 0)
        lblVlrDocumento.Caption = VBLibrary.VB6Methods.Format6(vlTotLiquidos, "#,###,###,##0.00", 0, 0)

        vlfContainerEmProcessamento = Nothing
    End Sub

    Private Sub ClearDisposableFields()
        ' Delegates to Form_Terminate_VB6, which drops the grid-data reference.
        Form_Terminate_VB6()
    End Sub

End Class
