' Builds and prints, as a fixed-width text report, the daily cash statement for one chosen day of
' the year and one management-unit group. The print button validates the date and loads two
' recordsets. snpSaldoAnt holds per-account balances, grouped either by subject group or by
' source-binding bucket as optQuebra selects. snpArrecPago holds the day's receipts and payments.
' Control then passes to one of two print routines. Each prints the entry/exit summary, then one
' line per account with subtotals, then the cash/bank availability block, extra information and
' footer. The methods share running totals, the current group, locLinha, locData and the globals
' glbSQL and glbSnapShot, so they must be called in that order.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VisualBasic6_Support

Public Class frmDemonstFinanCaixa
  ''' <summary>
  ''' Recordsets used by a print run. snpSaldoAnt has one row per accounting account with its
  ''' opening balance and the day's debit and credit. snpArrecPago has the single aggregate row of
  ''' receipts and payments. snpContaCorrente is reopened for every account line in the binding
  ''' layout. snpMovtoDia is read only as a fallback for the first group when snpSaldoAnt is empty.
  ''' </summary>
  Private snpMovtoDia As DAORecordset
  Private snpContaCorrente As DAORecordset
  Private snpSaldoAnt As DAORecordset
  Private snpArrecPago As DAORecordset
  Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
  ''' <summary>
  ''' Twelve-character statement label for the page header: "Nr. " plus the number padded to three
  ''' digits, so 7 becomes "Nr. 007". It stays empty when no number is typed.
  ''' </summary>
  Private locDemonstrativo As New VB6FixedString(12)
  ''' <summary>
  ''' Column-heading text assembled by ImprimeCabecalho; its layout depends on which optQuebra
  ''' option is selected.
  ''' </summary>
  Private locCabecalho As String = ""
  Private locContaContabil As Integer
  Private locTipoVinculoFonte As Short
  Private locdsTipoVinculoFonte As String = ""
  Private locDebitoNoDia As Decimal
  Private locCreditoNoDia As Decimal
  ''' <summary>
  ''' Closing balance of the current account line in the binding layout: opening balance plus day
  ''' debits minus day credits.
  ''' </summary>
  Private locSaldoDisponivel As Decimal
  Private locSaldoAnterior As Decimal
  ''' <summary>
  ''' Report width in characters, set to 172 before printing; every fresh locLinha is this many
  ''' spaces.
  ''' </summary>
  Private locLarguraRelatorio As Short
  Private locGrupoAssunto As Short
  Private locdsGrupoAssunto As String = ""
  ''' <summary>
  ''' Shared print buffer. Routines reset it to locLarguraRelatorio spaces, place fields into it
  ''' with supMontaLinha and send it with supImprimeLinha. Methods that print without resetting it
  ''' depend on whatever the previous caller left in it.
  ''' </summary>
  Private locLinha As String = ""
  ''' <summary>
  ''' Report date, filled by supValidaData from mskData. Every query embeds it as a month-first
  ''' #...# literal.
  ''' </summary>
  Private locData As Object

  ''' <summary>
  ''' locTotalDebito, locTotalCredito and locSaldoAnterior accumulate the current group.
  ''' ImprimeSubTotal clears them after rolling them into the locTotalGeral* grand totals.
  ''' locTotalCaixa sums the closing balances of Caixa-group accounts for the availability block.
  ''' </summary>
  Private locTotalDebito As Decimal
  Private locTotalCredito As Decimal
  Private locTotalGeralDebito As Decimal
  Private locTotalGeralCredito As Decimal
  Private locTotalGeralAnt As Decimal
  Private locTotalGeralAtu As Decimal
  Private locTotalCaixa As Decimal
  Private locTotalInvestimento As Decimal
  ''' <summary>
  ''' Scratch value reused by several methods, for example the closing balance of a line or a
  ''' subtotal. Read it only right after the line that sets it.
  ''' </summary>
  Private locvlCalculo As Decimal
  ''' <summary>
  ''' Extra-budgetary receipt and payment totals for the day, filled by CalculaReceitaExtra and
  ''' CalculaDespesaExtra before the summary prints them.
  ''' </summary>
  Private locReceitaExtra As Decimal
  Private locDespesaExtra As Decimal

  ''' <summary>
  ''' Defaults to 2 and is replaced by idPlanoPadrao from Parametros when the form loads.
  ''' </summary>
  Private locPlanoPadrao As Short

  'variável fora do escopo da função utilizadas em sua continuação
  Private glfCdGrupoAssunto As Integer
  ''' <summary>
  ''' Group currently being printed. ImprimeEntradaSaida seeds it from the first row, and
  ''' funImprimeRelatorio compares each row's group with it to decide when a subtotal and a new
  ''' group title are due.
  ''' </summary>
  Private glfDsGrupoAssunto As String = ""
  ''' <summary>
  ''' Comma-separated list of the three bank subject-group codes, built in Form_Load for use inside
  ''' SQL IN lists.
  ''' </summary>
  Private glfGruposBanco As String = ""
  ''' <summary>
  ''' SQL fragment filled by MontaClausulaPadraoSelectsExtraOrcamentarios; the glf string fields
  ''' below are rebuilt on every print.
  ''' </summary>
  Private glfClausulaPadraoExtra As String = ""
  Private glfContasBancosECaixa As String = ""
  ''' <summary>
  ''' Comma-separated nrSequencia lists of the day's movements of types 816 and 817; they stay empty
  ''' when the day has no such movement.
  ''' </summary>
  Private glfSequenciasLancamentosContabeis As String = ""
  Private glfSequenciasEstornosLancamentosContabeis As String = ""

  Private glfVlrRepasseRecebido As Decimal
  Private glfVlrEstornoRepasseRecebido As Decimal
  Private glfVlrRepasseConcedido As Decimal
  Private glfVlrEstornoRepasseConcedido As Decimal
  Private glfVlrDevolucaoRepasseConcedido As Decimal
  Private glfVlrEstornoDevolucaoRepasseConcedido As Decimal
  Private glfVlrDevolucaoRepasseRecebido As Decimal
  Private glfVlrEstornoDevolucaoRepasseRecebido As Decimal
  Private glfVlrPagamentoDocumentoExtra As Decimal
  Private glfVlrEstornoPagamentoDocumentoExtra As Decimal
  Private glfVlrPagamentoRestosAPagar As Decimal
  Private glfVlrEstornoPagamentoRestosAPagar As Decimal
  Private glfVlrPagamentoSubempenhoDeRestos As Decimal
  Private glfVlrEstornoPagamentoSubempenhoDeRestos As Decimal
  Private glfVlrDeducaoDaReceita As Decimal
  Private glfVlrEstornoDeducaoDaReceita As Decimal
  Private glfVlrLancamentoContabilReceita As Decimal
  Private glfVlrLancamentoContabilDespesa As Decimal
  Private glfVlrEstornoLancamentoContabilReceita As Decimal
  Private glfVlrEstornoLancamentoContabilDespesa As Decimal


  '| Variáveis para configuração de relatório.
  Private loccdRelatorio As Short
  ''' <summary>
  ''' Report titles copied into the global configuration variables when the configuration form is
  ''' opened; sbbButtonBar_Limpa sets them.
  ''' </summary>
  Private locdsTitulo1 As String = ""
  Private locdsTitulo2 As String = ""

  <System.Diagnostics.DebuggerNonUserCode()>
  Public Sub New()
    MyBase.New()
    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub InitializeComponents()
    Me.ObjectIsInitializing = True
    InitializeComponent()
    optQuebra = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optQuebra_001, optQuebra_000})
    Me.ObjectIsInitializing = False
  End Sub

  Private Sub cmdConfigura_Click()
    ' Clears the shared report variables so that values left by another report don't leak into
    ' this form's configuration screen.
    supLimpaVariaveisRelatorio()

    ' The configuration form reads these globals; 50 and 80 are stored as the widths that go with
    ' the two titles.
    glbcdRelatorio = loccdRelatorio
    glbdsTitulo1.Value = locdsTitulo1
    glbnrTitulo1 = 50
    glbdsTitulo2.Value = locdsTitulo2
    glbnrTitulo2 = 80
    ' Only for RS does the configuration screen offer an extra S/N parameter about listing
    ' treasury values.
    If glbUFPrefeitura = "RS" Then
      glbdsParametro1.Value = "Lista Vlr Tesouraria S/N ?"
      glbcdValidaParametro1.Value = "SN"
    End If
    Dim controlador As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
    ' The configuration form is set to select a single day, matching this report's one-date input.
    controlador.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiarioUnico

    supAbreFormModal(controlador, "", True)

    ' Returns focus to the month field once the modal form closes.
    supVoltaCampo(mskMes)

  End Sub
  ''' <summary>
  ''' Prints the layout grouped by subject group. It expects sbbButtonBar_Imprime to have opened
  ''' snpSaldoAnt and snpArrecPago and started the report; the report is finished here with
  ''' supFinalizaRelatorio.
  ''' </summary>
  Private Sub funImprimeRelatorio()
    Dim vlDataRelatorio As Date
    Dim vlSaldoImplantacao As Boolean = False
    ' All totals are reset so that a second print from the same open form does not add onto the
    ' previous run.
    locTotalDebito = 0
    locTotalCredito = 0
    locTotalGeralDebito = 0
    locTotalGeralCredito = 0
    locSaldoAnterior = 0
    locTotalInvestimento = 0
    locTotalGeralAnt = 0
    locTotalGeralAtu = 0
    locTotalCaixa = 0
    locvlCalculo = 0

    locReceitaExtra = 0
    locDespesaExtra = 0
    ' The extra totals must exist before ImprimeEntradaSaida prints the summary block that shows
    ' them.
    CalculaReceitaExtra()
    CalculaDespesaExtra()
    ImprimeEntradaSaida()

    ' ImprimeEntradaSaida left its non-Caixa debit and credit sums in these two fields. They are
    ' cleared so the account pass can rebuild them as grand totals through ImprimeSubTotal.
    locTotalGeralDebito = 0
    locTotalGeralCredito = 0
    Dim clsContainer As New clsContainer
    ' In January the opening column switches to SaldoImplantacao when the Saldo column sums to
    ' zero over all rows. For example, if every Saldo is 0 but one account has SaldoImplantacao
    ' 5,000.00, the report opens that account at 5,000.00. MoveFirst puts the cursor back on the
    ' first row after the container has read the recordset.
    If Val(mskMes.Text) = 1 Then
      If snpSaldoAnt.EOF = False Then
        clsContainer.LoadFromRecordset(snpSaldoAnt)
        If clsContainer.FieldByName("Saldo").Sum = 0 Then
          vlSaldoImplantacao = True
        End If
        snpSaldoAnt.MoveFirst()
      End If
    End If
    ' Single pass over the accounts in group order. Setting glbRelatorioCancelado stops the loop
    ' early, but the totals and footer below are still printed.
    Do While snpSaldoAnt.EOF = False
      If glbRelatorioCancelado Then
        Exit Do
      End If
      locLinha = String6(locLarguraRelatorio, " ")
      ' An account line is printed only when its opening balance is non-zero or the day has a
      ' debit or credit on it. Fully idle accounts are skipped and add nothing to the totals.
      If If(vlSaldoImplantacao, snpSaldoAnt("SaldoImplantacao").Value <> "0",
         snpSaldoAnt("saldo").Value <> "0") _
         Or (snpSaldoAnt("debitodia").Value <> 0) _
         Or (snpSaldoAnt("CreditoDia").Value <> 0) Then


        ' After a page break the column heading and the current group title are printed again
        ' before the next line.
        If glbSaltouPagina Then
          ImprimeCabecalho()
          ImprimeDescricaoGrupo()
        End If

        ' Rows come ordered by cdGrupoAssunto, so a change of code closes the previous group with
        ' its subtotal before the new title. The first group starts without a subtotal because
        ' glfCdGrupoAssunto was already seeded with it.
        If snpSaldoAnt("cdGrupoAssunto").Value <> glfCdGrupoAssunto Then
          ImprimeSubTotal()
          glfCdGrupoAssunto = snpSaldoAnt("cdGrupoAssunto").Value
          glfDsGrupoAssunto = snpSaldoAnt("dsGrupoAssunto").Value
          ImprimeDescricaoGrupo()
        End If
        supMontaLinha(locLinha, snpSaldoAnt("ContaContabil").Value, 5, "D", 5)
        supMontaLinha(locLinha, Mid(snpSaldoAnt("dsConta").Value, 1, 23), 23, "E", 12)

        ' The current-account lookup uses glbSnapShot, so snpSaldoAnt must stay a separate
        ' recordset for its cursor to survive. When not consolidated, the UG filter matches either
        ' a linked UG in the group, or the literal 9999 together with the creating UG.
        glbSQL = "SELECT cdContaCorrente, dgContaCorrente"
        glbSQL = glbSQL & " FROM ContaCorrente"
        glbSQL = glbSQL & " WHERE cdContaContabil = " & snpSaldoAnt("ContaContabil").Value

        If Not clsGrupoUnidadeGestora.Consolidado Then
          glbSQL = glbSQL & " AND (cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
          glbSQL = glbSQL & " OR (cdUGVinculada = 9999"
          glbSQL = glbSQL & " AND ContaCorrente.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
        End If

        ' A failed lookup ends the print routine at this point.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
          Exit Sub
        End If
        If glbSnapShot.EOF = False Then
          If Trim(glbSnapShot("dgContaCorrente").Value) <> "" Then
            ' The account number is left-padded to 12 characters before the digit is appended. For
            ' example, "4521" with digit "7" becomes eight spaces, then "4521-7", placed at column
            ' 35.
            supMontaLinha(locLinha, String6(12 - Len6(glbSnapShot("cdContaCorrente").Value), " ") &
                          glbSnapShot("cdContaCorrente").Value & "-" & Trim(glbSnapShot("dgContaCorrente").Value), 15,
                          "E", 35)
          Else
            supMontaLinha(locLinha, String6(12 - Len6(glbSnapShot("cdContaCorrente").Value), " ") &
                          glbSnapShot("cdContaCorrente").Value, 15, "E", 35)
          End If
        End If
        glbSnapShot.Close()
        ' Columns: opening balance at 53, debits at 72, credits at 92, closing balance at 112. A
        ' zero debit or credit is passed as a blank, so the cell stays empty instead of showing
        ' 0,00.
        supMontaLinha(locLinha, Format6(If(vlSaldoImplantacao, snpSaldoAnt("SaldoImplantacao").Value,
                                           snpSaldoAnt("saldo").Value), "####,###,###,##0.00"), 19, "D", 53)
        supMontaLinha(locLinha, Format6(If(snpSaldoAnt("debitodia").Value = 0, " ",
                                           snpSaldoAnt("debitodia").Value), "####,###,###,##0.00"), 20, "D", 72)
        supMontaLinha(locLinha, Format6(If(snpSaldoAnt("CreditoDia").Value = 0, " ",
                                           snpSaldoAnt("CreditoDia").Value), "####,###,###,##0.00"), 20, "D", 92)
        ' Closing balance = opening + debits − credits; for example 1,000.00 + 250.00 − 100.00 =
        ' 1,150.00.
        locvlCalculo = (If(vlSaldoImplantacao, snpSaldoAnt("SaldoImplantacao").Value, snpSaldoAnt("saldo").Value) +
                        snpSaldoAnt("debitodia").Value) - snpSaldoAnt("CreditoDia").Value
        supMontaLinha(locLinha, Format6(locvlCalculo, "####,###,###,##0.00"), 20, "D", 112)

        ' Group accumulators, later printed and cleared by ImprimeSubTotal.
        locSaldoAnterior += If(vlSaldoImplantacao, snpSaldoAnt("SaldoImplantacao").Value, snpSaldoAnt("saldo").Value)
        locTotalDebito += snpSaldoAnt("debitodia").Value
        locTotalCredito += snpSaldoAnt("CreditoDia").Value

        ' Only Caixa-group accounts feed locTotalCaixa, which the availability block prints as
        ' cash.
        If snpSaldoAnt("cdGrupoAssunto").Value = enuCodigoGruposAssuntoPlano.enuCGA_Caixa Then
          locTotalCaixa += ((If(vlSaldoImplantacao, snpSaldoAnt("SaldoImplantacao").Value, snpSaldoAnt("saldo").Value) +
                             snpSaldoAnt("debitodia").Value) - snpSaldoAnt("CreditoDia").Value)
        End If

        supImprimeLinha(locLinha)
      End If
      snpSaldoAnt.MoveNext()
    Loop
    ' Prints the last group's subtotal, the grand total and the availability block.
    funImprimeSaidaMovimento()
    ' The date handed to the extra-information routine is built from the typed day and month plus
    ' glbExercicio.
    vlDataRelatorio = CDate6(mskDia.Text & "/" & mskMes.Text & "/" & glbExercicio)
    Dim vlQtdeLinhas As Integer = 0
    ' When the extra-information routine returns False, the comments configured for the report are
    ' printed instead.
    If Not fugImprimeInformacaoAdicionalRelatorio(CShort(mskcdUG.Text), loccdRelatorio, 1, vlDataRelatorio, vlDataRelatorio,
                                                  vlQtdeLinhas, 0, Nothing, 0, enuOrientacao.Normal, False, 0, 0, #12/30/1899#) Then
      ImprimeComentarioFinal()
    End If
    ImprimeRodapeRelatorioRel()

    supFinalizaRelatorio(Nothing)
    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
  End Sub
  ''' <summary>
  ''' Writes glfDsGrupoAssunto at column 2 and prints it. The buffer is not reset first, so it
  ''' relies on locLinha as the caller left it.
  ''' </summary>
  Private Sub ImprimeDescricaoGrupo()

    supMontaLinha(locLinha, glfDsGrupoAssunto, 40, "E", 2)
    supImprimeLinha(locLinha)

  End Sub
  ''' <summary>
  ''' Prints the opening summary: receipts versus payments, then previous and current balance and
  ''' the totals. It first runs over all of snpSaldoAnt to compute the balances and the non-Caixa
  ''' debit and credit sums, and leaves the cursor on the first row for the account pass.
  ''' </summary>
  Private Sub ImprimeEntradaSaida()

    Dim vlTotalEntrada As Decimal = 0
    Dim vlTotalSaida As Decimal = 0
    Dim vlTotalSaldoAnterior As Decimal = 0
    Dim vlTotalSaldoAtual As Decimal = 0
    locvlCalculo = 0
    Dim vlSaldoImplantacao As Boolean
    Dim clsContainer As New clsContainer
    vlSaldoImplantacao = False
    ' Same January rule as the print routines: SaldoImplantacao replaces Saldo when Saldo sums to
    ' zero over all rows.
    If Val(mskMes.Text) = 1 Then
      If snpSaldoAnt.EOF = False Then
        clsContainer.LoadFromRecordset(snpSaldoAnt)
        If clsContainer.FieldByName("Saldo").Sum = 0 Then
          vlSaldoImplantacao = True
        End If
        snpSaldoAnt.MoveFirst()
      End If
    End If

    If Not snpSaldoAnt.EOF Then
      snpSaldoAnt.MoveFirst()
      Do While snpSaldoAnt.EOF = False
        ' locvlCalculo and vlTotalSaldoAnterior receive the same opening sum; locvlCalculo is the
        ' one printed as "Saldo anterior".
        locvlCalculo += If(vlSaldoImplantacao, snpSaldoAnt("SaldoImplantacao").Value, snpSaldoAnt("saldo").Value)

        vlTotalSaldoAnterior += If(vlSaldoImplantacao, snpSaldoAnt("SaldoImplantacao").Value, snpSaldoAnt("saldo").Value)
        vlTotalSaldoAtual += ((If(vlSaldoImplantacao, snpSaldoAnt("SaldoImplantacao").Value, snpSaldoAnt("saldo").Value) +
                               snpSaldoAnt("debitodia").Value) - snpSaldoAnt("CreditoDia").Value)

        ' Caixa accounts are left out of these sums. Only bank movements feed the "Cheques e
        ' avisos" and "Depósitos bancários" lines.
        If snpSaldoAnt("cdGrupoAssunto").Value <> enuCodigoGruposAssuntoPlano.enuCGA_Caixa Then
          locTotalGeralDebito += snpSaldoAnt("debitodia").Value
          locTotalGeralCredito += snpSaldoAnt("CreditoDia").Value
        End If

        snpSaldoAnt.MoveNext()
      Loop

      ' Rewinds so the caller's account loop starts at the first row.
      snpSaldoAnt.MoveFirst()
    End If

    locLinha = String6(locLarguraRelatorio, " ")

    supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
    supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
    supImprimeLinha(locLinha)
    ' The leading spaces push the date banner toward the middle of the 172-column line, for
    ' example "**************  Dia 5 de Março de 2024".
    Dim cabecalho As String =
          "                                                                                         " &
          "**************  Dia " & Val(Format6(mskDia.Text, "00")) & " de " & Trim(funMesExtenso(Val(mskMes.Text))) &
          " de " & Year(glbDtMovimento)
    supImprimeLinha(cabecalho, "<N>")

    supMontaLinha(locLinha, "Entrada", 10, "E", 32)
    supMontaLinha(locLinha, "Saida", 10, "E", 88)
    supImprimeLinha(locLinha, "<N>")
    supImprimeLinha(locLinha)

    supMontaLinha(locLinha, "Recebimento de guias ...........", 32, "E", 10)
    supMontaLinha(locLinha, "Pagamentos .....................", 32, "E", 66)
    ' SUM over no matching movements yields Null, which is shown and summed as 0.
    supMontaLinha(locLinha, Format6(If(IsNull(snpArrecPago("Arrecadado").Value), 0, snpArrecPago("Arrecadado").Value),
                                    "####,###,###,##0.00"), 19, "D", 44)
    supMontaLinha(locLinha,
                  Format6(If(IsNull(snpArrecPago("Pago").Value), 0, snpArrecPago("Pago").Value), "####,###,###,##0.00"),
                  19, "D", 100)

    vlTotalEntrada = If(IsNull(snpArrecPago("Arrecadado").Value), 0, snpArrecPago("Arrecadado").Value)
    vlTotalSaida = If(IsNull(snpArrecPago("Pago").Value), 0, snpArrecPago("Pago").Value)

    supImprimeLinha(locLinha)
    supMontaLinha(locLinha, "Recebimentos extraorcamentários", 32, "E", 10)
    supMontaLinha(locLinha, "Pagamentos extraorcamentários..", 32, "E", 66)
    supMontaLinha(locLinha, Format6(locReceitaExtra, "####,###,###,##0.00"), 19, "D", 44)
    supMontaLinha(locLinha, Format6(locDespesaExtra, "####,###,###,##0.00"), 19, "D", 100)

    vlTotalEntrada += locReceitaExtra
    vlTotalSaida += locDespesaExtra

    supImprimeLinha(locLinha)

    supMontaLinha(locLinha, "Cheques e avisos ...............", 32, "E", 10)
    supMontaLinha(locLinha, "Depósitos bancários ............", 32, "E", 66)
    ' Bank credits of the day appear as entries and bank debits as exits, the reverse of the
    ' account columns, where debits are deposits.
    supMontaLinha(locLinha, Format6(locTotalGeralCredito, "####,###,###,##0.00"), 19, "D", 44)
    supMontaLinha(locLinha, Format6(locTotalGeralDebito, "####,###,###,##0.00"), 19, "D", 100)

    vlTotalEntrada += locTotalGeralCredito
    vlTotalSaida += locTotalGeralDebito

    supImprimeLinha(locLinha)
    ' Soma = guides plus extra-budgetary plus bank movements on each side.
    supMontaLinha(locLinha, "Soma ...........................", 32, "E", 10)
    supMontaLinha(locLinha, "Soma ...........................", 32, "E", 66)
    supMontaLinha(locLinha, Format6(vlTotalEntrada, "####,###,###,##0.00"), 19, "D", 44)
    supMontaLinha(locLinha, Format6(vlTotalSaida, "####,###,###,##0.00"), 19, "D", 100)
    supImprimeLinha(locLinha)
    supMontaLinha(locLinha, "Saldo anterior .................", 32, "E", 10)
    supMontaLinha(locLinha, "Saldo atual ....................", 32, "E", 66)

    ' TOTAL entry = Soma + previous balance and TOTAL exit = Soma + current balance. For example,
    ' entries 500 + balance 1,000 = 1,500, and exits 300 + balance 1,200 = 1,500.
    vlTotalEntrada += vlTotalSaldoAnterior

    supMontaLinha(locLinha, Format6(locvlCalculo, "####,###,###,##0.00"), 19, "D", 44)
    locvlCalculo = vlTotalSaldoAtual

    supMontaLinha(locLinha, Format6(locvlCalculo, "####,###,###,##0.00"), 19, "D", 100)

    vlTotalSaida += locvlCalculo
    supImprimeLinha(locLinha)

    supMontaLinha(locLinha, "TOTAL ..........................", 32, "E", 10)
    supMontaLinha(locLinha, "TOTAL ..........................", 32, "E", 66)
    supMontaLinha(locLinha, Format6(vlTotalEntrada, "####,###,###,##0.00"), 19, "D", 44)
    supMontaLinha(locLinha, Format6(vlTotalSaida, "####,###,###,##0.00"), 19, "D", 100)

    supImprimeLinha(locLinha)
    supImprimeLinha(locLinha)
    supImprimeLinha(locLinha)
    ' The banner was already printed above, so only the column heading is printed here.
    ImprimeCabecalho(False, True)


    ' Seeds the current group from the first account row, or from snpMovtoDia when there are no
    ' account rows. The title is printed here only in the subject-group layout.
    If Not snpSaldoAnt.EOF Then
      glfCdGrupoAssunto = snpSaldoAnt("cdGrupoAssunto").Value
      glfDsGrupoAssunto = snpSaldoAnt("dsGrupoAssunto").Value
      If optQuebra(0).Value Then
        ImprimeDescricaoGrupo()
      End If
    Else
      If Not snpMovtoDia.EOF Then
        glfCdGrupoAssunto = snpMovtoDia("cdGrupoAssunto").Value
        glfDsGrupoAssunto = snpMovtoDia("dsGrupoAssunto").Value
        If optQuebra(0).Value Then
          ImprimeDescricaoGrupo()
        End If
      End If
    End If

  End Sub
  ''' <summary>
  ''' Sets help IDs, button permissions, centring and transparent labels, then reads the
  ''' chart-of-accounts setting from Parametros.
  ''' </summary>
  Private Sub Form_Load() Handles MyBase.Load
    Call subPoeHelpContexIdObjetos(Me)

    supAtribuiPermissaoBotoes(Me)

    supCentralizaForm(Me)

    supTornaLabelTransparente(Me)

    locPlanoPadrao = 2
    glbSQL = "SELECT TOP 1 NrSerie, idPlanoPadrao FROM Parametros"
    ' If Parametros can't be read, the load stops here and locPlanoPadrao keeps its default of 2.
    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot,
                              glbPlataforma) Then
      Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Exit Sub
    End If
    locPlanoPadrao = glbSnapShot("idPlanoPadrao").Value
    glbSnapShot.Close()

    ' Bank groups as a comma list, in the same form as the clause built in sbbButtonBar_Imprime.
    glfGruposBanco = enuCodigoGruposAssuntoPlano.ContaMovimento & "," & enuCodigoGruposAssuntoPlano.ContaVinculada & "," & enuCodigoGruposAssuntoPlano.ContaEncerramento

    ' The tag defers clearing the form to the first Paint, when the controls are on screen.
    Me.Tag = "#LIMPAR#"

  End Sub
  Private Sub Form_Paint() Handles MyBase.Paint
    ' Clearing is done once: the tag is emptied before supLimpaForm so later repaints skip it.
    If Me.Tag = "#LIMPAR#" Then
      Me.Tag = ""

      supLimpaForm(Me)

      Me.KeyPreview = True

    End If
  End Sub
  ''' <summary>
  ''' Hides the form. When it was called through glbChamadoIGcetil, it also sends an Alt+F4
  ''' keystroke, then drops the UG group object.
  ''' </summary>
  Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    Hide()
    If glbChamadoIGcetil Then
      SendKeys("%{F4}")
    End If
    clsGrupoUnidadeGestora = Nothing
  End Sub
  ''' <summary>
  ''' parUtilizarLargura prints the UG line and the date banner. parImprimirCabecalho prints the
  ''' column heading. After a page break the print routines pass True/False to repeat only the
  ''' banner.
  ''' </summary>
  Private Sub ImprimeCabecalho(Optional parUtilizarLargura As Boolean = True,
                               Optional parImprimirCabecalho As Boolean = True)

    If parUtilizarLargura Then
      locLinha = String6(locLarguraRelatorio, " ")

      supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
      supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
      supImprimeLinha(locLinha)

      Dim cabecalho As String =
            "                                                                                         " &
            "**************  Dia " & Val(Format6(mskDia.Text, "00")) & " de " & Trim(funMesExtenso(Val(mskMes.Text))) &
            " de " & Year(glbDtMovimento)
      supImprimeLinha(cabecalho, "<N>")
      supImprimeLinha(locLinha)
    End If

    If parImprimirCabecalho Then
      ' The binding layout adds an FR column for the resource source. The other layout shifts
      ' "Conta" right and leaves that space blank.
      If (optQuebra(1).Value) Then
        locCabecalho = "Conta Descrição                                  "
        locCabecalho += "FR      "
      Else
        locCabecalho = "    Conta  Descrição                             "
        locCabecalho += "        "
      End If
      locCabecalho += "Saldo Anterior           Depósitos           Retiradas         Saldo Atual"
      supImprimeLinha(locCabecalho)
    End If

    locLinha = String6(locLarguraRelatorio, " ")

  End Sub
  ''' <summary>
  ''' Prints the configured number of blank lines, then each non-empty comment line in order.
  ''' </summary>
  Private Sub ImprimeComentarioFinal()
    Dim I As Short

    For I = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
      supImprimeLinha(" ")
    Next

    If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
      locLinha = String6(locLarguraRelatorio, " ")
      ' Keeps the comment's own indentation: the start column is 1 + the count of leading spaces.
      ' For "   Obs" (length 6, LTrim length 3) the text goes at column 4 with width 3.
      supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(LTrim(ConfiguracaoRelatorio.Comentario1)),
                    "E", 1 + Len6(ConfiguracaoRelatorio.Comentario1) - Len6(LTrim(ConfiguracaoRelatorio.Comentario1)))
      supImprimeLinha(locLinha)
    End If
    If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
      locLinha = String6(locLarguraRelatorio, " ")
      supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(LTrim(ConfiguracaoRelatorio.Comentario2)),
                    "E", 1 + Len6(ConfiguracaoRelatorio.Comentario2) - Len6(LTrim(ConfiguracaoRelatorio.Comentario2)))
      supImprimeLinha(locLinha)
    End If
    If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
      locLinha = String6(locLarguraRelatorio, " ")
      supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(LTrim(ConfiguracaoRelatorio.Comentario3)),
                    "E", 1 + Len6(ConfiguracaoRelatorio.Comentario3) - Len6(LTrim(ConfiguracaoRelatorio.Comentario3)))
      supImprimeLinha(locLinha)
    End If
  End Sub
  ''' <summary>
  ''' Prints the group subtotal and its closing value, adds it into the grand totals and clears the
  ''' group accumulators. For example, opening 2,000 + debits 300 − credits 500 = 1,800.
  ''' </summary>
  Private Sub ImprimeSubTotal()
    supImprimeLinha(locLinha)
    supMontaLinha(locLinha, "Total .................", 25, "E", 20)
    supMontaLinha(locLinha, Format6(locSaldoAnterior, "####,###,###,##0.00"), 19, "D", 53)
    ' Zero totals are passed as a blank so the debit or credit cell stays empty.
    supMontaLinha(locLinha, Format6(If(locTotalDebito <> 0, locTotalDebito, " "), "####,###,###,##0.00"), 20, "D", 72)
    supMontaLinha(locLinha, Format6(If(locTotalCredito <> 0, locTotalCredito, " "), "####,###,###,##0.00"), 20, "D", 92)
    locvlCalculo = locSaldoAnterior + locTotalDebito - locTotalCredito
    supMontaLinha(locLinha, Format6(locvlCalculo, "####,###,###,##0.00"), 20, "D", 112)
    supImprimeLinha(locLinha)
    supImprimeLinha(locLinha)
    ' If the subtotal lines caused a page break, the banner is repeated on the new page without
    ' the column heading.
    If glbSaltouPagina Then
      ImprimeCabecalho(True, False)
    End If

    ' Grand totals grow only here, so every group, including the last one, must pass through
    ' ImprimeSubTotal to be counted.
    locTotalGeralAnt += locSaldoAnterior
    locTotalGeralDebito += locTotalDebito
    locTotalGeralCredito += locTotalCredito
    locTotalGeralAtu += locvlCalculo

    locTotalDebito = 0
    locTotalCredito = 0
    locSaldoAnterior = 0
    locvlCalculo = 0
  End Sub
  Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
    ' Opens the UG-group lookup; clsGrupoUnidadeGestora then provides Consolidado and the IN list
    ' used by every query in this form.
    clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
  End Sub
  Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
    ' Validates the typed UG group and refreshes clsGrupoUnidadeGestora. inGrupoUnidadeGestora
    ' follows "IN " in every query, so it must be a parenthesized list.
    clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False)
  End Sub
  Private Sub mskDia_Leave() Handles mskDia.Leave
    With mskDia
      If supValidaCampo(mskDia) Then
        If supCampoPreenchido(mskDia) Then
          ' The day is checked against the last day of the typed month in the movement year. For
          ' month 02 of a 28-day February, day 29 is rejected with M1612.
          If Val(mskDia.Text) > Day(fugRetornaUltimoDiaMes("01/" & Format6(mskMes.Text, "00") & "/" & Year(glbDtMovimento))) Then
            supSMsgBox("M1612 - Dia Inválido.", 48)
            supVoltaCampo(mskDia)
          Else
            ' A valid day is composed into mskData as dd/mm/yyyy and parsed into locData, which
            ' the queries use.
            mskData.Text = Format6(mskDia.Text, "00") & "/" & Format6(mskMes.Text, "00") & "/" & Year(glbDtMovimento)
            If Not supValidaData(mskData, locData) Then
              supVoltaCampo(mskDia)
            End If
          End If
        End If
      End If
    End With
  End Sub
  Private Sub mskMes_Leave() Handles mskMes.Leave
    With mskMes
      If supValidaCampo(mskMes) Then
        If supCampoPreenchido(mskMes) Then
          ' Months above 12 are rejected. A valid month updates the label, for example
          ' "Março/2024".
          If Val(mskMes.Text) > 12 Then
            supSMsgBox("M1604 - Mês Inválido!", 48)
            supVoltaCampo(mskMes)
          Else
            lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskMes.Text))) & "/" & Year(glbDtMovimento)
          End If
        End If
      End If
    End With
  End Sub
  Private Sub msknrDemonstrativo_Leave() Handles msknrDemonstrativo.Leave
    If supValidaCampo(msknrDemonstrativo) Then
      msknrDemonstrativo.Text = msknrDemonstrativo.Text
    End If
  End Sub

  ''' <summary>
  ''' Looks up the current account linked to an accounting account. It writes the number
  ''' right-aligned in 12 columns ending at column 41, then a dash at column 42 and the digit at 43,
  ''' but only when the number is non-zero.
  ''' </summary>
  Private Sub funImprimeContaCorrente(ContaContabil As Integer)

    glbSQL = "SELECT cdContaCorrente AS ContaCorrente, dgContaCorrente as DigitoContaCorrente"
    glbSQL = glbSQL & " FROM ContaCorrente"
    glbSQL = glbSQL & " WHERE cdContaContabil = " & ContaContabil
    If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma,
                          snpContaCorrente) Then
      If snpContaCorrente.EOF = False Then
        If snpContaCorrente("ContaCorrente").Value <> 0 Then
          supMontaLinha(locLinha, snpContaCorrente("ContaCorrente").Value, 12, "D", 30)
          If Trim(snpContaCorrente("digitoContaCorrente").Value) <> "" Then
            supMontaLinha(locLinha, "-", 1, "E", 42)
            supMontaLinha(locLinha, snpContaCorrente("digitoContaCorrente").Value, 2, "E", 43)
          End If
        End If
      End If
      snpContaCorrente.Close()
    End If

  End Sub
    ''' <summary>
    ''' Print entry point. It validates the date, logs the query, loads the configuration and both
    ''' recordsets, sets up the printer and the report header, then calls the print routine for the
    ''' chosen layout and finally closes the recordsets and clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

    Dim parClausulaGrupoAssunto As String
    Dim parClausulaGrupoAssuntoCaixa As String
    Dim printerName As String = ""
    Dim vlCabecalho As String

    ' Val of the UG text, passed to the signer publishing routine.
    Dim vCdUG As Integer = Val(mskcdUG.Text)

    If supCampoPreenchido(mskMes) = False Then
      Exit Sub
    End If
    If supCampoPreenchido(mskDia) = False Then
      Exit Sub
    End If

    ' Rebuilds locData from the fields in case they were changed without the Leave handlers
    ' running.
    mskData.Text = Format6(mskDia.Text, "00") & "/" & Format6(mskMes.Text, "00") & "/" & Year(glbDtMovimento)
    If Not supValidaData(mskData, locData) Then
      supVoltaCampo(mskDia)
    End If

    ' The button stays disabled after this point; sbbButtonBar_Limpa enables it again.
    sbbButtonBar.ButtonEnabled("Imprime") = False

    'Montando servico para LOG.
    glbFuncao = Me.Caption
    ' Log text holds the date and, when typed, the statement number; a log failure cancels the
    ' print.
    glbServico = "Relatório: data " & Format6(locData, "dd/mm/yyyy") & If(Val(msknrDemonstrativo.Text) <> 0, ", demonstrativo " & msknrDemonstrativo.Text, " ")

    If Not funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
      Exit Sub
    End If

    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

    ' Fills ConfiguracaoRelatorio for report 181, which supplies the margins, footer flag and
    ' comment lines used later.
    ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)

    ' Bank groups and the Caixa group are passed separately and joined into one IN list by the
    ' balance query.
    parClausulaGrupoAssunto = enuCodigoGruposAssuntoPlano.ContaMovimento & "," & enuCodigoGruposAssuntoPlano.ContaVinculada & "," & enuCodigoGruposAssuntoPlano.ContaEncerramento
    parClausulaGrupoAssuntoCaixa = enuCodigoGruposAssuntoPlano.enuCGA_Caixa

    ' optQuebra(1) needs the CASE-based bucket columns idTipoVinculo, dsTipoVinculo and
    ' cdFonteRecurso, which only funMontaSQLPorVinculacao selects.
    If optQuebra(1).Value Then
      If Not funMontaSQLPorVinculacao(parClausulaGrupoAssunto, parClausulaGrupoAssuntoCaixa) Then
        Exit Sub
      End If
    Else
      If Not funMontaSQLPorGrupoAssunto(parClausulaGrupoAssunto, parClausulaGrupoAssuntoCaixa) Then
        Exit Sub
      End If
    End If

    locvlCalculo = 0
    ' Arrecadado = type 472 − 474 and + 475 (both only when cdReceita > 0) − 473. For example,
    ' 1,000 − 50 + 20 − 30 = 940. Pago = 445 + 448 − 446 − 447, plus 472 and minus 473 rows that
    ' have an empenho other than '000000' and cdContaContabil 0.
    glbSQL = "SELECT (SUM(IIF(cdTipoMovimento = 472, vlMovimento, 0)) -" &
             " SUM(IIF(cdTipoMovimento = 474,IIF(cdReceita > 0, vlMovimento,0),0)) +" &
             " SUM(IIF(cdTipoMovimento = 475,IIF(cdReceita > 0, vlMovimento,0),0)) -" &
             " SUM(IIF(cdTipoMovimento = 473, vlMovimento, 0))) AS Arrecadado," &
             " (SUM(IIF(cdTipoMovimento = 445, vlMovimento, 0)) +" &
             " (SUM(IIF(cdTipoMovimento = 472 AND nrEmpenho <> '000000'," &
             "IIF(cdContaContabil = 0, vlMovimento,0),0))) +" &
             " SUM(IIF(cdTipoMovimento = 448, vlMovimento, 0)) -" &
             " (SUM(IIF(cdTipoMovimento = 473 AND nrEmpenho <> '000000'," &
             "IIF(cdContaContabil = 0, vlMovimento,0),0))) -" &
             " SUM(IIF(cdTipoMovimento = 446, vlMovimento, 0)) -" &
             " SUM(IIF(cdTipoMovimento = 447, vlMovimento, 0))) AS Pago"
    glbSQL = glbSQL & " FROM Movimento "
    ' Date literals are written month first between # signs, which is how this SQL dialect reads
    ' them.
    glbSQL = glbSQL & " WHERE dtMovimento = #" & Format6(locData, "mm/dd/yyyy") & "#"
    glbSQL = glbSQL & " AND (cdTipoMovimento BETWEEN 445 AND 448"
    glbSQL = glbSQL & " OR cdTipoMovimento BETWEEN 474 AND 475 OR cdTipoMovimento BETWEEN 472 AND 473)"
    glbSQL = glbSQL & " AND idBcteFinanceiro in ('N','M')"
    If Not clsGrupoUnidadeGestora.Consolidado Then
      glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
    End If

    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot,
                          glbPlataforma, snpArrecPago) Then
      ' These strings are built only when the receipts/payments query succeeded; the reversal
      ' sequence list is built only when chkEstorno is checked.
      MontaClausulaPadraoSelectsExtraOrcamentarios()
      MontaStringContasBancosECaixa()
      MontaStringSequenciasLancamentosContabeis()
      If chkEstorno.Value = VBRUN.CheckBoxConstants.vbChecked Then
        MontaStringSequenciasEstornosLancamentosContabeis()
      End If

      ' With no account rows, the user is told and control jumps to the cleanup label, which
      ' closes the recordsets and clears the form.
      If snpSaldoAnt.EOF Then
        supSMsgBox("Não possui registros a serem impressos.", 64)
        GoTo 999
      End If
      locDemonstrativo.Value = ""
      Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
      If Val(msknrDemonstrativo.Text) > 0 Then
        ' Only a positive statement number is shown; zero or blank leaves the label empty.
        locDemonstrativo.Value = "Nr. " & Format6(Val(msknrDemonstrativo.Text), "000")
      End If
      glbOrientacao = enuOrientacao.Normal
      ' The default printer must be found and its attribute written, otherwise the print stops
      ' here.
      If Not supNomeImpressoraPadrao(printerName) OrElse Not supGravaUnicoAtributoImpressora(printerName, 1, 2) Then
        Exit Sub
      End If
      ' 172 columns, matching the value columns that end around position 132 plus the margins.
      locLarguraRelatorio = 172
      ' Header tags: state name, statement label, prefecture name, the top margin after MS: and
      ' the left margin after ME:, each two digits. <SR> is added when the configuration says not
      ' to print the footer.
      vlCabecalho = "<@ " & glbnmEstado & "@><@ " & locDemonstrativo.Value & "@><@ " & glbnmPrefeitura & "@><MS:" _
                  & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & "><ME:" _
                  & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & "><1/6>" _
                  & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

      ' Signer publishing and report initialisation both receive the header string. Either one
      ' failing stops the print before any line is written.
      If Not FugPublicarAssinantesRelatorio(loccdRelatorio, vCdUG, enuTipoSaidaRelatorio.enuTexto, vlCabecalho) Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If

      If Not supInicializaRelatorio(loccdRelatorio, vlCabecalho, Nothing) Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If
      '| Imprimindo relatório.
      If optQuebra(1).Value Then
        funImprimeRelatorio_porVinculacao()
      Else
        funImprimeRelatorio()
      End If
999:
      ' Both recordsets are closed and the form cleared after either print routine, or after the
      ' empty-result jump.
      snpSaldoAnt.Close()
      snpArrecPago.Close()

      supLimpaForm(Me)
    End If
  End Sub
  ''' <summary>
  ''' Closes the account section. It prints the last group's subtotal, the "Total Bancos/Caixa"
  ''' grand line, then the availability split between cash, banks and investments. A page-break
  ''' check comes before each printed block so the banner is repeated where needed.
  ''' </summary>
  Private Sub funImprimeSaidaMovimento()
    ' The last group never meets a group change in the loop, so its subtotal is printed here and
    ' only then added into the grand totals.
    ImprimeSubTotal()
    If glbSaltouPagina Then
      ImprimeCabecalho(True, False)
    End If
    supImprimeLinha(locLinha)
    supMontaLinha(locLinha, "Total Bancos/Caixa ....", 25, "E", 20)
    supMontaLinha(locLinha, Format6(locTotalGeralAnt, "####,###,###,##0.00"), 19, "D", 53)
    supMontaLinha(locLinha,
                  Format6(If(locTotalGeralDebito = 0, " ", locTotalGeralDebito), "####,###,###,##0.00"), 20, "D", 72)
    supMontaLinha(locLinha,
                  Format6(If(locTotalGeralCredito = 0, " ", locTotalGeralCredito), "####,###,###,##0.00"), 20, "D", 92)
    supMontaLinha(locLinha, Format6(locTotalGeralAtu, "####,###,###,##0.00"), 20, "D", 112)

    supImprimeLinha(locLinha)

    If glbSaltouPagina Then
      ImprimeCabecalho(True, False)
    End If

    supImprimeLinha(locLinha)
    If glbSaltouPagina Then
      ImprimeCabecalho(True, False)
    End If
    supImprimeLinha(locLinha)
    If glbSaltouPagina Then
      ImprimeCabecalho(True, False)
    End If
    supImprimeLinha(locLinha)

    If glbSaltouPagina Then
      ImprimeCabecalho(True, False)
    End If
    ' Cash is the closing balance summed over Caixa-group accounts only.
    supMontaLinha(locLinha, "DISPONIBILIDADE   Caixa ....", 30, "E", 12)
    supMontaLinha(locLinha, Format6(locTotalCaixa, "####,###,###,##0.00"), 19, "D", 43)
    supImprimeLinha(locLinha)

    If glbSaltouPagina Then
      ImprimeCabecalho(True, False)
    End If
    supMontaLinha(locLinha, "Bancos ...", 30, "E", 30)
    ' Banks = grand closing − investments − cash. For example, 10,000 − 0 − 1,500 = 8,500.
    supMontaLinha(locLinha, Format6(locTotalGeralAtu - locTotalInvestimento - locTotalCaixa, "####,###,###,##0.00"), 19,
                  "D", 43)
    supImprimeLinha(locLinha)

    ' The investments line appears only when locTotalInvestimento is non-zero.
    If locTotalInvestimento <> 0 Then
      If glbSaltouPagina Then
        ImprimeCabecalho(True, False)
      End If
      supMontaLinha(locLinha, "Investimentos", 30, "E", 30)
      supMontaLinha(locLinha, Format6(locTotalInvestimento, "####,###,###,##0.00"), 19, "D", 43)
      supImprimeLinha(locLinha)
    End If

    If glbSaltouPagina Then
      ImprimeCabecalho(True, False)
    End If
    supMontaLinha(locLinha, "TOTAL ....", 30, "E", 30)
    supMontaLinha(locLinha, Format6(locTotalGeralAtu, "####,###,###,##0.00"), 19, "D", 43)
    supImprimeLinha(locLinha)

  End Sub
  ''' <summary>
  ''' Resets the inputs to the movement date, checks chkEstorno, selects the subject-group layout,
  ''' sets report 181 with its title, enables printing again and reloads the creating UG group.
  ''' </summary>
  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    mskMes.Text = Month(glbDtMovimento)
    mskDia.Text = Day(glbDtMovimento)
    lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskMes.Text))) & "/" & Year(glbDtMovimento)
    chkEstorno.Value = VBRUN.CheckBoxConstants.vbChecked
    loccdRelatorio = 181
    locdsTitulo1 = "Demonstrativo Financeiro de Caixa"
    locdsTitulo2 = ""
    optQuebra(0).Value = True
    sbbButtonBar.ButtonEnabled("Imprime") = True

    mskcdUG.Text = glbCdUgCriacao
    mskcdUG.Description = glbdsUgCriacao
    ' Loads the default UG group so that Consolidado and inGrupoUnidadeGestora are valid before
    ' the first print.
    clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
    clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

    supVoltaCampo(mskcdUG)
  End Sub
  Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
    ' Routes the custom "Configura" button; any exception goes to the system message handler
    ' instead of escaping the event.
    Try
      Select Case parEvento
        Case "Configura"
          cmdConfigura_Click()
      End Select
    Catch ex As Exception
      sugTrataMensagensSistema(ex)
    End Try
  End Sub


  ''' <summary>
  ''' Day total of extra-budgetary receipts, gross when chkEstorno is unchecked and net when it is
  ''' checked. COALESCE makes a day without receipts return 0 instead of Null.
  ''' </summary>
  Private Sub CalculaReceitaExtra()
    ' Cleared first so that a failed query leaves zero rather than the previous run's value.
    locReceitaExtra = 0
    glbSQL = "SELECT "
    If chkEstorno.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
      glbSQL = glbSQL & " COALESCE(SUM(vlRecebidoBruto), 0) as vlReceitaExtra "
    Else
      glbSQL = glbSQL & " COALESCE(SUM(vlRecebidoLiquido), 0) as vlReceitaExtra "
    End If
    glbSQL = glbSQL & " FROM DATAVIEW_RECEBIMENTO_EXTRA_AN13 "
    glbSQL = glbSQL & " where dtmovimento = #" & Format6(locData, "mm/dd/yyyy") & "#"
    If Not clsGrupoUnidadeGestora.Consolidado Then
      glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
    End If
    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
      If glbSnapShot.EOF = False Then
        locReceitaExtra = glbSnapShot("vlReceitaExtra").Value
      End If
      glbSnapShot.Close()
    End If
  End Sub
  '| **************************************************************************************************************|
  '| Funçao para calcular o total devido a Pagamentos Extra                                                        |
  '| de documentos extraorcamentários.                                                                             |
  '| Alguns eventos, que idenfica o lançamento de estorno, deve ser subtraídos do total do lançamento principal.   |
  '| **************************************************************************************************************|
  Private Sub CalculaDespesaExtra()
    ' Same pattern as CalculaReceitaExtra: cleared first, then gross or net depending on
    ' chkEstorno, filtered by date and UG group.
    locDespesaExtra = 0
    glbSQL = "SELECT"
    If chkEstorno.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
      glbSQL = glbSQL & " COALESCE(SUM(vlPagoBruto), 0) as vlDespesaExtra "
    Else
      glbSQL = glbSQL & " COALESCE(SUM(vlPagoLiquido), 0) as vlDespesaExtra "
    End If
    glbSQL = glbSQL & " FROM DATAVIEW_PAGAMENTO_EXTRA_AN13 "
    glbSQL = glbSQL & " where dtmovimento = #" & Format6(locData, "mm/dd/yyyy") & "#"
    If Not clsGrupoUnidadeGestora.Consolidado Then
      glbSQL = glbSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
    End If
    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot,
                          glbPlataforma) Then
      If glbSnapShot.EOF = False Then
        locDespesaExtra = glbSnapShot("vlDespesaExtra").Value
      End If
      glbSnapShot.Close()
    End If
  End Sub
  ''' <summary>
  ''' Builds a fragment that uses the aliases M and CC and ends in GROUP BY M.cdDespesa. It can only
  ''' be appended at the end of a query that names Movimento as M and the account source as CC.
  ''' </summary>
  Private Sub MontaClausulaPadraoSelectsExtraOrcamentarios()
    glfClausulaPadraoExtra = " AND M.idBcteFinanceiro in ('N','M')"
    If Not clsGrupoUnidadeGestora.Consolidado Then
      glfClausulaPadraoExtra &= " AND M.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
      glfClausulaPadraoExtra &= " AND (CC.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
      glfClausulaPadraoExtra &= "      OR (CC.cdUGVinculada = 9999"
      glfClausulaPadraoExtra &= "          AND CC.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
    End If
    glfClausulaPadraoExtra &= " GROUP BY M.cdDespesa"
  End Sub
  Private Sub MontaStringContasBancosECaixa()
    ' List of accounting accounts in the three bank groups and the Caixa group, taken as of 31/12
    ' of the exercise year for the typed UG.
    glfContasBancosECaixa = (fugRetornaContaContabilVariosGrupos(Array6(enuCodigoGruposAssuntoPlano.ContaMovimento,
                                                                        enuCodigoGruposAssuntoPlano.ContaVinculada,
                                                                        enuCodigoGruposAssuntoPlano.ContaEncerramento,
                                                                        enuCodigoGruposAssuntoPlano.enuCGA_Caixa),
                                                                CDate6("31/12/" & glbExercicio),
                                                                Val(mskcdUG.Text), 0, "-1", "A", "", True))
  End Sub
  ''' <summary>
  ''' Joins the day's type-816 sequence numbers into a comma list, for example "12, 15, 20". If the
  ''' query fails it returns with the list still empty.
  ''' </summary>
  Private Sub MontaStringSequenciasLancamentosContabeis()
    glfSequenciasLancamentosContabeis = ""
    glbSQL = "SELECT nrSequencia FROM Movimento"
    glbSQL = glbSQL & " WHERE dtMovimento = #" & Format6(locData, "mm/dd/yyyy") & "#"
    glbSQL = glbSQL & "       AND cdTipoMovimento = 816"
    glbSQL = glbSQL & "       AND idbctefinanceiro IN ( 'N', 'M' )"
    If Not clsGrupoUnidadeGestora.Consolidado Then
      glbSQL &= "    AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
    End If
    ' Ascending order keeps the list in sequence order.
    glbSQL &= " ORDER BY nrSequencia"
    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot,
                              glbPlataforma) Then Exit Sub
    Do While Not glbSnapShot.EOF
      If glfSequenciasLancamentosContabeis = "" Then
        glfSequenciasLancamentosContabeis = glbSnapShot("nrSequencia").Value
      Else
        glfSequenciasLancamentosContabeis &= ", " & glbSnapShot("nrSequencia").Value
      End If
      glbSnapShot.MoveNext()
    Loop
    glbSnapShot.Close()
  End Sub
  ''' <summary>
  ''' Same as the list above for type 817; it is called only when chkEstorno is checked.
  ''' </summary>
  Private Sub MontaStringSequenciasEstornosLancamentosContabeis()
    glfSequenciasEstornosLancamentosContabeis = ""
    glbSQL = "SELECT nrSequencia FROM Movimento"
    glbSQL = glbSQL & " WHERE dtMovimento = #" & Format6(locData, "mm/dd/yyyy") & "#"
    glbSQL = glbSQL & "       AND cdTipoMovimento = 817"
    glbSQL = glbSQL & "       AND idbctefinanceiro IN ( 'N', 'M' )"
    If Not clsGrupoUnidadeGestora.Consolidado Then
      glbSQL &= "    AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
    End If
    glbSQL &= " ORDER BY nrSequencia"
    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot,
                              glbPlataforma) Then Exit Sub
    Do While Not glbSnapShot.EOF
      If glfSequenciasEstornosLancamentosContabeis = "" Then
        glfSequenciasEstornosLancamentosContabeis = glbSnapShot("nrSequencia").Value
      Else
        glfSequenciasEstornosLancamentosContabeis &= ", " & glbSnapShot("nrSequencia").Value
      End If
      glbSnapShot.MoveNext()
    Loop
    glbSnapShot.Close()
  End Sub
  Private Sub spnDiaInicial_DownClick() Handles spnDiaInicial.DownClick
    ' Stops at 1, so the day never goes below the first of the month.
    If Val(mskDia.Text) > 1 Then mskDia.Text = Val(mskDia.Text) - 1
  End Sub
  Private Sub spnDiaInicial_UpClick() Handles spnDiaInicial.UpClick
    ' Ignores clicks while the month is outside 1–12. Otherwise it increments and reverts if the
    ' date is invalid, so day 28 of a 28-day February stays 28.
    If (Val(mskMes.Text) = 0 Or Val(mskMes.Text) > 12) Then
    Else
      mskDia.Text = Val(mskDia.Text) + 1
      If Not IsDate6(Format6(mskDia.Text, "00") & "/" & Format6(mskMes.Text, "00") & "/" & Year(glbDtMovimento)) Then
        mskDia.Text = Val(mskDia.Text) - 1
      End If
    End If
  End Sub
  Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick
    ' A month above 12 is clamped to 12, otherwise it decreases down to 1.
    If Val(mskMes.Text) > 12 Then
      mskMes.Text = "12"
    ElseIf Val(mskMes.Text) > 1 Then
      mskMes.Text = Val(mskMes.Text) - 1
    End If
    lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskMes.Text))) & "/" & Year(glbDtMovimento)
  End Sub
  Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick
    If Val(mskMes.Text) < 12 Then mskMes.Text = Val(mskMes.Text) + 1
    lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskMes.Text))) & "/" & Year(glbDtMovimento)
  End Sub
  ''' <summary>
  ''' Loads snpSaldoAnt for the binding layout. Each account is tagged with a bucket from its
  ''' resource source and the rows are ordered bucket by bucket. Returns True only when the
  ''' recordset opens.
  ''' </summary>
  Private Function funMontaSQLPorVinculacao(parGrupoBanco As String, ParGrupoCaixa As String) As Boolean

    glbSQL = "SELECT GA.cdGrupoAssunto, GA.dsGrupoAssunto, CC.cdContaContabil AS ContaContabil, dsConta,"
    glbSQL = glbSQL & " CC.cdUnidadeGestora, CC.cdUGVinculada,"
    ' Bucket mapping: group 13 → 99 "Caixa"; no source or idTipoVinculo 4 → 3 "Outros Bancos"; 1 →
    ' 1 "Bancos Conta Movimento"; 2 or 3 → 2 "Bancos Conta Vinculada".
    glbSQL = glbSQL & " CASE"
    glbSQL = glbSQL & " WHEN GA.cdGrupoAssunto = 13"
    glbSQL = glbSQL & "      THEN 99"
    glbSQL = glbSQL & " WHEN FR.idTipoVinculo Is Null"
    glbSQL = glbSQL & "      THEN 3"
    glbSQL = glbSQL & " WHEN FR.idTipoVinculo = 4"
    glbSQL = glbSQL & "      THEN 3"
    glbSQL = glbSQL & " WHEN FR.idTipoVinculo = 1"
    glbSQL = glbSQL & "      THEN 1"
    glbSQL = glbSQL & " WHEN FR.idTipoVinculo IN (2, 3)"
    glbSQL = glbSQL & "      THEN 2"
    glbSQL = glbSQL & "  END idTipoVinculo,"
    glbSQL = glbSQL & " CASE"
    glbSQL = glbSQL & " WHEN GA.cdGrupoAssunto = 13"
    glbSQL = glbSQL & "      THEN 'Caixa'"
    glbSQL = glbSQL & " WHEN FR.idTipoVinculo Is Null"
    glbSQL = glbSQL & "      THEN 'Outros Bancos'"
    glbSQL = glbSQL & " WHEN FR.idTipoVinculo = 4"
    glbSQL = glbSQL & "      THEN 'Outros Bancos'"
    glbSQL = glbSQL & " WHEN FR.idTipoVinculo = 1"
    glbSQL = glbSQL & "      THEN 'Bancos Conta Movimento'"
    glbSQL = glbSQL & " WHEN FR.idTipoVinculo IN (2, 3)"
    glbSQL = glbSQL & "      THEN 'Bancos Conta Vinculada'"
    glbSQL = glbSQL & "  END dsTipoVinculo,"
    glbSQL = glbSQL & " CC.cdFonteRecurso, "
    ' Checked uses the net (liquido) columns, unchecked the gross (bruto) ones; all four balance
    ' columns follow the same choice.
    If chkEstorno.Value = VBRUN.CheckBoxConstants.vbChecked Then
      ' SaldoImplantacao sums rows with dtMesMovimento 0. Saldo sums every row before the date.
      ' DebitoDia and CreditoDia take only the date's rows with dtMesMovimento above 0.
      glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 THEN vlDebitoLiquido - vlCreditoLiquido ELSE 0 END) AS SaldoImplantacao,"
      glbSQL = glbSQL & " SUM(CASE WHEN dtMovimento < #" & Format6(locData, "mm/dd/yyyy") & "# THEN vlDebitoLiquido - vlCreditoLiquido ELSE 0 END) AS Saldo,"
      glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento > 0 AND dtMovimento = #" & Format6(locData, "mm/dd/yyyy") & "# THEN vlDebitoLiquido ELSE 0 END) AS DebitoDia,"
      glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento > 0 AND dtMovimento = #" & Format6(locData, "mm/dd/yyyy") & "# THEN vlCreditoLiquido ELSE 0 END) AS CreditoDia"
    Else
      glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 THEN vlDebitoBruto - vlCreditoBruto ELSE 0 END) AS SaldoImplantacao,"
      glbSQL = glbSQL & " SUM(CASE WHEN dtMovimento < #" & Format6(locData, "mm/dd/yyyy") & "# THEN vlDebitoBruto - vlCreditoBruto ELSE 0 END) AS Saldo,"
      glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento > 0 AND dtMovimento = #" & Format6(locData, "mm/dd/yyyy") & "# THEN vlDebitoBruto ELSE 0 END) AS DebitoDia,"
      glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento > 0 AND dtMovimento = #" & Format6(locData, "mm/dd/yyyy") & "# THEN vlCreditoBruto ELSE 0 END) AS CreditoDia"
    End If
    glbSQL = glbSQL & " FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CC"
    glbSQL = glbSQL & " JOIN DATAVIEW_SALDO_CONTA_CONTABIL SCC ON SCC.cdContaContabil = CC.cdContaContabil"
    glbSQL = glbSQL & " JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = CC.cdContaContabil"
    ' LEFT JOIN keeps accounts without a matching source; their idTipoVinculo is Null and they
    ' fall into "Outros Bancos".
    glbSQL = glbSQL & " LEFT JOIN QueryFonteRecurso FR"
    glbSQL = glbSQL & "  ON cc.cdFonteRecurso = FR.cdFonteRecurso"
    ' Rows after the report date are excluded, so balances reflect the chosen day.
    glbSQL = glbSQL & " WHERE dtMovimento <= #" & Format6(locData, "mm/dd/yyyy") & "#"
    If Not clsGrupoUnidadeGestora.Consolidado Then
      glbSQL = glbSQL & " AND SCC.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

      glbSQL = glbSQL & " AND (CC.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
      glbSQL = glbSQL & " OR (CC.cdUGVinculada = 9999"
      glbSQL = glbSQL & " AND CC.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
    End If
    glbSQL = glbSQL & " AND GA.cdGrupoAssunto IN (" & parGrupoBanco & ", " & ParGrupoCaixa & ")"
    ' Ordering by bucket first keeps each bucket contiguous, which the print loop needs for its
    ' subtotals. Caixa's bucket 99 sorts last.
    glbSQL = glbSQL & " GROUP BY idtipovinculo, GA.cdGrupoAssunto, GA.dsGrupoAssunto, CC.cdContaContabil, dsConta,"
    glbSQL = glbSQL & " CC.cdUnidadeGestora, CC.cdUGVinculada, CC.cdFonteRecurso"
    glbSQL = glbSQL & " ORDER BY idtipovinculo, GA.cdGrupoAssunto, CC.cdContaContabil"

    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpSaldoAnt) Then
      funMontaSQLPorVinculacao = True
    End If

  End Function
  ''' <summary>
  ''' Loads snpSaldoAnt for the subject-group layout. It uses the same balance columns and filters
  ''' as the binding query, without the bucket columns, ordered by group and then account.
  ''' </summary>
  Private Function funMontaSQLPorGrupoAssunto(parGrupoBanco As String, ParGrupoCaixa As String) As Boolean

    glbSQL = "SELECT GA.cdGrupoAssunto, GA.dsGrupoAssunto, CC.cdContaContabil AS ContaContabil, dsConta,"
    glbSQL = glbSQL & " CC.cdUnidadeGestora, CC.cdUGVinculada,"
    If chkEstorno.Value = VBRUN.CheckBoxConstants.vbChecked Then
      glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 THEN vlDebitoLiquido - vlCreditoLiquido ELSE 0 END) AS SaldoImplantacao,"
      glbSQL = glbSQL & " SUM(CASE WHEN dtMovimento < #" & Format6(locData, "mm/dd/yyyy") & "# THEN vlDebitoLiquido - vlCreditoLiquido ELSE 0 END) AS Saldo,"
      glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento > 0 AND dtMovimento = #" & Format6(locData, "mm/dd/yyyy") & "# THEN vlDebitoLiquido ELSE 0 END) AS DebitoDia,"
      glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento > 0 AND dtMovimento = #" & Format6(locData, "mm/dd/yyyy") & "# THEN vlCreditoLiquido ELSE 0 END) AS CreditoDia"
    Else
      glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 THEN vlDebitoBruto - vlCreditoBruto ELSE 0 END) AS SaldoImplantacao,"
      glbSQL = glbSQL & " SUM(CASE WHEN dtMovimento < #" & Format6(locData, "mm/dd/yyyy") & "# THEN vlDebitoBruto - vlCreditoBruto ELSE 0 END) AS Saldo,"
      glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento > 0 AND dtMovimento = #" & Format6(locData, "mm/dd/yyyy") & "# THEN vlDebitoBruto ELSE 0 END) AS DebitoDia,"
      glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento > 0 AND dtMovimento = #" & Format6(locData, "mm/dd/yyyy") & "# THEN vlCreditoBruto ELSE 0 END) AS CreditoDia"
    End If
    glbSQL = glbSQL & " FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CC"
    glbSQL = glbSQL & " JOIN DATAVIEW_SALDO_CONTA_CONTABIL SCC ON SCC.cdContaContabil = CC.cdContaContabil"
    glbSQL = glbSQL & " JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = CC.cdContaContabil"
    glbSQL = glbSQL & " WHERE dtMovimento <= #" & Format6(locData, "mm/dd/yyyy") & "#"
    If Not clsGrupoUnidadeGestora.Consolidado Then
      glbSQL = glbSQL & " AND SCC.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
      glbSQL = glbSQL & " AND (CC.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
      glbSQL = glbSQL & " OR (CC.cdUGVinculada = 9999"
      glbSQL = glbSQL & " AND CC.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
    End If
    glbSQL = glbSQL & " AND GA.cdGrupoAssunto IN (" & parGrupoBanco & ", " & ParGrupoCaixa & ")"
    glbSQL = glbSQL & " GROUP BY GA.cdGrupoAssunto, GA.dsGrupoAssunto, CC.cdContaContabil, dsConta,"
    glbSQL = glbSQL & " CC.cdUnidadeGestora, CC.cdUGVinculada"
    ' Group order keeps each group contiguous, as required by the group-change subtotal in
    ' funImprimeRelatorio.
    glbSQL = glbSQL & " ORDER BY GA.cdGrupoAssunto, CC.cdContaContabil"

    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpSaldoAnt) Then
      funMontaSQLPorGrupoAssunto = True
    End If

  End Function
  ''' <summary>
  ''' Prints the layout by source binding. It has the same structure as funImprimeRelatorio, but
  ''' subtotals follow the idTipoVinculo bucket instead of the subject group, and each line adds the
  ''' current account and the resource source.
  ''' </summary>
  Private Sub funImprimeRelatorio_porVinculacao()
    Dim vlDataRelatorio As Date
    Dim vlCabecalho As String
    Dim vlSaldoImplantacao As Boolean = False
    Dim vlGrupoFonteRecursoAnteriro As Short

    locSaldoAnterior = 0
    locTotalDebito = 0
    locTotalCredito = 0
    locTotalGeralDebito = 0
    locTotalGeralCredito = 0
    locTotalInvestimento = 0
    locTotalGeralAnt = 0
    locTotalGeralAtu = 0
    locTotalCaixa = 0
    locvlCalculo = 0

    locReceitaExtra = 0
    locDespesaExtra = 0
    CalculaReceitaExtra()
    CalculaDespesaExtra()
    ImprimeEntradaSaida()

    locTotalGeralDebito = 0
    locTotalGeralCredito = 0

    ' Reads the first row without an EOF check. It relies on sbbButtonBar_Imprime having rejected
    ' an empty snpSaldoAnt, and on ImprimeEntradaSaida having rewound it.
    glfCdGrupoAssunto = snpSaldoAnt("cdGrupoAssunto").Value
    glfDsGrupoAssunto = snpSaldoAnt("dsGrupoAssunto").Value

    ' Bucket of the rows being accumulated; a change in the next row triggers the subtotal at the
    ' bottom of the loop.
    vlGrupoFonteRecursoAnteriro = snpSaldoAnt("idTipoVinculo").Value
    Dim clsContainer As New clsContainer
    If Val(mskMes.Text) = 1 Then
      If snpSaldoAnt.EOF = False Then
        clsContainer.LoadFromRecordset(snpSaldoAnt)
        If clsContainer.FieldByName("Saldo").Sum = 0 Then
          vlSaldoImplantacao = True
        End If
        snpSaldoAnt.MoveFirst()
      End If
    End If

    Do While snpSaldoAnt.EOF = False
      If glbRelatorioCancelado Then
        Exit Do
      End If

      ' Same printing rule as the group layout: skip accounts with no opening balance and no
      ' movement on the day.
      If (If(vlSaldoImplantacao, snpSaldoAnt("SaldoImplantacao").Value <> "0", snpSaldoAnt("saldo").Value <> "0")) _
        Or (snpSaldoAnt("debitodia").Value <> 0) _
        Or (snpSaldoAnt("CreditoDia").Value <> 0) Then
        glfCdGrupoAssunto = snpSaldoAnt("cdGrupoAssunto").Value
        glfDsGrupoAssunto = snpSaldoAnt("dsGrupoAssunto").Value

        ' Caixa rows add their closing balance to locTotalCaixa and print the group title above
        ' their line.
        If snpSaldoAnt("cdGrupoAssunto").Value = enuCodigoGruposAssuntoPlano.enuCGA_Caixa Then
          locTotalCaixa += ((If(vlSaldoImplantacao, snpSaldoAnt("SaldoImplantacao").Value, snpSaldoAnt("saldo").Value) +
                             snpSaldoAnt("debitodia").Value) - snpSaldoAnt("CreditoDia").Value)
          If snpSaldoAnt("cdGrupoAssunto").Value = enuCodigoGruposAssuntoPlano.enuCGA_Caixa Then
            ImprimeDescricaoGrupo()
          End If
        End If

        ' On a new bucket the heading is printed, except for Caixa, whose title was already
        ' printed above.
        If snpSaldoAnt("idTipoVinculo").Value <> locTipoVinculoFonte Then
          locGrupoAssunto = snpSaldoAnt("cdGrupoAssunto").Value
          locdsGrupoAssunto = snpSaldoAnt("dsGrupoAssunto").Value
          locdsTipoVinculoFonte = snpSaldoAnt("dsTipoVinculo").Value
          locTipoVinculoFonte = snpSaldoAnt("idTipoVinculo").Value

          If glbSaltouPagina Then
            ImprimeCabecalho()
          End If

          supImprimeLinha(locLinha)

          If snpSaldoAnt("cdGrupoAssunto").Value <> enuCodigoGruposAssuntoPlano.enuCGA_Caixa Then
            vlCabecalho = "Vinculação da Fonte: " & locdsTipoVinculoFonte
            supImprimeLinha(vlCabecalho, "<N>")
          End If
        End If

        ' Columns: account at 1, description at 7, current account from 30 to 44, resource source
        ' at 46, then the same value columns as the group layout.
        supMontaLinha(locLinha, snpSaldoAnt("ContaContabil").Value, 5, "D", 1)
        supMontaLinha(locLinha, Mid(snpSaldoAnt("dsConta").Value, 1, 23), 23, "E", 7)
        funImprimeContaCorrente(snpSaldoAnt("ContaContabil").Value)
        supMontaLinha(locLinha, Format6(snpSaldoAnt("cdFonteRecurso").Value, "#####"), 5, "D", 46)

        locSaldoAnterior += If(vlSaldoImplantacao, snpSaldoAnt("SaldoImplantacao").Value, snpSaldoAnt("saldo").Value)

        locTotalDebito += snpSaldoAnt("debitodia").Value
        locTotalCredito += snpSaldoAnt("CreditoDia").Value

        supMontaLinha(locLinha, Format6(snpSaldoAnt("cdFonteRecurso").Value, "#####"), 5, "D", 46)

        supMontaLinha(locLinha,
                      Format6(If(vlSaldoImplantacao, snpSaldoAnt("SaldoImplantacao").Value, snpSaldoAnt("saldo").Value),
                              "####,###,###,##0.00"), 19, "D", 53)

        ' Zero debits or credits leave their cell blank instead of printing 0,00.
        If snpSaldoAnt("debitodia").Value <> 0 Then
          supMontaLinha(locLinha, Format6(snpSaldoAnt("debitodia").Value, "#####,###,###,##0.00"), 20, "D", 72)
        End If

        If snpSaldoAnt("CreditoDia").Value <> 0 Then
          supMontaLinha(locLinha, Format6(snpSaldoAnt("CreditoDia").Value, "#####,###,###,##0.00"), 20, "D", 92)
        End If

        ' Closing balance of the line, for example 3,000.00 + 0 − 750.00 = 2,250.00.
        locSaldoDisponivel = ((If(vlSaldoImplantacao, snpSaldoAnt("SaldoImplantacao").Value, snpSaldoAnt("saldo").Value) +
                               snpSaldoAnt("debitodia").Value) - snpSaldoAnt("CreditoDia").Value)

        supMontaLinha(locLinha, Format6(locSaldoDisponivel, "#,###,###,###,##0.00"), 20, "D", 112)

        supImprimeLinha(locLinha)

      End If

      ' The subtotal is printed when the next row's bucket differs, so it follows the last line of
      ' each bucket. The final bucket's subtotal comes from funImprimeSaidaMovimento.
      snpSaldoAnt.MoveNext()
      If Not snpSaldoAnt.EOF AndAlso snpSaldoAnt("idTipoVinculo").Value <> vlGrupoFonteRecursoAnteriro Then
        vlGrupoFonteRecursoAnteriro = snpSaldoAnt("idTipoVinculo").Value
        ImprimeSubTotal()
      End If
    Loop
    ' Prints the grand totals and the availability block, then the extra information or comments,
    ' the footer, and finishes the report.
    funImprimeSaidaMovimento()
    vlDataRelatorio = CDate6(mskDia.Text & "/" & mskMes.Text & "/" & glbExercicio)
    Dim vlQtdeLinhas As Integer = 0
    If Not fugImprimeInformacaoAdicionalRelatorio(CShort(mskcdUG.Text), loccdRelatorio, 1, vlDataRelatorio, vlDataRelatorio,
                                                  vlQtdeLinhas, 0, Nothing, 0, enuOrientacao.Normal, False, 0, 0, #12/30/1899#) Then
      ImprimeComentarioFinal()
    End If
    ImprimeRodapeRelatorioRel()
    supFinalizaRelatorio(Nothing)
  End Sub
End Class
