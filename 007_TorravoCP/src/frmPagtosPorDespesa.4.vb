' Prints a payments-by-expense text report and handles two code lookup fields on the form.
' ImprimeRelatorio walks snpRelatorio row by row and compares each row's keys (expense group,
' organ, budget unit, department, expense code) with the last values kept in form-level loc*
' fields. On a change it flushes subtotals through the Totaliza* routines, from innermost to
' outermost, and prints new headings through the Imprime* routines. It then builds one detail line
' per movement, with a supplier name and purchase process number queried for each row. The lookup
' handlers share the glbItemSelect, glbWhere and glbSQL globals with the lookup and recordset
' helpers.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmPagtosPorDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' locDataAnt holds the date already printed in the date column, and the two period bounds are
    ''' passed through CDate to the additional-information printer at the end of the report.
    ''' </summary>
    Private locdtInicial, locdtFinal, locDataAnt As Object

    Private Sub ImprimeRelatorio()
        Dim rdoFornecedor As DAORecordset = Nothing, rdoEmpenho As DAORecordset = Nothing
        Dim cdUnidadeGestora As Integer
        cdUnidadeGestora = Val(mskcdUG.Text)

        ' Resets every key and running total so each run starts clean. Because locDespesa starts
        ' at 0, the first group break skips supNovaPagina and the report does not open with an
        ' empty page.
        locDataAnt = VB6VariantMethods.Null6
        locDespesa = 0
        locvlPago = 0
        locTotalPago = 0
        locOrgao = 0
        locTotalOrgao = 0
        locCdDepartamento = 0
        loccdUnidadeOrca = 0
        locTotalDepartamento = 0
        locTotalUnidadeOrca = 0
        loccdAgrupamentoDesp = 0
        locTotalAgrupamento = 0
        locNovaPagina = False

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        Dim lcCabecalho As String
        ' Header tags carry the margins as two digits (a margin of 5 becomes "05"), and "<SR>" is
        ' added only when ImprimeRodape is "N".
        lcCabecalho = "<@ " & glbnmEstado & "@><@ " &
            locExercicio & "@><@ " &
            glbnmPrefeitura & "@><MS:" &
            VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & "><ME:" &
            VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & "><1/6>" &
            If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")


        ' Any setup failure restores the default cursor and leaves before a single line is
        ' printed.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, CShort(cdUnidadeGestora), enuTipoSaidaRelatorio.enuTexto, lcCabecalho) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not supInicializaRelatorio(loccdRelatorio, lcCabecalho, Nothing) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Seeds the last-printed date from the first row, so the date column only reappears when a
        ' later date arrives.
        locDataAnt = snpRelatorio!dtMovimento.Value

        ' Cancellation leaves the loop rather than the method, so the totals below still print for
        ' the rows already processed.
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While

            ' Each detail line starts as 132 blanks, and supMontaLinha places every field at a
            ' fixed column within it.
            locLinha = VB6Methods.String6(132, " ")

            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If

            ' The expense group is the outermost break. All lower subtotals are flushed before the
            ' group total, then the headings are reprinted from the top down and the new row's
            ' date is placed in the line.
            If ChkListarPorGrupoDespesa.Value = CheckBoxConstants.vbChecked Then
                If loccdAgrupamentoDesp <> snpRelatorio!cdAgrupamento.Value Then
                    TotalizaDespesa()
                    TotalizaDepartamento()
                    TotalizaUnidade()
                    TotalizaOrgao()
                    TotalizaAgrupamento()
                    If locDespesa <> 0 And OptListar(0).Value = True Then
                        supNovaPagina()
                    End If
                    loccdAgrupamentoDesp = snpRelatorio!cdAgrupamento.Value
                    ImprimeAgrupamento()
                    locOrgao = snpRelatorio!cdOrgao.Value
                    ImprimeOrgao()
                    loccdUnidadeOrca = snpRelatorio!cdUnidade.Value
                    ImprimeUnidade()
                    ImprimeDepartamento()
                    locDespesa = snpRelatorio!Codigo.Value
                    ImprimeDespesa()
                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!dtMovimento.Value, "dd.mm.yyyy", 0, 0), 10, "D", 5)
                    locDataAnt = snpRelatorio!dtMovimento.Value
                End If
            End If

            ' The organ break comes second. When the group break above has already set locOrgao
            ' for this row, it does not fire again. The department heading appears here only when
            ' departments are in use and the movement year is 2008 or later.
            If locOrgao <> snpRelatorio!cdOrgao.Value Then
                TotalizaDespesa()
                TotalizaDepartamento()
                TotalizaUnidade()
                TotalizaOrgao()
                If locDespesa <> 0 And OptListar(0).Value = True Then
                    supNovaPagina()
                End If
                locOrgao = snpRelatorio!cdOrgao.Value
                ImprimeOrgao()
                loccdUnidadeOrca = snpRelatorio!cdUnidade.Value
                ImprimeUnidade()
                If glbUsaDepartamento And Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
                    locCdDepartamento = snpRelatorio!cdDepartamento.Value
                    ImprimeDepartamento()
                End If
                locDespesa = snpRelatorio!Codigo.Value
                ImprimeDespesa()


                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!dtMovimento.Value, "dd.mm.yyyy", 0, 0), 10, "D", 5)
                locDataAnt = snpRelatorio!dtMovimento.Value
            End If

            ' Unit and department breaks are checked only when OptListar(1) is selected. Otherwise
            ' only group, organ and expense code changes split the report.
            If OptListar(1).Value Then
                If loccdUnidadeOrca <> snpRelatorio!cdUnidade.Value Then
                    TotalizaDespesa()
                    TotalizaDepartamento()
                    TotalizaUnidade()
                    If locDespesa <> 0 And OptListar(0).Value = True Then
                        supNovaPagina()
                    End If

                    loccdUnidadeOrca = snpRelatorio!cdUnidade.Value
                    ImprimeUnidade()
                    If glbUsaDepartamento And Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then
                        locCdDepartamento = snpRelatorio!cdDepartamento.Value
                        ImprimeDepartamento()
                    End If
                    locDespesa = snpRelatorio!Codigo.Value
                    ImprimeDespesa()

                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!dtMovimento.Value, "dd.mm.yyyy", 0, 0), 10, "D", 5)
                    locDataAnt = snpRelatorio!dtMovimento.Value
                End If

                ' The department break flushes only the expense and department totals, so the unit
                ' and organ totals keep accumulating across departments.
                If glbUsaDepartamento Then
                    If locCdDepartamento <> snpRelatorio!cdDepartamento.Value Then
                        TotalizaDespesa()
                        TotalizaDepartamento()
                        locCdDepartamento = snpRelatorio!cdDepartamento.Value
                        ImprimeDepartamento()
                        locDespesa = snpRelatorio!Codigo.Value
                        ImprimeDespesa()
                        supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!dtMovimento.Value, "dd.mm.yyyy", 0, 0), 10, "D", 5)
                        locDataAnt = snpRelatorio!dtMovimento.Value
                    End If
                End If
            End If

            ' The innermost break: any new Codigo closes the previous expense subtotal and prints
            ' the new expense heading.
            If locDespesa <> snpRelatorio!Codigo.Value Then
                TotalizaDespesa()
                locDespesa = snpRelatorio!Codigo.Value
                ImprimeDespesa()

                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!dtMovimento.Value, "dd.mm.yyyy", 0, 0), 10, "D", 5)
                locDataAnt = snpRelatorio!dtMovimento.Value
            End If

            'Caso a próxima linha for maior que o final da página
            If glbLinhasRestantes < 2 Then
                ' When fewer than two lines are left, a new page is forced and the column captions
                ' are reprinted before the detail line.
                supNovaPagina()
                ImprimeCabecalho()
                supImprimeLinha(locLinha, "")
                supImprimeLinha("    Data        Empenho       Credor                                                               Valor          Proc.Compra", "<N>")
                supImprimeLinha(locLinha, "")
                locNovaPagina = False
            End If

            'MONTA LINHA
            'DATA
            If VB6VariantMethods.DateDiff6("d", snpRelatorio!dtMovimento.Value, locDataAnt, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                ' DateDiff counts days from the row date to locDataAnt. For example, 10.03 already
                ' printed and a row dated 12.03 gives -2, so the date prints. A second row on
                ' 12.03 gives 0 and leaves the column blank.
                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!dtMovimento.Value, "dd.mm.yyyy", 0, 0), 10, "D", 5)
                locDataAnt = snpRelatorio!dtMovimento.Value
            End If

            'ANO (EMPENHO OU SUB-EMPENHO)
            If snpRelatorio!nrSequenciaSubEmpenho.Value <> 0 Then
                ' A nonzero sub-empenho sequence is shown as four digits (3 becomes "0003") in
                ' place of the emission year. The "/" at column 21 and the number at column 22
                ' follow either way.
                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!nrSequenciaSubEmpenho.Value, "0000", 0, 0), 4, "D", 17)
            Else
                supMontaLinha(locLinha, snpRelatorio!dtAnoEmissao.Value, 4, "D", 17)
            End If
            supMontaLinha(locLinha, "/", 1, "E", 21)

            'EMPENHO
            supMontaLinha(locLinha, snpRelatorio!nrEmpenho.Value, 6, "D", 22)

            'FORNECEDOR
            supMontaLinha(locLinha, If(snpRelatorio!cdFornecedor.Value > 0, snpRelatorio!cdFornecedor.Value, "99999"), 5, "D", 29)
            ' A supplier code of zero or less prints "99999" and "Credor Acumulado" without
            ' running any query.
            If snpRelatorio!cdFornecedor.Value > 0 Then
                glbSQL = "SELECT nmFornecedor FROM Fornecedor"
                glbSQL = glbSQL & " WHERE cdFornecedor = " & snpRelatorio!cdFornecedor.Value
                ' For a centralized database the supplier is looked up under the creation UG, not
                ' under the row's own UG.
                If funBuscaIdFormaContabilizacaoUG(snpRelatorio!cdUnidadeGestora.Value) = enuTipoBaseDados.BdCentralizada Then
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
                Else
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpRelatorio!cdUnidadeGestora.Value
                End If
                ' A failed supplier query returns from the whole report at once.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.supOpenDynamic, glbPlataforma, rdoFornecedor) Then Exit Sub
                If Not rdoFornecedor.EOF Then
                    supMontaLinha(locLinha, Strings.Left(rdoFornecedor!nmFornecedor.Value, 50), 50, "E", 35)
                Else
                    supMontaLinha(locLinha, "Fornecedor não cadastrado", 50, "E", 35)
                End If
                rdoFornecedor.Close()
            Else
                supMontaLinha(locLinha, "Credor Acumulado", 50, "E", 35)
            End If

            'VALOR
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio!vlMovimento.Value, "####,###,###,##0.00", 0, 0), 19, "D", 86)

            ' Types 446 and 473 subtract from every accumulator, and all other movements add to
            ' them, so each level shifts by the same amount. For example, a 1,000.00 payment
            ' followed by a 446 of 200.00 leaves every subtotal at 800.00.
            If (snpRelatorio!cdTipoMovimento.Value = 446 Or snpRelatorio!cdTipoMovimento.Value = 473) Then
                locvlPago -= snpRelatorio!vlMovimento.Value
                locTotalPago -= snpRelatorio!vlMovimento.Value
                locTotalOrgao -= snpRelatorio!vlMovimento.Value
                locTotalDepartamento -= snpRelatorio!vlMovimento.Value
                locTotalUnidadeOrca -= snpRelatorio!vlMovimento.Value
                locTotalAgrupamento -= snpRelatorio!vlMovimento.Value


            Else
                locvlPago += snpRelatorio!vlMovimento.Value
                locTotalPago += snpRelatorio!vlMovimento.Value
                locTotalOrgao += snpRelatorio!vlMovimento.Value
                locTotalUnidadeOrca += snpRelatorio!vlMovimento.Value
                locTotalDepartamento += snpRelatorio!vlMovimento.Value
                locTotalAgrupamento += snpRelatorio!vlMovimento.Value

            End If

            ' The same two types get a "- Estorno" mark after the value column.
            If snpRelatorio!cdTipoMovimento.Value = 446 Or snpRelatorio!cdTipoMovimento.Value = 473 Then
                supMontaLinha(locLinha, "-", 1, "E", 105)
                supMontaLinha(locLinha, "Estorno", 7, "E", 107)
            End If

            ' Apostrophes in nrEmpenho are doubled before it is quoted into the SQL text, and
            ' concatenating with "" turns a Null into an empty string.
            glbSQL = "SELECT nrProcessoCompra FROM Empenho"
            glbSQL = glbSQL & " WHERE dtAnoEmissao = " & snpRelatorio!dtAnoEmissao.Value
            glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(snpRelatorio!nrEmpenho.Value & "", "'", "''") & "'"
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = " & snpRelatorio!cdUnidadeGestora.Value
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supOpenDynamic, glbPlataforma, rdoEmpenho) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not rdoEmpenho.EOF Then
                supMontaLinha(locLinha, rdoEmpenho!nrProcessoCompra.Value, 16, "E", 115)
            End If

            ' A retention writes "Retenção" at column 115, over any purchase process number placed
            ' there.
            If snpRelatorio!cdRetencao.Value > 0 Then
                supMontaLinha(locLinha, "Retenção", 16, "E", 115)
            End If

            supImprimeLinha(locLinha, "")
            ' The empenho recordset is opened once per row and closed after that row's line is
            ' printed.
            rdoEmpenho.Close()

            snpRelatorio.MoveNext()
        End While

        ' Flushes the last open subtotals in the same innermost-to-outermost order used at each
        ' break.
        TotalizaDespesa()
        TotalizaDepartamento()
        TotalizaUnidade()
        TotalizaOrgao()
        TotalizaAgrupamento()

        'TOTAL GERAL
        supMontaLinha(locLinha, "Total Geral ......:", 19, "E", 65)
        supMontaLinha(locLinha, VB6Methods.Format6(locTotalPago, "####,###,###,##0.00", 0, 0), 19, "D", 86)
        supImprimeLinha(locLinha, "")

        'Imprime Com.Final
        If Not fugImprimeInformacaoAdicionalRelatorio(CShort(cdUnidadeGestora), loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, CDate(locdtInicial), CDate(locdtFinal), 0, 0, Nothing, 0, enuOrientacao.Retrato, False, 0, 0, #12/30/1899#) Then
            Call ImprimeComentarioFinal()
        End If

        'Imprime Rodapé do Relatório Rel
        Call ImprimeRodapeRelatorioRel()

        supFinalizaRelatorio(Nothing)
        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Clears glbWhere so a filter left by another lookup does not narrow this list. After a
    ''' selection, Tab moves focus out so the Leave handler validates the code.
    ''' </summary>
    Private Sub mskcdAgrupamentoDespesa_ButtonClick() Handles mskcdAgrupamentoDespesa.ButtonClick
        glbWhere = ""
        funConsultaTabela("RelAgrupamentoDespesa", True)
        If glbItemSelect <> "" Then
            mskcdAgrupamentoDespesa.Text = glbItemSelect
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
    End Sub

    ''' <summary>
    ''' A blank field becomes "0" before validation. The value 99999 is shown as "Todas" without a
    ''' query, and any other code must exist in RelAgrupamentoDespesa.
    ''' </summary>
    Private Sub mskcdAgrupamentoDespesa_Leave() Handles mskcdAgrupamentoDespesa.Leave
        If Trim(mskcdAgrupamentoDespesa.Text) = "" Then mskcdAgrupamentoDespesa.Text = "0"
        If supValidaCampo(mskcdAgrupamentoDespesa) AndAlso supCampoPreenchido(mskcdAgrupamentoDespesa) Then
            If Val(mskcdAgrupamentoDespesa.Text) = 99999 Then
                mskcdAgrupamentoDespesa.Description = "Todas"
            Else
                glbSQL = "SELECT dsAgrupamento FROM RelAgrupamentoDespesa"
                glbSQL = glbSQL & " WHERE cdAgrupamento= " & Val(mskcdAgrupamentoDespesa.Text)
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supOpenDynamic, glbPlataforma)) = 0 Then
                    If Not glbSnapShot.EOF Then
                        mskcdAgrupamentoDespesa.Description = glbSnapShot!dsAgrupamento.Value
                    Else
                        ' When the code is not found, a message is shown and focus returns to the
                        ' field, and the method leaves before the Close below.
                        supSMsgBox("M1302 - Despesa Agrupada não cadastrada!", vbExclamation)
                        supVoltaCampo(mskcdAgrupamentoDespesa)
                        Exit Sub
                    End If
                    glbSnapShot.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the category code from successive supRetiraRetorno values: the first two are
    ''' appended unchanged and the next five are padded to two digits. For example, 3, 1, 90, 39, 0,
    ''' 0, 0 gives "319039000000".
    ''' </summary>
    Private Sub mskCdCatEconomica_ButtonClick() Handles mskCdCatEconomica.ButtonClick
        funConsultaTabela("CategoriaEconomicaDespesa", True)
        If glbItemSelect <> "" Then
            mskCdCatEconomica.Text = glbItemSelect 'se usuário selecionou uma linha da consulta
            mskCdCatEconomica.Text = supRetiraRetorno()
            mskCdCatEconomica.Text &= supRetiraRetorno()
            mskCdCatEconomica.Text &= VB6Methods.Format6(supRetiraRetorno(), "00", 0, 0)
            mskCdCatEconomica.Text &= VB6Methods.Format6(supRetiraRetorno(), "00", 0, 0)
            mskCdCatEconomica.Text &= VB6Methods.Format6(supRetiraRetorno(), "00", 0, 0)
            mskCdCatEconomica.Text &= VB6Methods.Format6(supRetiraRetorno(), "00", 0, 0)
            mskCdCatEconomica.Text &= VB6Methods.Format6(supRetiraRetorno(), "00", 0, 0)
            ' glbItemSelect is reset before the Tab so the next lookup does not see this
            ' selection.
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub
End Class
