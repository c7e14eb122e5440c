' Builds the printed creditor ledger ("Razão de Credor") and the form actions around it. The print
' button logs the query and loads layout settings from ConfiguracaoRelatorio into form-level
' fields, then calls ImprimeFornecedores. Every printed line is built in the shared 132-column
' buffer locLinha with supMontaLinha (text, width, "E"/"D" alignment, start column) and written
' out with supImprimeLinha. The summary block is built in two steps: ObterDadosResumoValores lays
' service records into a two-column container, and MontaLinhasImpressao prints it, with -1 marking
' an amount to leave blank. The bank-order sections run service SQL on the movement database, and
' the clear button restores the report defaults that printing falls back on.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary


Partial Public Class frmRazaoCredor
    Inherits SUControls.SUForm


    ''' <summary>
    ''' Row placement comes from each record's linha and column placement from coluna: 1 fills the
    ''' left pair Campo1/Campo2 and 2 fills the right pair Campo4/Campo5. The ByRef flag is only
    ''' ever set to True here, so the caller must start it as False.
    ''' </summary>
    Private Function ObterDadosResumoValores(ByRef parExisteMovimentoPeriodo As Boolean) As clsContainer

        ObterDadosResumoValores = New clsContainer

        ObterDadosResumoValores.AddField("Campo1", enuContainerDataType.vbString)
        ObterDadosResumoValores.AddField("Campo2", enuContainerDataType.vbCurrency) 'Saldos ate o perido atual
        ObterDadosResumoValores.AddField("Campo4", enuContainerDataType.vbString)
        ObterDadosResumoValores.AddField("Campo5", enuContainerDataType.vbCurrency)

        Dim lista = glfRazaoCredorServico.ObterValores(glfFiltros, glbDatabaseMvtoODBC)

        For Each registro In lista

            ' Empty rows are appended until Count reaches linha, so records can arrive in any
            ' order. For example, a first record with linha 3 on an empty container inserts three
            ' rows before Index is set.
            While registro.linha > ObterDadosResumoValores.Count
                ObterDadosResumoValores.Insert()
            End While

            ObterDadosResumoValores.Index = registro.linha

            ' A record whose coluna is neither 1 nor 2 fills no cell. It still pads rows and can
            ' still set the movement flag.
            Select Case registro.coluna
                Case 1
                    ObterDadosResumoValores.FieldByName("Campo1").AsString = registro.descricao
                    ' -1 is the blank marker. MontaLinhasImpressao prints an amount only when it
                    ' is >= 0, so a row without preencheValorAcumulado shows only its description,
                    ' and any negative accumulated value is hidden the same way.
                    ObterDadosResumoValores.FieldByName("Campo2").AsCurrency = -1
                    If registro.preencheValorAcumulado Then
                        ObterDadosResumoValores.FieldByName("Campo2").AsCurrency = registro.vlAcumulado
                    End If
                Case 2
                    ObterDadosResumoValores.FieldByName("Campo4").AsString = registro.descricao
                    ObterDadosResumoValores.FieldByName("Campo5").AsCurrency = -1
                    If registro.preencheValorAcumulado Then
                        ObterDadosResumoValores.FieldByName("Campo5").AsCurrency = registro.vlAcumulado
                    End If
            End Select

            ' One record with a positive period value is enough to report movement in the period,
            ' whatever its row or column.
            If registro.vlPeriodo > 0 Then
                parExisteMovimentoPeriodo = True
            End If

        Next


    End Function

    ''' <summary>
    ''' Prints the supplier header (UG, code, name, document) and the "Saldos ate" line with the
    ''' final date, then one line per container row from ObterDadosResumoValores.
    ''' </summary>
    Private Sub MontaLinhasImpressao(ByVal parDados As clsContainer, ByVal snpFornecedor As DAORecordset)

        locLinha = VB6Methods.String6(132, " ")
        Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        ' CInt throws on a non-numeric UG text, so mskcdUG must hold a valid number before
        ' printing.
        Call supMontaLinha(locLinha, funBuscaUG(CInt(mskcdUG.Text), False, ""), 50, "E", 19)
        Call supImprimeLinha(locLinha, "")
        Call supMontaLinha(locLinha, "Código:", 16, "D", 2)
        Call supMontaLinha(locLinha, CStr(snpFornecedor![cdFornecedor].Value), 5, "E", 19)
        ' The name is cut to 45 characters so that, starting at column 25, it ends at column 69,
        ' before the document label at column 71.
        Call supMontaLinha(locLinha, Strings.Left(CStr(snpFornecedor![nmFornecedor].Value), 45), 45, "E", 25)

        ' The document mask depends on the supplier type. Type 1 gets the 11-digit CPF mask and
        ' type 2 the 14-digit CNPJ mask. Any other type prints the raw value under "OUTROS:".
        If snpFornecedor![idTipoFornecedor].Value = 1 Then

            Call supMontaLinha(locLinha, "CPF:   ", 7, "D", 71)
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpFornecedor![nrCGCCPF].Value, "000\.000\.000-00", 0, 0), 14, "E", 79)

        ElseIf snpFornecedor![idTipoFornecedor].Value = 2 Then

            Call supMontaLinha(locLinha, "CNPJ:  ", 7, "D", 79)
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpFornecedor![nrCGCCPF].Value, "00\.000\.000/0000-00", 0, 0), 18, "E", 79)

        Else
            Call supMontaLinha(locLinha, "OUTROS:", 7, "D", 71)
            Call supMontaLinha(locLinha, CStr(snpFornecedor![nrCGCCPF].Value), 14, "E", 79)
        End If

        Call supImprimeLinha(locLinha, "")
        Call supImprimeLinha(locLinha, "")

        Call supMontaLinha(locLinha, "Saldos ate ", 12, "D", 30)
        Call supMontaLinha(locLinha, mskdtFinal.Text, 10, "E", 43)
        Call supImprimeLinha(locLinha, "")
        Call supImprimeLinha(locLinha, "")

        'Linhas do relatório
        parDados.MoveFirst()
        Do While parDados.EOF = False

            Call supMontaLinha(locLinha, parDados.FieldByName("Campo1").AsString, 34, "E", 1)

            ' The left amount is right-aligned in 18 columns from column 35. Only amounts >= 0 are
            ' printed, which honours the -1 blank marker.
            If parDados.FieldByName("Campo2").AsCurrency >= 0 Then
                Call supMontaLinha(locLinha, Format(parDados.FieldByName("Campo2").AsCurrency, "####,###,###,##0.00"), 18, "D", 35)
            End If

            ' The right-hand pair is printed only when its description is non-blank, so rows that
            ' used only coluna 1 stay single-column.
            If Not String.IsNullOrWhiteSpace(parDados.FieldByName("Campo4").AsString) Then

                Call supMontaLinha(locLinha, parDados.FieldByName("Campo4").AsString, 46, "E", 60)

                If parDados.FieldByName("Campo5").AsCurrency >= 0 Then
                    Call supMontaLinha(locLinha, Format(parDados.FieldByName("Campo5").AsCurrency, "####,###,###,##0.00"), 18, "D", 107)
                End If

            End If

            Call supImprimeLinha(locLinha, "")
            parDados.MoveNext()

        Loop

    End Sub

    ''' <summary>
    ''' Print handler. It stops silently if consultation is not allowed or the query log cannot be
    ''' written. Otherwise it reads report configuration, disables the button, prints, and clears
    ''' the form.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        If Not glfRazaoCredor.PodeConsultar Then
            Exit Sub
        End If

        glfFiltros = Nothing

        glbFuncao = Me.Caption
        ' This description is what funIncluiLogConsulta records for the query, built from the
        ' supplier code and the date range typed on the form.
        glbServico = "Relatório: credor " & mskCdFornecedor.Text & " de " & mskdtInicial.Text & " até " & mskdtFinal.Text

        If Not funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then
            Exit Sub
        End If

        'Lerconfiguração de relatórios
        glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
        ' loccdRelatorio is set to 85 by the Limpa handler and is concatenated straight into the
        ' SQL.
        glbSQL = glbSQL & "WHERE cdRelatorio = " & loccdRelatorio

        ' On a failed query the mouse pointer is restored before leaving, so the form does not
        ' stay in a busy cursor.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, enuReadOnly, glbPlataforma, snpConfiguracaoRelatorio) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' When no configuration row exists, the defaults set by the Limpa handler remain in force
        ' for printing.
        If Not snpConfiguracaoRelatorio.EOF Then
            locnrSaltoLinhas = snpConfiguracaoRelatorio![nrLinhasSalto].Value
            locdsComentario1 = snpConfiguracaoRelatorio![dsComentario1].Value
            locdsComentario2 = snpConfiguracaoRelatorio![dsComentario2].Value
            locdsComentario3 = snpConfiguracaoRelatorio![dsComentario3].Value
            ' Both settings are normalised to "S"/"N": idRodape = 1 gives "S", and parameter 1
            ' gives "S" only when it is exactly "S".
            locidImprimeRodape = If(snpConfiguracaoRelatorio![idRodape].Value = 1, "S", "N")
            locidNumeraLancamento = If(snpConfiguracaoRelatorio![cdItemInformadoParametro1].Value = "S", "S", "N")
            locnrMargemSuperior = snpConfiguracaoRelatorio![nrLinhasMargemSuperior].Value
            locnrMargemEsquerda = snpConfiguracaoRelatorio![nrEspacosMargemEsquerda].Value
        End If

        snpConfiguracaoRelatorio.Close()

        ' The button stays disabled after printing. Among the handlers here, only Limpa turns it
        ' back on.
        sbbButtonBar.ButtonEnabled("Imprime") = False

        ImprimeFornecedores()

        Call supLimpaForm(Me)

    End Sub

    ''' <summary>
    ''' Restores the report defaults: code 85, title "Razão de Credor", no margins, footer on, no
    ''' entry numbering. It re-enables printing, resets both checkboxes and the shared filter state,
    ''' and recomputes which listing options are visible.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        loccdRelatorio = 85
        locdsTitulo1 = "Razão de Credor"
        locdsTitulo2 = ""
        locnrSaltoLinhas = 0
        locdsComentario1 = ""
        locdsComentario2 = ""
        locdsComentario3 = ""
        locidImprimeRodape = "S"
        locidNumeraLancamento = "N"
        locnrMargemSuperior = 0
        locnrMargemEsquerda = 0
        sbbButtonBar.ButtonEnabled("Imprime") = True
        ' The document checkbox is shown only when payment documents are issued at liquidation.
        chkDocumento.Visible = (glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao)
        chkDocumento.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkCredorSemMovto.Value = VBRUN.CheckBoxConstants.vbUnchecked

        glfRazaoCredor.Limpar()
        SubHabilitaQuadroListar()

    End Sub

    ''' <summary>
    ''' Only the "Configura" event is handled. Any exception from it is translated and shown as a
    ''' critical message instead of escaping the button bar.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento

                Case "Configura"

                    Call cmdConfigura_Click()

            End Select

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Prints the bank-order movement section. Nothing is printed, not even the header, when the
    ''' query fails or returns no rows. The Finally block closes the recordset on every exit, and ?.
    ''' covers the case where it was never assigned.
    ''' </summary>
    Private Sub MovimentoOrdemBancaria()
        Dim snpOrdensBancarias As DAORecordset
        Try

            If Not supConsultaSQL(glfRazaoCredorServico.ObterSQLMovimentacaoOrdemBancaria(glfFiltros, glbDatabaseMvtoODBC), 512, glbDatabaseMvtoODBC, snpOrdensBancarias) Then
                Exit Sub
            End If

            If snpOrdensBancarias.EOF Then
                Exit Sub
            End If

            Call CabecalhoOrdemBancaria()

            Do While snpOrdensBancarias.EOF = False

                Call supMontaLinha(locLinha, VB6Methods.Format6(snpOrdensBancarias![cdUnidadeGestora].Value, "0000", 0, 0), 4, "D", 1)
                Call supMontaLinha(locLinha, CStr(snpOrdensBancarias![cdContaContabil].Value), 6, "D", 7)
                Call supMontaLinha(locLinha, CStr(snpOrdensBancarias![nrDocumentoPagto].Value), 9, "D", 20)
                Call supMontaLinha(locLinha, VB6Methods.Format6(snpOrdensBancarias![dtEmissaoCheque].Value, "dd/mm/yyyy", 0, 0), 10, "E", 34)
                Call supMontaLinha(locLinha, CStr(snpOrdensBancarias![idTipo].Value), 8, "E", 50)
                ' The commitment column is filled only when an emission year is present. With
                ' sequence 3, year 5 and commitment 17 it prints "3/0005/17"; with a blank
                ' sequence it prints "0005/17".
                If snpOrdensBancarias![dtAnoEmissao].Value > 0 Then
                    If Not String.IsNullOrWhiteSpace(CStr(snpOrdensBancarias![nrSequenciaSubEmpenho].Value)) Then
                        Call supMontaLinha(locLinha, snpOrdensBancarias![nrSequenciaSubEmpenho].Value & "/" & VB6Methods.Format6(snpOrdensBancarias![dtAnoEmissao].Value, "0000", 0, 0) & "/" & snpOrdensBancarias![nrEmpenho].Value, 16, "D", 64)
                    Else
                        Call supMontaLinha(locLinha, VB6Methods.Format6(snpOrdensBancarias![dtAnoEmissao].Value, "0000", 0, 0) & "/" & snpOrdensBancarias![nrEmpenho].Value, 16, "D", 64)
                    End If

                End If
                Call supMontaLinha(locLinha, VB6Methods.Format6(snpOrdensBancarias![vlEmpenho].Value, "####,###,###,##0.00", 0, 0), 20, "D", 81)
                Call supMontaLinha(locLinha, CStr(snpOrdensBancarias![idStatusOBE].Value), 20, "E", 105)

                Call supImprimeLinha(locLinha, "")

                snpOrdensBancarias.MoveNext()

                ' After a page break the column header is repeated, but only if more rows remain,
                ' so a page never ends on a lone header.
                If glbSaltouPagina AndAlso Not snpOrdensBancarias.EOF Then
                    Call CabecalhoOrdemBancaria()
                End If
            Loop
        Finally
            snpOrdensBancarias?.Close()
        End Try
    End Sub

    ''' <summary>
    ''' With more than 5 lines left on the page the section is separated by three blank lines;
    ''' otherwise it starts on a new page. The title reads Borderô or Ordem Bancária depending on
    ''' glbUsaOrdemBancaria.
    ''' </summary>
    Public Sub CabecalhoOrdemBancaria()

        locLinha = VB6Methods.String6(132, " ")
        If glbLinhasRestantes > 5 Then
            Call supImprimeLinha("", "")
            Call supImprimeLinha("", "")
            Call supImprimeLinha("", "")
        Else
            Call supNovaPagina()
        End If
        Dim locDescricao As String
        If glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuUsaBordero Then
            locDescricao = "-------------------------------------------- Movimentação de Borderô ---------------------------------------------------------------"
            Call supImprimeLinha(locDescricao, "")
        Else
            locDescricao = "-------------------------------------------- Movimentação de Ordem Bancária --------------------------------------------------------"
            Call supImprimeLinha(locDescricao, "")
        End If

        Call supMontaLinha(locLinha, "UG", 2, "D", 3)
        Call supMontaLinha(locLinha, "Banco", 5, "E", 8)
        Call supMontaLinha(locLinha, "Ordem Bancária", 15, "E", 15)
        Call supMontaLinha(locLinha, "Emissão", 7, "E", 36)
        Call supMontaLinha(locLinha, "Tipo", 4, "E", 50)
        Call supMontaLinha(locLinha, "Empenho", 16, "D", 64)
        Call supMontaLinha(locLinha, "Valor", 20, "D", 81)
        Call supMontaLinha(locLinha, "Situação", 8, "E", 105)
        Call supImprimeLinha(locLinha, "")

    End Sub
    ''' <summary>
    ''' Prints the bank-order totals, accumulated and within the period. All totals start at 0, so
    ''' when the query returns no row they stay zero and the block is skipped by the check that
    ''' follows.
    ''' </summary>
    Public Sub ResumoOrdemBancaria()
        Dim snpResumo As DAORecordset
        Dim dcAcumuladoEmitidas As Decimal = 0
        Dim dcAcumuladoPendentes As Decimal = 0
        Dim dcAcumuladoRejeitadas As Decimal = 0
        Dim dcAcumuladoPagas As Decimal = 0

        Dim dcPeriodoEmitidas As Decimal = 0
        Dim dcPeriodoPendentes As Decimal = 0
        Dim dcPeriodoRejeitadas As Decimal = 0
        Dim dcPeriodoPagas As Decimal = 0
        ' Nothing is printed when electronic bank orders are not used or when the summary query
        ' fails.
        If glbUsaOrdemBancaria <> enuOrdemBancariaEletronica.enuNaoUsaOBE Then
            If supConsultaSQL(glfRazaoCredorServico.ObterSQLResumoOrdemBancaria(glfFiltros, glbDatabaseMvtoODBC), 512, glbDatabaseMvtoODBC, snpResumo) Then
                If Not snpResumo.EOF Then
                    dcPeriodoEmitidas = snpResumo![vlEmitidasNoPeriodo].Value
                    dcPeriodoPendentes = snpResumo![vlPendentesNoPeriodo].Value
                    dcPeriodoRejeitadas = snpResumo![vlRejeitadoNoPeriodo].Value
                    dcPeriodoPagas = snpResumo![vlPagoNoPeriodo].Value
                    dcAcumuladoEmitidas = snpResumo![vlEmitidasAcumulado].Value
                    dcAcumuladoPendentes = snpResumo![vlPendentesAcumulado].Value
                    dcAcumuladoRejeitadas = snpResumo![vlRejeitadoAcumulado].Value
                    dcAcumuladoPagas = snpResumo![vlRejeitadoAcumulado].Value
                End If


                ' The block is omitted when the accumulated emitted, pending and rejected totals
                ' are all zero.
                If dcAcumuladoEmitidas = 0 AndAlso dcAcumuladoPendentes = 0 AndAlso dcAcumuladoRejeitadas = 0 Then
                    Exit Sub
                End If
                ' An empty string gives the blank line that separates this block from the previous
                ' section.
                Dim parLinha = ""
                Call supImprimeLinha(parLinha, "")
                Call supMontaLinha(locLinha, "Ordem Bancária", 14, "E", 1)
                Call supMontaLinha(locLinha, "Acumulado até o período", 25, "D", 28)
                Call supMontaLinha(locLinha, "No período", 25, "D", 54)
                Call supImprimeLinha(locLinha, "")
                Call supMontaLinha(locLinha, "Emitidas", 14, "E", 1)
                Call supMontaLinha(locLinha, VB6Methods.Format6(dcAcumuladoEmitidas, "####,###,###,##0.00", 0, 0), 25, "D", 28)
                Call supMontaLinha(locLinha, VB6Methods.Format6(dcPeriodoEmitidas, "####,###,###,##0.00", 0, 0), 25, "D", 54)
                Call supImprimeLinha(locLinha, "")
                Call supMontaLinha(locLinha, "Pendentes", 14, "E", 1)
                Call supMontaLinha(locLinha, VB6Methods.Format6(dcAcumuladoPendentes, "####,###,###,##0.00", 0, 0), 25, "D", 28)
                Call supMontaLinha(locLinha, VB6Methods.Format6(dcPeriodoPendentes, "####,###,###,##0.00", 0, 0), 25, "D", 54)
                Call supImprimeLinha(locLinha, "")
                Call supMontaLinha(locLinha, "Rejeitadas", 14, "E", 1)
                Call supMontaLinha(locLinha, VB6Methods.Format6(dcAcumuladoRejeitadas, "####,###,###,##0.00", 0, 0), 25, "D", 28)
                Call supMontaLinha(locLinha, VB6Methods.Format6(dcPeriodoRejeitadas, "####,###,###,##0.00", 0, 0), 25, "D", 54)
                Call supImprimeLinha(locLinha, "")
                Call supMontaLinha(locLinha, "Pagas", 14, "E", 1)
                Call supMontaLinha(locLinha, VB6Methods.Format6(dcAcumuladoPagas, "####,###,###,##0.00", 0, 0), 25, "D", 28)
                Call supMontaLinha(locLinha, VB6Methods.Format6(dcPeriodoPagas, "####,###,###,##0.00", 0, 0), 25, "D", 54)
                Call supImprimeLinha(locLinha, "")
                Call supImprimeLinha(locLinha, "")
            End If
        End If

    End Sub


    ''' <summary>
    ''' The listing-options frame starts hidden. It is shown when FunImprimirTodos is true or
    ''' payment documents are issued at liquidation, each checkbox is shown only for its own
    ''' condition, and supVoltaCampo is then called on chkCredorSemMovto.
    ''' </summary>
    Private Sub SubHabilitaQuadroListar()

        fraListar.Visible = False
        If FunImprimirTodos() OrElse glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao Then
            fraListar.Visible = True
            chkDocumento.Visible = (glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao)
            chkCredorSemMovto.Visible = FunImprimirTodos()
            Call supVoltaCampo(chkCredorSemMovto)
        End If

    End Sub

    ''' <summary>
    ''' Leaving the supplier code or supplier type field can change whether printing covers all
    ''' suppliers, so both events recompute the frame's visibility.
    ''' </summary>
    Private Sub glfRazaoCredor_ValidacoesAdicionaisLeaveCodigoFornecedor(sender As Object, e As RazaoCredorCamposEventArgs) Handles glfRazaoCredor.ValidacoesAdicionaisLeaveCodigoFornecedor
        SubHabilitaQuadroListar()
    End Sub

    Private Sub glfRazaoCredor_ValidacoesAdicionaisLeaveTipoFornecedor(sender As Object, e As RazaoCredorCamposEventArgs) Handles glfRazaoCredor.ValidacoesAdicionaisLeaveTipoFornecedor
        SubHabilitaQuadroListar()
    End Sub

End Class
