''' <summary>
''' Defines the search over the VIPQ_DocumentosEmpenho view, which lists the liquidation documents
''' of commitments, and plugs it into the generic search through the IPesquisa interface. Show
''' creates a clsPesquisa and a fresh clsPesquisaViewConfig, then hands this object to the search.
''' It clears the view config once the search returns, so SetViewConfig and the combo loaders, which
''' all write into glfViewConfig, only work while that call is running. SetViewConfig fills the
''' combo containers first and then declares every column, and several columns and combos depend on
''' glbUFPrefeitura. Result and OpenFormGetArgs read from the clsPesquisa kept by Show, so they need
''' Show to have run.
''' </summary>
Public Class clsPesquisaDoctosLiqEmpenho
    Implements Torravo.CP.IPesquisa

    ''' <summary>
    ''' Column and filter definition for the current search. Show sets it before the search opens
    ''' and resets it to Nothing after the search returns, so ViewConfig yields Nothing outside that
    ''' window.
    ''' </summary>
    Private glfViewConfig As clsPesquisaViewConfig
    ''' <summary>
    ''' Search instance created by Show and kept afterwards, so a still-open search form can be
    ''' shown again and its grid rows read.
    ''' </summary>
    Private Pesquisa As clsPesquisa

    Public ReadOnly Property GetViewName As String Implements Torravo.CP.IPesquisa.GetViewName
        Get
            Return "VIPQ_DocumentosEmpenho"
        End Get
    End Property

    Public ReadOnly Property RequireUG As Boolean Implements Torravo.CP.IPesquisa.RequireUG
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property DefaultFieldSearch As String Implements Torravo.CP.IPesquisa.DefaultFieldSearch
        Get
            Return "nmFornecedor"
        End Get
    End Property

    Public ReadOnly Property Title As String Implements Torravo.CP.IPesquisa.Title
        Get
            Return "Documentos de Liquidação do Empenho"
        End Get
    End Property

    Public ReadOnly Property ViewConfig As clsPesquisaViewConfig Implements Torravo.CP.IPesquisa.ViewConfig
        Get
            Return glfViewConfig
        End Get
    End Property

    Public ReadOnly Property ShowMsgWhenNoFilters As Boolean Implements Torravo.CP.IPesquisa.ShowMsgWhenNoFilters
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property DefaultFormWidth As Integer Implements Torravo.CP.IPesquisa.DefaultFormWidth
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property DefaultFormHeight As Integer Implements Torravo.CP.IPesquisa.DefaultFormHeight
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the search kept by Show; Pesquisa is Nothing until Show has run, so this needs
    ''' Show first.
    ''' </summary>
    Public ReadOnly Property Result As clsContainer Implements Torravo.CP.IPesquisa.Result
        Get
            Return Pesquisa.Result
        End Get
    End Property

    ''' <summary>
    ''' Builds the combo lists and then declares the fields of the view. It needs glfViewConfig to
    ''' exist, which only holds during the clsPesquisa.Show call made from Show.
    ''' </summary>
    Public Sub SetViewConfig() Implements Torravo.CP.IPesquisa.SetViewConfig
        Dim vItensTiposEmpenho As clsContainer
        Dim vItensTiposDocumento As clsContainer
        Dim vItensNrSerieNotaFiscal As clsContainer
        Dim vItensTipoObjeto As clsContainer
        Dim vItensPossuiAnexo As clsContainer
        Dim qtCaractereTipoDocumento As Short

        ' The three values loaded here are the same strings that OpenFormGetArgs maps to numeric
        ' codes, so both lists must stay in step.
        vItensTiposEmpenho = glfViewConfig.funCreateComboContainer

        Call Me.subCarregaTipoEmpenho(vItensTiposEmpenho)

        vItensTiposDocumento = glfViewConfig.funCreateComboContainer

        Call Me.subCarregaTipoDocumento(vItensTiposDocumento)

        ' The series and object combos are built only for PR. In other states these two containers
        ' stay Nothing and are passed that way to the nrSerie and dsTipoObjeto fields, whose
        ' PR-dependent boolean arguments are then False.
        If glbUFPrefeitura = "PR" Then
            vItensNrSerieNotaFiscal = glfViewConfig.funCreateComboContainer

            Call Me.subCarregaNrSerie(vItensNrSerieNotaFiscal)

            vItensTipoObjeto = glfViewConfig.funCreateComboContainer

            Call Me.subCarregaTipoObjeto(vItensTipoObjeto)
        End If

        vItensPossuiAnexo = glfViewConfig.funCreateComboContainer()
        subCarregaPossuiAnexo(vItensPossuiAnexo)

        ' Size argument of the tpDocumento field, chosen by state: SC gives 88, PA gives 47, and
        ' any other state gives 16.
        If glbUFPrefeitura = "SC" Then
            qtCaractereTipoDocumento = 88
        ElseIf glbUFPrefeitura = "PA" Then
            qtCaractereTipoDocumento = 47
        Else
            qtCaractereTipoDocumento = 16
        End If

        ' OpenFormGetArgs reads id, cdUnidadeGestora and idTipoEmpenho from the grid rows, so
        ' those fields must stay declared here even though id is declared with 0 and False flags.
        With glfViewConfig
            .AddField("cdUnidadeGestora", 0, enuGridColumnType.enuNumber, "UG", , True, True, 6, "0000", enumInputType.enuUG)
            .AddField("cdFornecedor", 1, enuGridColumnType.enuNumber, "Credor - Cód.", , True, True, 12, "#####", enumInputType.enuCodigoCredor)
            .AddField("nmFornecedor", 2, enuGridColumnType.enuString, "Credor - Razão Social", , , , 50)
            .AddField("tpDocumento", 3, enuGridColumnType.enuString, "Tipo de Documento", , True, True, qtCaractereTipoDocumento, , enumInputType.enuComboBox,,,,, vItensTiposDocumento)
            .AddField("nrDocumento", 4, enuGridColumnType.enuString, "Nº. Documento", , , , 20, , , , , , , , False)
            .AddField("nrNotaFiscalEletronica", 5, enuGridColumnType.enuString, "Chave de Acesso / Código de Verificação", , , , 61)
            .AddField("dtLiquidacao", 6, enuGridColumnType.enuDate, "Data Liq.", , , , 12, , enumInputType.enuDataDeAte)
            .AddField("nmFantasia", 7, enuGridColumnType.enuString, "Credor - Fantasia", , , , 50)
            .AddField("nrCNPJ", 8, enuGridColumnType.enuString, "Credor - CNPJ/CPF", "Credor - CNPJ", , True, 20, "00.000.000/0000-00", enumInputType.enuTextOnlyNumericWithMask, , , , True)
            .AddField("nrCPF", 9, enuGridColumnType.enuString, "Credor - CPF", , False, True, 20, "000.000.000-00", enumInputType.enuTextOnlyNumericWithMask, , , , True)
            .AddField("idTipoEmpenho", 10, enuGridColumnType.enuString, "Tipo Empenho", , , , 12, , enumInputType.enuComboBox,,,,, vItensTiposEmpenho)
            .AddField("nrEmpenho", 11, enuGridColumnType.enuString, "Empenho", , False, True, 12, "000000", enumInputType.enuTextOnlyNumericWithMask, , , , True)
            .AddField("nrEmpenhoAno", 0, enuGridColumnType.enuString, "Empenho/Ano", , , , 12, , , , , False)
            .AddField("dtAnoEmissaoEmpenho", 12, enuGridColumnType.enuString, "Ano Empenho", , False, True, 6, "0000", enumInputType.enuTextOnlyNumericWithMask, , , , True)
            .AddField("nrSubempenho", 13, enuGridColumnType.enuNumber, "Sub", "Subempenho", , , 5, "#####")
            .AddField("nrSequencia", 14, enuGridColumnType.enuNumber, "Nº. Liquidação", , , , 12, "#######")
            .AddField("nrProcessoPagamentoFormatado", 15, enuGridColumnType.enuString, "Processo de Pagamento", , , , 25)
            ' From here on, several boolean arguments are computed from the state, so the same
            ' call yields different settings. The PR-only columns get True where nrAIDF and
            ' dtVencimento get False, and the reverse applies in every other state.
            .AddField("nrSerie", 16, enuGridColumnType.enuString, "Série da NF", , glbUFPrefeitura = "PR", True, 18, , enumInputType.enuComboBox, , , glbUFPrefeitura = "PR", False, vItensNrSerieNotaFiscal)
            .AddField("qtCombustivel", 17, enuGridColumnType.enuNumeric, "Qtd. Combustível", , glbUFPrefeitura = "PR", True, 18, , , , , glbUFPrefeitura = "PR", False,, , "#,##0.000")
            .AddField("qtPneus", 18, enuGridColumnType.enuNumeric, "Qtd. Pneus", , glbUFPrefeitura = "PR", True, 18, , , , , glbUFPrefeitura = "PR", False)
            .AddField("dsTipoObjeto", 19, enuGridColumnType.enuString, "Objeto", , glbUFPrefeitura = "PR", True, 41, , enumInputType.enuComboBox, , , glbUFPrefeitura = "PR", False, vItensTipoObjeto)
            ' Under PR, nrSerie already carries the title Série da NF, so dsSerie takes Descrição
            ' da Série. Elsewhere dsSerie takes the Série da NF title itself.
            .AddField("dsSerie", 20, enuGridColumnType.enuString, If(glbUFPrefeitura = "PR", "Descrição da Série", "Série da NF"), , , , 30)
            .AddField("nrAIDF", 21, enuGridColumnType.enuString, "Número da AIDF", , glbUFPrefeitura <> "PR", True, 18, , , , , glbUFPrefeitura <> "PR", False)
            .AddField("dtEmissaoDocto", 22, enuGridColumnType.enuDate, "Emissão do Docto.", , , , 15, , enumInputType.enuDataDeAte)
            .AddField("dtVencimento", 23, enuGridColumnType.enuDate, "Vencimento", , glbUFPrefeitura <> "PR", True, 12, , enumInputType.enuDataDeAte, , , glbUFPrefeitura <> "PR", False)
            .AddField("vlLiquidado", 24, enuGridColumnType.enuNumeric, "Valor Liq.", , , , 18, , enumInputType.enuCurrencyDeAte)
            .AddField("vlDocumento", 25, enuGridColumnType.enuNumeric, "Valor Docto.", , , , 18, , enumInputType.enuCurrencyDeAte)
            .AddField("vlPago", 26, enuGridColumnType.enuNumeric, "Valor Pago", , , , 18, , enumInputType.enuCurrencyDeAte)
            .AddField("vlRetido", 27, enuGridColumnType.enuNumeric, "Valor Retido", , , , 18, , enumInputType.enuCurrencyDeAte)
            .AddField("vlAPagar", 28, enuGridColumnType.enuNumeric, "Valor A Pagar", , , , 18, , enumInputType.enuCurrencyDeAte)
            .AddField("vlComprovado", 29, enuGridColumnType.enuNumeric, "Valor Comprovado", , , , 18, , enumInputType.enuCurrencyDeAte)
            .AddField("vlAComprovar", 30, enuGridColumnType.enuNumeric, "Valor A Comprovar", , , , 18, , enumInputType.enuCurrencyDeAte)
            .AddField("nmPessoa", 31, enuGridColumnType.enuString, "Responsável pela Liquidação", , glbUFPrefeitura = "PR", True, 50, , enumInputType.enuNone, , , glbUFPrefeitura = "PR", False)
            .AddField("idEstorno", 32, enuGridColumnType.enuBoolean, "Estorno", , , , 7, , , "True", "Sim")
            .AddField("idPossuiAnexo", 32, enuGridColumnType.enuBoolean, "Anexo", , , , 7, , enumInputType.enuComboBox, "True",,,, vItensPossuiAnexo)
            .AddField("dsOrgao", 0, enuGridColumnType.enuString, "Órgão", , False, False, 0, , enumInputType.enuNone, , , False)
            .AddField("dsUnidade", 0, enuGridColumnType.enuString, "Unidade Orçamentária", , False, False, 0, , enumInputType.enuNone, , , False)
            .AddField("Dotacao", 0, enuGridColumnType.enuString, "Dotação", , False, False, 0, , enumInputType.enuNone, , , False)
            .AddField("nrSequenciaDoctoLiq", 0, enuGridColumnType.enuNumber, "Seq. Docto. Liq.", , False, False, 0, , enumInputType.enuNone, , , False)
            .AddField("id", 0, enuGridColumnType.enuNumber, "ID", , False, False, 0, , enumInputType.enuNone, , , False)
        End With
    End Sub

    ''' <summary>
    ''' Combo values are the strings True and False, shown as Sim and Não, matching the True value
    ''' passed in the idPossuiAnexo declaration.
    ''' </summary>
    Private Sub subCarregaPossuiAnexo(ByVal parItems As clsContainer)
        glfViewConfig.subAddItemCombo(parItems, "True", "Sim")
        glfViewConfig.subAddItemCombo(parItems, "False", "Não")
    End Sub

    ''' <summary>
    ''' Each item passes an empty second argument, so only the value string is given for these
    ''' options.
    ''' </summary>
    Private Sub subCarregaTipoEmpenho(ByVal parItems As clsContainer)
        glfViewConfig.subAddItemCombo(parItems, "Extraorçamentário", "")
        glfViewConfig.subAddItemCombo(parItems, "Orçamentário", "")
        glfViewConfig.subAddItemCombo(parItems, "Restos", "")
    End Sub

    ''' <summary>
    ''' Copies the Item column of the document types from clsDoctoLiquidacao into the combo, walking
    ''' from the first record until EOF; an empty list leaves the combo without items.
    ''' </summary>
    Private Sub subCarregaTipoDocumento(ByVal parItems As clsContainer)
        Dim vItens As clsContainer

        vItens = New clsDoctoLiquidacao().TiposDocumento

        vItens.MoveFirst()
        While Not vItens.EOF
            Call glfViewConfig.subAddItemCombo(parItems, vItens.FieldByName("Item").AsString, "")
            vItens.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Fixed series options, each stored as a code and a label in a single string; loaded only for
    ''' PR.
    ''' </summary>
    Private Sub subCarregaNrSerie(ByVal parItems As clsContainer)
        glfViewConfig.subAddItemCombo(parItems, "1 - D-1", "")
        glfViewConfig.subAddItemCombo(parItems, "2 - M-1", "")
        glfViewConfig.subAddItemCombo(parItems, "3 - A", "")
        glfViewConfig.subAddItemCombo(parItems, "4 - A-1", "")
        glfViewConfig.subAddItemCombo(parItems, "5 - A-2", "")
        glfViewConfig.subAddItemCombo(parItems, "6 - B", "")
        glfViewConfig.subAddItemCombo(parItems, "7 - B-1", "")
        glfViewConfig.subAddItemCombo(parItems, "8 - B-2", "")
        glfViewConfig.subAddItemCombo(parItems, "9 - M-7", "")
        glfViewConfig.subAddItemCombo(parItems, "10 - M-8", "")
        glfViewConfig.subAddItemCombo(parItems, "11 - 1", "")
        glfViewConfig.subAddItemCombo(parItems, "99 - Outras Séries", "")
    End Sub

    ''' <summary>
    ''' Fixed object types for the dsTipoObjeto filter, which is built only for PR.
    ''' </summary>
    Private Sub subCarregaTipoObjeto(ByVal parItems As clsContainer)
        glfViewConfig.subAddItemCombo(parItems, "Pneus para Caminhões", "")
        glfViewConfig.subAddItemCombo(parItems, "Pneus para Tratores", "")
        glfViewConfig.subAddItemCombo(parItems, "Pneus para Veículos de Utilitários", "")
        glfViewConfig.subAddItemCombo(parItems, "Pneus para Outros Veículos e Equipamentos", "")
    End Sub

    ''' <summary>
    ''' If an earlier search still holds its form, that form is shown again and irOk is returned at
    ''' once, without rebuilding the configuration. Otherwise a new search and a new view config are
    ''' created, the search runs with this object as its definition, and its ModalResult becomes the
    ''' return value.
    ''' </summary>
    Public Function Show(ByVal parFormSender As VBLibrary.VB6Form, ByVal parObjectSender As System.Windows.Forms.Control, ByVal parModal As Boolean, ByVal parMultiSelect As Boolean, Optional ByVal parFormDetalhes As Object = Nothing, Optional ByVal parCarregarUltimaPesquisa As Boolean = False, Optional ByVal parOpenForm As Global.VBLibrary.VB6Form = Nothing) As Torravo.CP.enumModalResult Implements Torravo.CP.IPesquisa.Show
        If Me.Pesquisa IsNot Nothing AndAlso Me.Pesquisa.FormPesquisa IsNot Nothing Then
            Me.Pesquisa.FormPesquisa.Show()

            Show = enumModalResult.irOk
        Else
            Me.Pesquisa = New clsPesquisa
            glfViewConfig = New clsPesquisaViewConfig
            ' Links the new config to this definition before the search starts using it.
            glfViewConfig.Pesquisa = Me

            ' CType passes Nothing through unchanged; any other object given as parOpenForm must
            ' implement IPesquisaOpenForm, or the cast throws InvalidCastException.
            Call Me.Pesquisa.Show(parFormSender, parObjectSender, Me, parModal, parMultiSelect, parFormDetalhes, parCarregarUltimaPesquisa, CType(parOpenForm, IPesquisaOpenForm))

            ' Cleared once the search returns, so ViewConfig and SetViewConfig see Nothing from
            ' then on.
            glfViewConfig = Nothing

            Show = Me.Pesquisa.ModalResult
        End If

    End Function

    ''' <summary>
    ''' Packs the current grid row for the form opened from the search, after redimensioning parArgs
    ''' with the bounds 0 and 3. Slot 0 holds the document id, slot 1 the UG code and slot 2 the
    ''' commitment type code.
    ''' </summary>
    Public Sub OpenFormGetArgs(ByRef parArgs As Object) Implements Torravo.CP.IPesquisa.OpenFormGetArgs
        Call VBLibrary.VB6ArrayMethods.Redim6(parArgs, New Integer() {0, 3})

        parArgs(0) = Me.Pesquisa.GridData.Dados.Fields("id").AsInteger
        parArgs(1) = Me.Pesquisa.GridData.Dados.Fields("cdUnidadeGestora").AsInteger
        ' Maps the type text loaded by subCarregaTipoEmpenho to a code. For example, a row showing
        ' Restos yields 1, while text that is not one of the three options yields -1.
        Select Case Me.Pesquisa.GridData.Dados.Fields("idTipoEmpenho").AsString
            Case "Orçamentário"
                parArgs(2) = 0
            Case "Restos"
                parArgs(2) = 1
            Case "Extraorçamentário"
                parArgs(2) = 2
            Case Else
                parArgs(2) = -1
        End Select
    End Sub
End Class
