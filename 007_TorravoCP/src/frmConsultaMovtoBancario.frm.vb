' Shows the balance and movements of one bank account (bank, agency and current account) for a
' chosen month and day, a whole month (day 99) or the whole year (month 99). The field Leave
' handlers check each input as the user moves through the form. Once the account is confirmed, the
' Consulta button is enabled. Consulta logs the request, settles the day and date, and calls
' CarregaConsulta. CarregaConsulta first reads totals into snpmvto to fill the four balance
' labels, then loads the detail rows into trgContaContabil, whose FetchToolTip builds per-cell
' tooltips from the selected row. Every query is narrowed by the group held in
' clsGrupoUnidadeGestora unless that group is consolidated.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Global
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmConsultaMovtoBancario
  ''' <summary>
  ''' Holds the unit group picked in mskcdUG. Its Consolidado flag decides whether queries are
  ''' filtered, and inGrupoUnidadeGestora is pasted directly after "IN", so it must already carry
  ''' its own parentheses.
  ''' </summary>
  Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
  ''' <summary>
  ''' Date text in dd/mm/yyyy form, built from mskDia, mskDtMes and the year of glbDtMovimento. It
  ''' is set by mskDia_Leave, by the Consulta click and by ConsisteDia, and read by CarregaConsulta.
  ''' </summary>
  Dim locData
  ''' <summary>
  ''' Recordset with the SaldoAnterior, DebitoAcumulado and CreditoAcumulado totals. CarregaConsulta
  ''' opens it in one of three branches and closes it before loading the grid.
  ''' </summary>
  Dim snpmvto As DAORecordset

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

  ''' <summary>
  ''' Fills the four balance labels, then the grid. The current balance is always previous balance +
  ''' debits - credits. For example, 1,000.00 + 200.00 - 50.00 shows 1,150.00. Null sums are read as
  ''' 0, so an account with no rows shows zeros rather than failing.
  ''' </summary>
  Private Sub CarregaConsulta()

    Dim saldoAnterior As Decimal
    Dim sngSaldoAtualizado As Decimal

    saldoAnterior = 0
    sngSaldoAtualizado = 0

    VisualBasic6_Support.Screen6.MousePointer = vbHourglass

    ' Month 99 means the whole year, and day 99 means the whole month. Only a concrete month and
    ' day take the two-query path below.
    If Val(mskDtMes.Text) <> 99 Then
      If Val(mskDia.Text) <> 99 Then

        'Buscando SaldoAnterior

        glbSQL = "SELECT Sum(VlDebito - vlCredito) AS SaldoAnterior"
        glbSQL = glbSQL & " FROM SaldoContaContabil, QueryContaCorrente "
        glbSQL = glbSQL & " WHERE SaldoContaContabil.cdContaContabil = QueryContaCorrente.cdContaContabil"
        glbSQL = glbSQL & " AND dtMesMovimento = 0"
        ' The same group filter is repeated in every query. Rows pass when the account's bound
        ' unit is in the group, or when the bound unit is 9999 and the account belongs to
        ' glbCdUgCriacao.
        If Not clsGrupoUnidadeGestora.Consolidado Then
          glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
          glbSQL = glbSQL & " AND (QueryContaCorrente.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

          glbSQL = glbSQL & " OR (QueryContaCorrente.cdUGVinculada = 9999"
          glbSQL = glbSQL & " AND QueryContaCorrente.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
        End If

        glbSQL = glbSQL & " AND QueryContaCorrente.cdBanco = " & Val(mskcdBanco.Text)
        glbSQL = glbSQL & " AND QueryContaCorrente.cdAgencia = " & Val(mskcdAgencia.Text)
        glbSQL = glbSQL & " AND QueryContaCorrente.cdContaCorrente = " & Val(mskContaCorrente.Text)

        ' supCreateRecordset leaves its result in glbSnapShot when no recordset is passed. A True
        ' result ends the method with the labels untouched.
        If supCreateRecordset(glbSQL, SOMENTE_LEITURA, glbDatabaseMvto, glbDatabaseMvtoODBC, SNAPSHOT, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
          saldoAnterior = IIf(IsNull(glbSnapShot![SaldoAnterior].Value) = True, 0, glbSnapShot![SaldoAnterior].Value)
        End If

        ' Buscando Debitos e Créditos
        glbSnapShot.Close()

        ' Prior balance for the day equals the listed debit-type codes minus the listed
        ' credit-type codes for movements dated before locData. The day's debits and credits use
        ' the same test with "=". The code lists in the prior balance and in the day columns are
        ' not identical, so each list must be edited on its own.
        glbSQL = "SELECT SUM(IIF((cdTipoMovimento = 446 OR cdTipoMovimento = 453 OR cdTipoMovimento = 447"

        glbSQL = glbSQL & " OR cdTipoMovimento = 464 OR cdTipoMovimento = 467 or cdTipoMovimento = 472  or cdTipoMovimento = 475)"
        ' locData is rendered as mm/dd/yyyy inside # delimiters, which is the date literal form of
        ' the Access SQL dialect used by this IIF-based query.
        glbSQL = glbSQL & " AND dtMovimento < #" & Format6(locData, "mm/dd/yyyy", 0, 0) & "# ,vlMovimento,0)) -"

        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 445 OR cdTipoMovimento = 454  or cdTipoMovimento = 474"
        glbSQL = glbSQL & " OR cdTipoMovimento = 465 OR cdTipoMovimento = 466 or cdTipoMovimento = 473 or cdTipoMovimento = 448)"
        glbSQL = glbSQL & " AND dtMovimento < #" & Format6(locData, "mm/dd/yyyy", 0, 0) & "#,vlMovimento,0)) AS SaldoAnterior, "

        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 446 Or cdTipoMovimento = 453 "
        glbSQL = glbSQL & " Or cdTipoMovimento = 464 Or cdTipoMovimento = 472 Or cdTipoMovimento = 475) "
        glbSQL = glbSQL & " AND dtMovimento = #" & Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS DebitoAcumulado,"

        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 445 Or cdTipoMovimento = 465 Or cdTipoMovimento = 474"
        glbSQL = glbSQL & " OR cdTipoMovimento = 454 Or cdTipoMovimento = 473) AND dtMovimento = #" & Format6(locData, "mm/dd/yyyy", 0, 0) & "#, vlMovimento,0)) AS CreditoAcumulado "

        glbSQL = glbSQL & " FROM Movimento, QueryContaContabil, QueryContaCorrente"
        glbSQL = glbSQL & " WHERE Movimento.cdContaContabil = QueryContaContabil.cdContaContabil"
        glbSQL = glbSQL & " AND QueryContaContabil.cdContaContabil = QueryContaCorrente.cdContaContabil"

        If Not clsGrupoUnidadeGestora.Consolidado Then
          glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
          glbSQL = glbSQL & " AND (QueryContaCorrente.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

          glbSQL = glbSQL & " OR (QueryContaCorrente.cdUGVinculada = 9999"
          glbSQL = glbSQL & " AND QueryContaCorrente.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"

          ' Movimento is filtered twice here: once against the current account's unit binding and
          ' once against the accounting account's binding. Both bindings must match the group.
          glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
          glbSQL = glbSQL & " AND (QueryContaContabil.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

          glbSQL = glbSQL & " OR (QueryContaContabil.cdUGVinculada = 9999"
          glbSQL = glbSQL & " AND QueryContaContabil.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
        End If
        glbSQL = glbSQL & " AND QueryContaCorrente.cdBanco = " & Val(mskcdBanco.Text)
        glbSQL = glbSQL & " AND QueryContaCorrente.cdAgencia = " & Val(mskcdAgencia.Text)
        glbSQL = glbSQL & " AND QueryContaCorrente.cdContaCorrente = " & Val(mskContaCorrente.Text)
      Else
        ' For a whole month, the totals come from the monthly balance table. Months below the
        ' chosen one become the previous balance, and the chosen month supplies the debits and
        ' credits. For month 3, rows with dtMesMovimento 0, 1 and 2 go into SaldoAnterior, and
        ' only month 3 goes into the two accumulated columns.
        glbSQL = "SELECT Sum(iif(dtMesMovimento = " & Val(mskDtMes.Text) & ",VlDebito,0)) as DebitoAcumulado, "
        glbSQL = glbSQL & "Sum(iif(dtMesMovimento = " & Val(mskDtMes.Text) & ",VlCredito,0)) as CreditoAcumulado, "
        glbSQL = glbSQL & "Sum(iif(dtMesMovimento < " & Val(mskDtMes.Text) & ",VlDebito,0)) - "
        glbSQL = glbSQL & "Sum(iif(dtMesMovimento < " & Val(mskDtMes.Text) & ",VlCredito,0)) as SaldoAnterior "
        glbSQL = glbSQL & " FROM SaldoContaContabil, QueryContaCorrente "
        glbSQL = glbSQL & " WHERE SaldoContaContabil.cdContaContabil = QueryContaCorrente.cdContaContabil"

        If Not clsGrupoUnidadeGestora.Consolidado Then
          glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
          glbSQL = glbSQL & " AND (QueryContaCorrente.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

          glbSQL = glbSQL & " OR (QueryContaCorrente.cdUGVinculada = 9999"
          glbSQL = glbSQL & " AND QueryContaCorrente.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
        End If

        glbSQL = glbSQL & " AND QueryContaCorrente.cdBanco = " & Val(mskcdBanco.Text)
        glbSQL = glbSQL & " AND QueryContaCorrente.cdAgencia = " & Val(mskcdAgencia.Text)
        glbSQL = glbSQL & " AND QueryContaCorrente.cdContaCorrente = " & Val(mskContaCorrente.Text)

      End If

      ' In the day branch, this opens the second query into snpmvto. Its SaldoAnterior is then
      ' added to the opening balance already read from glbSnapShot.
      If supCreateRecordset(glbSQL, SOMENTE_LEITURA, glbDatabaseMvto, glbDatabaseMvtoODBC, SNAPSHOT, glbPlataforma, snpmvto) Then Exit Sub


    Else
      ' For the whole year, month 0 rows are the previous balance and every month above 0 counts
      ' as debit or credit.
      glbSQL = "SELECT Sum(iif(dtMesMovimento > 0,VlDebito,0)) as DebitoAcumulado, "
      glbSQL = glbSQL & " Sum(iif(dtMesMovimento > 0,VlCredito,0)) as CreditoAcumulado, "
      glbSQL = glbSQL & " Sum(iif(dtMesMovimento = 0, vlDebito,0)) "
      glbSQL = glbSQL & " - Sum(iif(dtMesMovimento = 0, vlCredito,0)) as SaldoAnterior"
      glbSQL = glbSQL & " FROM SaldoContaContabil, QueryContaCorrente "
      glbSQL = glbSQL & " WHERE SaldoContaContabil.cdContaContabil = QueryContaCorrente.cdContaContabil"

      If Not clsGrupoUnidadeGestora.Consolidado Then
        glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        glbSQL = glbSQL & " AND (QueryContaCorrente.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

        glbSQL = glbSQL & " OR (QueryContaCorrente.cdUGVinculada = 9999"
        glbSQL = glbSQL & " AND QueryContaCorrente.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
      End If

      glbSQL = glbSQL & " AND QueryContaCorrente.cdBanco = " & Val(mskcdBanco.Text)
      glbSQL = glbSQL & " AND QueryContaCorrente.cdAgencia = " & Val(mskcdAgencia.Text)
      glbSQL = glbSQL & " AND QueryContaCorrente.cdContaCorrente = " & Val(mskContaCorrente.Text)

      If supCreateRecordset(glbSQL, SOMENTE_LEITURA, glbDatabaseMvto, glbDatabaseMvtoODBC, SNAPSHOT, glbPlataforma, snpmvto) Then Exit Sub

    End If

    If Not snpmvto.EOF Then
      ' saldoAnterior is only non-zero before this line in the single-day path. In the other paths
      ' this sum is just the query's own SaldoAnterior.
      saldoAnterior = saldoAnterior + IIf(IsNull(snpmvto![SaldoAnterior].Value) = True, 0, snpmvto![SaldoAnterior].Value)
      lblSaldoAnterior.Caption = Format6(saldoAnterior, "#,###,###,##0.00", 0, 0)
      lblDebitos.Caption = Format6(IIf(IsNull(snpmvto![DebitoAcumulado].Value) = True, 0, snpmvto![DebitoAcumulado].Value), "#,###,###,##0.00", 0, 0)
      lblCreditos.Caption = Format6(IIf(IsNull(snpmvto![CreditoAcumulado].Value) = True, 0, snpmvto![CreditoAcumulado].Value), "#,###,###,##0.00", 0, 0)
      sngSaldoAtualizado = saldoAnterior + IIf(IsNull(snpmvto![DebitoAcumulado].Value) = True, 0, snpmvto![DebitoAcumulado].Value) - IIf(IsNull(snpmvto![CreditoAcumulado].Value) = True, 0, snpmvto![CreditoAcumulado].Value)
      lblSaldoAtual.Caption = Format6(sngSaldoAtualizado, "#,###,###,##0.00", 0, 0)
    Else
      lblSaldoAnterior.Caption = Format6(saldoAnterior, "#,###,###,##0.00", 0, 0)
      lblDebitos.Caption = Format6(0, "#,###,###,##0.00", 0, 0)
      lblCreditos.Caption = Format6(0, "#,###,###,##0.00", 0, 0)
      lblSaldoAtual.Caption = Format6(saldoAnterior, "#,###,###,##0.00", 0, 0)
    End If

    ' Detail query for the grid. The column order matters, because FetchToolTip reads cells by
    ' index (6, 7, 8 and 13 to 20) and the recordset by field name.
    glbSQL = "SELECT cdhistoricosistema, nrsequenciasistema, QueryMovimento.cdUnidadeGestora, nrSequencia,"
    glbSQL = glbSQL & " DtMovimento,DsHistoricoTela,DsComplHistorico, dtDocumento, idDocumentoPagto, "
    glbSQL = glbSQL & " nrDocumentoPagto, nrFundamentoLegal, idFundamentoLegal, cdEmenta, "
    glbSQL = glbSQL & "CdFornecedor,CdContrapartida,CdDespesa,cdReceita,QueryContaContabil.cdContaContabil,"

    ' When dtAnoEmissao is 0 and the history is not 579, the commitment number is read from the
    ' movement pointed to by nrSequenciaSistema. For history 579, the lookup goes one more hop,
    ' through that movement's own nrSequenciaSistema. Otherwise the row's own year and number are
    ' joined.
    glbSQL = glbSQL & " iif(dtAnoEmissao = 0 AND cdHistoricoSistema <> 579,(SELECT CSTR(DtAnoEmissao) & nrEmpenho FROM Movimento"
    glbSQL = glbSQL & " WHERE cdUnidadeGestora = QueryMovimento.cdUnidadeGestora"
    glbSQL = glbSQL & " AND nrSequencia = QueryMovimento.nrSequenciaSistema),"
    glbSQL = glbSQL & " iif(cdHistoricoSistema = 579,(SELECT (SELECT CSTR(DtAnoEmissao) & nrEmpenho FROM Movimento Mov1"
    glbSQL = glbSQL & " WHERE Mov1.cdUnidadeGestora = QueryMovimento.cdUnidadeGestora"
    glbSQL = glbSQL & " AND Mov1.nrSequencia = Mov.nrSequenciaSistema) FROM Movimento Mov"
    glbSQL = glbSQL & " WHERE Mov.cdUnidadeGestora = QueryMovimento.cdUnidadeGestora"
    glbSQL = glbSQL & " AND Mov.nrSequencia = QueryMovimento.nrSequenciaSistema),"
    glbSQL = glbSQL & " CSTR(DtAnoEmissao) & nrEmpenho)) as NroEmpenho,"

    ' Same three-way rule as NroEmpenho, applied to the sub-commitment sequence.
    glbSQL = glbSQL & " iif(dtAnoEmissao = 0 AND cdHistoricoSistema <> 579,(SELECT NrSequenciaSubempenho FROM Movimento"
    glbSQL = glbSQL & " WHERE cdUnidadeGestora = QueryMovimento.cdUnidadeGestora"
    glbSQL = glbSQL & " AND nrSequencia = QueryMovimento.nrSequenciaSistema),"
    glbSQL = glbSQL & " iif(cdHistoricoSistema = 579,(SELECT (SELECT nrSequenciaSubempenho FROM Movimento Mov1"
    glbSQL = glbSQL & " WHERE Mov1.cdUnidadeGestora = QueryMovimento.cdUnidadeGestora"
    glbSQL = glbSQL & " AND Mov1.nrSequencia = Mov.nrSequenciaSistema) FROM Movimento Mov"
    glbSQL = glbSQL & " WHERE Mov.cdUnidadeGestora = QueryMovimento.cdUnidadeGestora"
    glbSQL = glbSQL & " AND Mov.nrSequencia = QueryMovimento.nrSequenciaSistema),"
    glbSQL = glbSQL & " NrSequenciaSubempenho)) as NroSubempenho,"

    ' idTipo is 'Restos' for idEmpenho 1 issued in a year before glbDtMovimento's year, 'Orç' for
    ' idEmpenho 1 in that year or later, and 'Extra' for idEmpenho 2. Any other value gives a
    ' blank.
    glbSQL = glbSQL & "iif(idEmpenho = 2, 'Extra', iif(idEmpenho = 1, iif(dtAnoEmissao < " & Year(glbDtMovimento) & ", 'Restos', 'Orç'), ' ')) as idTipo, "

    ' The listed movement types are shown with a negative sign. For example, a 100.00 movement of
    ' type 445 appears as -100.00. X applies the same sign rule to VlMovimento + 1, and Y is the
    ' raw value.
    glbSQL = glbSQL & "IIF((cdTipoMovimento = 406 or cdTipoMovimento = 407 or cdTipoMovimento = 408 "
    glbSQL = glbSQL & "or cdTipoMovimento = 445 or cdTipoMovimento = 452 or cdTipoMovimento = 454 "
    glbSQL = glbSQL & "or cdTipoMovimento = 461 or cdTipoMovimento = 462 or cdTipoMovimento = 465 "
    glbSQL = glbSQL & "or cdTipoMovimento = 466 or cdTipoMovimento = 473 or cdTipoMovimento = 474 "
    glbSQL = glbSQL & "or cdTipoMovimento = 411 or cdTipoMovimento = 413), VlMovimento * -1, VlMovimento) as ValorMovimento, "
    glbSQL = glbSQL & "IIF((cdTipoMovimento = 406 or cdTipoMovimento = 407 or cdTipoMovimento = 408 "
    glbSQL = glbSQL & "or cdTipoMovimento = 445 or cdTipoMovimento = 452 or cdTipoMovimento = 454 "
    glbSQL = glbSQL & "or cdTipoMovimento = 461 or cdTipoMovimento = 462 or cdTipoMovimento = 465 "
    glbSQL = glbSQL & "or cdTipoMovimento = 466 or cdTipoMovimento = 473 or cdTipoMovimento = 474 "
    glbSQL = glbSQL & "or cdTipoMovimento = 411 or cdTipoMovimento = 413), (VlMovimento + 1) * -1, (VlMovimento + 1)) as X, "
    glbSQL = glbSQL & "VlMovimento as Y "
    glbSQL = glbSQL & " FROM QueryMovimento, QueryContaContabil, QueryContaCorrente, QueryHistoricoPadrao "
    glbSQL = glbSQL & " WHERE QueryMovimento.cdContaContabil = QueryContaContabil.cdContaContabil"
    glbSQL = glbSQL & " AND QueryContaContabil.cdContaContabil = QueryContaCorrente.cdContaContabil"
    If Not clsGrupoUnidadeGestora.Consolidado Then
      glbSQL = glbSQL & " AND QueryMovimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
      glbSQL = glbSQL & " AND (QueryContaCorrente.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

      glbSQL = glbSQL & " OR (QueryContaCorrente.cdUGVinculada = 9999"
      glbSQL = glbSQL & " AND QueryContaCorrente.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"

      glbSQL = glbSQL & " AND QueryMovimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
      glbSQL = glbSQL & " AND (QueryContaContabil.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

      glbSQL = glbSQL & " OR (QueryContaContabil.cdUGVinculada = 9999"
      glbSQL = glbSQL & " AND QueryContaContabil.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
    End If

    glbSQL = glbSQL & " AND QueryContaCorrente.cdBanco = " & Val(mskcdBanco.Text)
    glbSQL = glbSQL & " AND QueryContaCorrente.cdAgencia = " & Val(mskcdAgencia.Text)
    glbSQL = glbSQL & " AND QueryContaCorrente.cdContaCorrente = " & Val(mskContaCorrente.Text)

    ' The detail rows follow the same period choice as the totals: the exact day, a calendar month
    ' of dtMovimento, or no date filter for month 99.
    If Val(mskDtMes.Text) <> 99 Then
      If Val(mskDia.Text) <> 99 Then
        glbSQL = glbSQL & " And dtMovimento = #" & Format6(locData, "mm/dd/yyyy", 0, 0) & "#"
      Else
        glbSQL = glbSQL & " And Month(dtMovimento) = " & Val(mskDtMes.Text)
      End If
    End If

    ' Only movement types below 500 are listed.
    glbSQL = glbSQL & " And cdTipoMovimento < 500"
    glbSQL = glbSQL & " And QueryMovimento.cdHistoricoPadrao = QueryHistoricoPadrao.cdHistoricoPadrao"
    glbSQL = glbSQL & " Order by DtMovimento, nrSequencia"

    ' The totals recordset is no longer needed once the labels are filled.
    snpmvto.Close()

    ' The row-count checks below run only when fugDataGridRefresh returns False.
    If Not fugDataGridRefresh(glbSQL, SOMENTE_LEITURA, glbDatabaseMvtoODBC, trgContaContabil, Nothing) Then
      VisualBasic6_Support.Screen6.MousePointer = vbDefault

      ' Above 32,000 rows, the balances are blanked and focus returns to the bank field so the
      ' user can narrow the query.
      If trgContaContabil.Recordset.RecordCount > 32000 Then
        Call supSMsgBox("Quantidade de registros maior que 32.000, refine sua pesquisa!", MSG_ATENCAO)
        lblSaldoAnterior.Caption = vbNullString
        lblDebitos.Caption = vbNullString
        lblCreditos.Caption = vbNullString
        lblSaldoAtual.Caption = vbNullString
        Call supVoltaCampo(mskcdBanco)

        Exit Sub
      Else
        ' An empty result clears the whole form, including the balances just shown.
        If trgContaContabil.Recordset.RecordCount = 0 Then
          Call supSMsgBox("Banco sem movimento neste período.", MSG_INFORMACAO)
          Call supLimpaForm(Me)
          Call supVoltaCampo(mskcdBanco)
          Exit Sub
        Else
          Call supVoltaCampo(trgContaContabil)
        End If
      End If
    End If

  End Sub


  ''' <summary>
  ''' Adjusts the day before the query. With month 99 the day is forced to 99. A day that does not
  ''' exist in the chosen month is replaced by that month's last day, and locData is rebuilt from
  ''' it.
  ''' </summary>
  Private Sub ConsisteDia()
    If Val(mskDia.Text) <> 99 Then

      If Val(mskDtMes.Text) = 99 Then
        mskDia.Text = "99"
      Else

        If Not IsDate6(Format6(Val(mskDia.Text), "00", 0, 0) & "/" & Format6(Val(mskDtMes.Text), "00", 0, 0) & "/" & CStr(Year(glbDtMovimento))) Then

          Dim intDia As Short

          ' Verificamos qual o dia maximo existente no mes escolhido
          For intDia = 31 To 28 Step -1
            If IsDate6(Format6(intDia, "00", 0, 0) & "/" & Format6(mskDtMes.Text, "00", 0, 0) & "/" & CStr(Year(glbDtMovimento))) Then
              Exit For
            End If
          Next intDia

          ' Assume o dia maximo existente para o mes
          mskDia.Text = intDia
          locData = Format6(mskDia.Text, "00", 0, 0) & "/" & Format6(mskDtMes.Text, "00", 0, 0) & "/" & CStr(Year(glbDtMovimento))
        End If
      End If
    End If
  End Sub


  ''' <summary>
  ''' Runs the shared setup helpers, empties the grid and marks the form so its fields are cleared
  ''' on the first paint.
  ''' </summary>
  Private Sub Form_Load() Handles MyBase.Load
    Call subPoeHelpContexIdObjetos(Me)
    Call supAtribuiPermissaoBotoes(Me)
    Call supCentralizaForm(Me)
    Call supTornaLabelTransparente(Me)

    trgContaContabil.Rows = 0
    Me.Tag = "#LIMPAR#"
  End Sub


  ''' <summary>
  ''' The "#LIMPAR#" tag makes the clearing happen once, on the first paint after load. Later paints
  ''' skip it.
  ''' </summary>
  Private Sub Form_Paint() Handles MyBase.Paint
    If Me.Tag = "#LIMPAR#" Then
      Me.Tag = ""
      Call supLimpaForm(Me)
      Me.KeyPreview = True
    End If
  End Sub


  ''' <summary>
  ''' Drops the group object and closes the grid's data connection when the form goes away.
  ''' </summary>
  Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    Hide()
    clsGrupoUnidadeGestora = Nothing
    Call sugDataGridFechaConexao(trgContaContabil)
  End Sub

  ''' <summary>
  ''' Opens the agency lookup for the bank typed so far. If an agency is chosen, a Tab moves focus
  ''' on and triggers its Leave check.
  ''' </summary>
  Private Sub mskcdAgencia_ButtonClick() Handles mskcdAgencia.ButtonClick

    mskcdAgencia.Text = funConsultaAgencia(Val(mskcdBanco.Text))
    If mskcdAgencia.Text <> "" Then SendKeys("{TAB}", False)

  End Sub

  ''' <summary>
  ''' Resolves the agency name for the typed bank and agency. An empty name is taken as an unknown
  ''' agency, and focus is sent back.
  ''' </summary>
  Private Sub mskCdAgencia_Leave() Handles mskcdAgencia.Leave

    If supValidaCampo(mskcdAgencia) Then

      If supCampoPreenchido(mskcdAgencia) Then
        lbldsAgencia.Caption = funProcuraAgencia(CShort(Val(mskcdBanco.Text)), CShort(Val(mskcdAgencia.Text)))

        If lbldsAgencia.Caption = vbNullString Then
          Call supSMsgBox("Agência inexistente!", MSG_INFORMACAO)
          Call supVoltaCampo(mskcdAgencia)
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Opens the bank lookup. A non-empty result tabs on, so mskcdBanco_Leave validates it.
  ''' </summary>
  Private Sub mskcdBanco_ButtonClick() Handles mskcdBanco.ButtonClick

    mskcdBanco.Text = funConsultaBanco()
    If mskcdBanco.Text <> "" Then SendKeys("{TAB}", False)

  End Sub

  ''' <summary>
  ''' The bank's short name goes into lblContaContabil. An empty name clears the bank code and
  ''' returns focus.
  ''' </summary>
  Private Sub mskcdBanco_Leave() Handles mskcdBanco.Leave

    ' Verifica se o banco existe
    If supValidaCampo(mskcdBanco) Then
      If supCampoPreenchido(mskcdBanco) Then
        lblContaContabil.Caption = funProcuraBanco(CShort(Val(mskcdBanco.Text)))
        If lblContaContabil.Caption = vbNullString Then
          supSMsgBox("M1552 - Banco inexistente!", 64)
          mskcdBanco.Text = vbNullString
          Call supVoltaCampo(mskcdBanco)
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Lets the group object show its lookup and fill mskcdUG with the selection.
  ''' </summary>
  Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
    clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
  End Sub

  ''' <summary>
  ''' Has the group object check mskcdUG and reload its own state, which the queries then use for
  ''' their unit filter.
  ''' </summary>
  Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
    clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False)
  End Sub


  ''' <summary>
  ''' Opens a generic table lookup of current accounts for the chosen bank and agency. The lookup
  ''' helper is driven entirely by the glb variables set here, so all of them must be assigned
  ''' before sugConsultaTabela runs.
  ''' </summary>
  Private Sub mskContaCorrente_ButtonClick() Handles mskContaCorrente.ButtonClick

    ' Platform 1 is reached through a database name, and the other platforms through the
    ' connection string of glbDataBaseCPODBC.
    If glbPlataforma <> 1 Then
      glbConnect = glbDataBaseCPODBC.Connect
      glbNomeDatabase = vbNullString
    Else
      glbConnect = vbNullString
      glbNomeDatabase = glbNomeDataBaseCP
    End If

    glbTituloConsulta = "Conta Corrente"
    glbNomeTabela = "ContaCorrente"
    glbRetorno = "ContaCorrente"
    glbCampo = "@ContaCorrente dgContaCorrente"

    ' Each platform gets its own SQL for the account column. Platform 1 uses IIF/FORMAT and shows
    ' 0 or Null as blank, platform 2 converts the code with CAST/CONVERT, and platform 3 returns
    ' the code as stored.
    If glbPlataforma = 1 Then
      glbSQL = "SELECT Distinct iif((cdContaCorrente = 0 or cdContaCorrente = null), """",VAL(FORMAT(cdContaCorrente, ""##########"")))" & _
                " AS ContaCorrente, dgContaCorrente "
    ElseIf glbPlataforma = 2 Then
      glbSQL = "SELECT Distinct cdContaCorrente,CAST(CONVERT(DECIMAL(11),cdContaCorrente) AS VARCHAR)" & _
               " AS ContaCorrente, dgContaCorrente "
    ElseIf glbPlataforma = 3 Then
      glbSQL = "SELECT distinct cdContaCorrente AS ContaCorrente, dgContaCorrente "
    End If

    glbSQL = glbSQL & " FROM ContaCorrente   "
    glbSQL = glbSQL & " Where cdBanco = " & Val(mskcdBanco.Text)
    glbSQL = glbSQL & " AND cdAgencia = " & Val(mskcdAgencia.Text)

    glbNomeColunas = "[Conta] [Dg]"
    glbTamanhoColunas = "15 5"

    sugConsultaTabela(glbSQL)

    ' The lookup returns its choice in glbItemSelect. It is reset to Null6 after use so a later
    ' lookup does not pick up a stale value.
    If glbItemSelect <> "" Then
      mskContaCorrente.Text = CStr(glbItemSelect)
      glbItemSelect = Null6
      SendKeys("{TAB}", False)
    End If

  End Sub
  ''' <summary>
  ''' Checks that the bank, agency and account exist in ContaCorrente. When they do, the three
  ''' fields are locked and Consulta is enabled. Only the Limpa button unlocks them again.
  ''' </summary>
  Private Sub mskContaCorrente_Leave() Handles mskContaCorrente.Leave

    If supValidaCampo(mskContaCorrente) Then
      If supCampoPreenchido(mskContaCorrente) Then
        mskContaCorrente.Text = mskContaCorrente.Text
        glbSQL = "SELECT * FROM ContaCorrente"
        glbSQL = glbSQL & " WHERE cdBanco = " & Val(mskcdBanco.Text)
        glbSQL = glbSQL & " AND cdAgencia = " & Val(mskcdAgencia.Text)
        glbSQL = glbSQL & " AND cdContaCorrente = " & Val(mskContaCorrente.Text)

        ' A True result from supCreateRecordset ends the check with the fields still editable and
        ' Consulta unchanged.
        If supCreateRecordset(glbSQL, SOMENTE_LEITURA, glbDatabaseCP, glbDataBaseCPODBC, SNAPSHOT, glbPlataforma) Then
          VisualBasic6_Support.Screen6.MousePointer = vbDefault
          Exit Sub
        End If

        If glbSnapShot.EOF Then
          supSMsgBox("Conta Corrente inexistente!", 64)
          supVoltaCampo(mskContaCorrente)
          glbSnapShot.Close()
          Exit Sub
        Else
          glbSnapShot.Close()
          mskcdBanco.Enabled = False
          mskcdAgencia.Enabled = False
          mskContaCorrente.Enabled = False
          sbbButtonBar.ButtonEnabled("Consulta") = True
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Checks the month as soon as the day field takes focus. Values from 1 to 12, or 99, are
  ''' accepted.
  ''' </summary>
  Private Sub mskDia_Enter() Handles mskDia.Enter

    If Val(mskDtMes.Text) <> 99 AndAlso (Val(mskDtMes.Text) < 1 Or Val(mskDtMes.Text) > 12) Then
      supSMsgBox("M1604 - Mês Inválido!", MSG_ATENCAO)
      supVoltaCampo(mskDtMes)
    End If
  End Sub

  ''' <summary>
  ''' Checks the day against the month. With a concrete month, the day must form a real date in
  ''' glbDtMovimento's year, so day 31 with month 4 is rejected. With month 99, only day 99 is
  ''' allowed.
  ''' </summary>
  Private Sub mskDia_Leave() Handles mskDia.Leave

    ' Só continua a critica caso o campo mês esteja preenchido ou 99

    If supValidaCampo(mskDia) Then
      If supCampoPreenchido(mskDtMes) Then
        If supCampoPreenchido(mskDia) Then
          If Val(mskDia.Text) = 99 Then lblDia.Caption = "Todos"

          'Verificando se o dia é válido

          If Val(mskDtMes.Text) <> 99 Then
            If Val(mskDia.Text) <> 99 Then
              locData = Format6(mskDia.Text, "00", 0, 0) & "/" & Format6(mskDtMes.Text, "00", 0, 0) & "/" & CStr(Year(glbDtMovimento))
              If Not IsDate6(locData) Then
                supSMsgBox("M1612 - Dia Inválido!", MSG_ATENCAO)
                supVoltaCampo(mskDia)
                Exit Sub
              End If
            End If
          Else

            If Val(mskDia.Text) <> 99 Then
              supSMsgBox("M1613 - Dia só poderá ser 99!", MSG_ATENCAO)
              supVoltaCampo(mskDia)
            End If
          End If
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Updates the month caption only after the month field passes its checks and is filled.
  ''' </summary>
  Private Sub mskdtMes_Leave() Handles mskDtMes.Leave

    ' Só continua a critica caso o campo mês esteja preenchido ou 99
    If supValidaCampo(mskDtMes) Then
      If supCampoPreenchido(mskDtMes) Then
        VerificaMes()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Runs the query only when bank, agency, account, month and day are all filled. The month and
  ''' day are checked again here because the user can reach the button without leaving those fields.
  ''' </summary>
  Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

    Call DoEvents6()

    If supCampoPreenchido(mskcdBanco) Then
      If supCampoPreenchido(mskcdAgencia) Then
        If supCampoPreenchido(mskContaCorrente) Then
          If supCampoPreenchido(mskDtMes) Then

            If Val(mskDtMes.Text) <> 99 AndAlso (Val(mskDtMes.Text) < 1 Or Val(mskDtMes.Text) > 12) Then
              supSMsgBox("M1604 - Mês Inválido!", MSG_ATENCAO)
              supVoltaCampo(mskDtMes)
              Exit Sub
            End If

            If supCampoPreenchido(mskDia) Then

              If Val(mskDtMes.Text) <> 99 Then
                If Val(mskDia.Text) <> 99 Then
                  ' Builds locData for a concrete month and day. CarregaConsulta uses it for its
                  ' date comparisons.
                  locData = Format6(mskDia.Text, "00", 0, 0) & "/" & Format6(mskDtMes.Text, "00", 0, 0) & "/" & CStr(Year(glbDtMovimento))
                  If Not IsDate6(locData) Then
                    supSMsgBox("M1612 - Dia Inválido!", MSG_ATENCAO)
                    supVoltaCampo(mskDia)
                    Exit Sub
                  End If
                End If
              End If

              glbFuncao = Me.Caption
              glbServico = "Consulta: Banco " & Val(mskcdBanco.Text) & "  Agência " & mskcdAgencia.Text & " Conta Corrente " & _
                          mskContaCorrente.Text & "  Mês " & Val(mskDtMes.Text) & "   Dia " & Val(mskDia.Text)

              ' The query runs only if the request is recorded in the query log. If logging fails,
              ' nothing is loaded.
              If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then

                ' VerificaMes forces the day to 99 when the month is above 12, so it must run
                ' before ConsisteDia and CarregaConsulta read the day.
                Call VerificaMes()

                If Val(mskDia.Text) = 99 Then
                  lblDia.Caption = "Todos"
                End If

                lblDia.Refresh()

                ' Empties the grid before loading, so old rows are not shown while the new query
                ' runs.
                trgContaContabil.Rows = 0
                trgContaContabil.Refresh(0)

                If Val(mskDtMes.Text) < 13 Then Call ConsisteDia()
                Call CarregaConsulta()
              Else
                Exit Sub
              End If
            End If
          End If
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Restores the initial state. Month and day go back to 99 (whole year), the unit field goes back
  ''' to the creation unit with its group reloaded, and the account fields are unlocked while
  ''' Consulta is disabled until a new account is confirmed.
  ''' </summary>
  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

    mskcdBanco.Text = vbNullString
    mskcdAgencia.Text = vbNullString
    mskContaCorrente.Text = vbNullString
    lblContaContabil.Caption = vbNullString
    lbldsAgencia.Caption = vbNullString
    lblDsMesExtenso.Caption = vbNullString
    lblDia.Caption = vbNullString
    lblSaldoAnterior.Caption = vbNullString
    lblDebitos.Caption = vbNullString
    lblCreditos.Caption = vbNullString
    lblSaldoAtual.Caption = vbNullString
    mskDtMes.Text = "99"
    mskDia.Text = "99"

    mskcdUG.Text = glbCdUgCriacao
    mskcdUG.Description = glbdsUGCriacao

    clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
    clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

    mskcdBanco.Enabled = True
    mskcdAgencia.Enabled = True
    mskContaCorrente.Enabled = True
    sbbButtonBar.ButtonEnabled("Consulta") = False

    trgContaContabil.Rows = 0

    supVoltaCampo(mskcdUG)

  End Sub

  ''' <summary>
  ''' Steps the day down within a concrete month. From 99 it jumps to the month's last day, and it
  ''' stops at 1.
  ''' </summary>
  Private Sub spndtDia_DownClick() Handles spndtDia.DownClick

    If Val(mskDtMes.Text) = 0 Or Val(mskDtMes.Text) > 12 Then Exit Sub

    If Val(mskDia.Text) = 99 Then
      ' Last day of the month is found as the 1st of the month, plus one month, minus one day. For
      ' month 4 this gives 01/05 minus a day, which is 30.
      mskDia.Text = Format6(Day(DateAdd6("d", -1, DateAdd6("m", 1, Format6(1, "00", 0, 0) & "/" & Format6(mskDtMes.Text, "00", 0, 0) & "/" & CStr(Year(glbDtMovimento))))), "00", 0, 0)
    ElseIf Val(mskDia.Text) > 1 Then
      mskDia.Text = Val(mskDia.Text) - 1
    End If

  End Sub

  ''' <summary>
  ''' Steps the day up. Once the date becomes invalid, the day turns into 99. For month 4, day 30
  ''' goes to 31, which is invalid, so it becomes 99. Day 99 stays as it is.
  ''' </summary>
  Private Sub spndtDia_UpClick() Handles spndtDia.UpClick


    If Val(mskDtMes.Text) = 0 Or Val(mskDtMes.Text) > 12 Then Exit Sub

    If Val(mskDia.Text) = 99 Then Exit Sub

    mskDia.Text = Val(mskDia.Text) + 1

    If Not IsDate6(Format6(mskDia.Text, "00", 0, 0) & "/" & Format6(mskDtMes.Text, "00", 0, 0) & "/" & CStr(Year(glbDtMovimento))) Then

      ' Se a data não for valida
      ' Assume 99 para o campo
      mskDia.Text = "99"
    End If

  End Sub

  ''' <summary>
  ''' Steps the month down. Anything above 12, such as 99, goes to 12, and the month stops at 1. The
  ''' caption is then refreshed.
  ''' </summary>
  Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick

    If mskDtMes.Text = vbNullString Then Exit Sub

    If Val(mskDtMes.Text) > 12 Then
      mskDtMes.Text = "12"
    ElseIf Val(mskDtMes.Text) > 1 Then
      mskDtMes.Text = Val(mskDtMes.Text) - 1
    End If

    Call VerificaMes()

  End Sub

  ''' <summary>
  ''' Steps the month up. 12 goes to 99, and 99 stays, because neither branch applies to it. The
  ''' month therefore cycles 1 to 12 and then 99.
  ''' </summary>
  Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick

    If Val(mskDtMes.Text) = 12 Then
      mskDtMes.Text = "99"
    ElseIf Val(mskDtMes.Text) < 12 Then
      mskDtMes.Text = Val(mskDtMes.Text) + 1
    End If

    Call VerificaMes()
  End Sub

  ''' <summary>
  ''' Builds the tooltip for the hovered cell of the row given by Row. Column 7 shows the account's
  ''' level and description. Column 8 shows a description of the counterpart, revenue, expense or
  ''' supplier. Column 6 shows the history text together with the document and legal-basis details.
  ''' </summary>
  Private Sub trgContaContabil_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgContaContabil.FetchToolTip

    Dim snpPlanoConta As DAORecordset
    Dim objContainer As New clsContainer
    Dim strSQL As String
    Dim strTexto As String

    strSQL = ""
    strTexto = ""

    ' Points the grid at the hovered row so that ColumnText and Recordset read that row rather
    ' than the current one.
    trgContaContabil.ReferenceRow = Row

    If Col = 7 And Trim(trgContaContabil.ColumnText(Col)) <> "" Then

      strTexto = trgContaContabil.ColumnText(Col) & " - "

      ' The account description is looked up only for a positive account code. Otherwise the
      ' tooltip is just the code followed by " - ".
      If trgContaContabil.Recordset![cdContaContabil].Value > 0 Then

        strSQL = "SELECT PC.cdNivelContabil, PCO.dsConta" & _
                 " FROM PPAPlanoConta PC JOIN PPAPlanoContaOcorrencia PCO ON (PC.cdContaContabil = PCO.cdContaContabil)" & _
                 " WHERE PC.cdContaContabil = " & Val(trgContaContabil.ColumnText(Col))

        If Not clsGrupoUnidadeGestora.Consolidado Then
          strSQL = strSQL & " AND (PCO.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
          strSQL = strSQL & " OR (PCO.cdUGVinculada = 9999"
          strSQL = strSQL & " AND PC.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"

        End If

        Call CarregaSQL_PA(strSQL, objContainer, False)

        If Not objContainer.EOF Then
          strTexto = strTexto & objContainer.FieldByName("cdNivelContabil").AsString
          strTexto = strTexto & "   " & objContainer.FieldByName("dsConta").AsString
        End If

        objContainer = Nothing

      End If
      Value = strTexto

    End If

    If Col = 8 And Trim(trgContaContabil.ColumnText(Col)) <> "" Then

      strTexto = trgContaContabil.ColumnText(Col) & " - "

      ' Only one source is used, checked in this order: counterpart, revenue, expense, then
      ' supplier. The first positive code wins.
      If trgContaContabil.Recordset![cdContrapartida].Value > 0 Then
        strTexto = strTexto & funBuscaContaContabil(CInt(Val(trgContaContabil.ColumnText(Col))), 9999, False, #12/30/1899#, False)
      ElseIf trgContaContabil.Recordset![cdReceita].Value > 0 Then
        strTexto = strTexto & funBuscadsReceita(CInt(Val(trgContaContabil.ColumnText(Col))), CInt(trgContaContabil.Recordset![cdUnidadeGestora].Value), False)
      ElseIf trgContaContabil.Recordset![cdDespesa].Value > 0 Then

        strSQL = "SELECT dsCatEconomica FROM Despesa Desp JOIN QueryCatEconomica CatEco ON (Desp.idNaturezaDespesa = CatEco.idNaturezaDespesa) WHERE cdDespesa = " & Val(trgContaContabil.ColumnText(Col))

        If Not clsGrupoUnidadeGestora.Consolidado Then
          strSQL = strSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' The container was released after the column 7 lookup, so it is recreated before this
        ' query.
        VB6SpecialMethods.AutoNew6(objContainer)
        Call CarregaSQL_Mvto(strSQL, objContainer, False)

        ' An expense code not found in Despesa is searched again in DespesaSecundaria, using a new
        ' container.
        If objContainer.EOF Then

          objContainer = Nothing

          strSQL = "SELECT dsCatEconomica FROM DespesaSecundaria DespSec JOIN QueryCatEconomica CatEco ON (DespSec.idNaturezaDespesa = CatEco.idNaturezaDespesa) WHERE cdDespesaSecundaria = " & Val(trgContaContabil.ColumnText(Col))

          If Not clsGrupoUnidadeGestora.Consolidado Then
            strSQL = strSQL & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
          End If

          VB6SpecialMethods.AutoNew6(objContainer)
          Call CarregaSQL_Mvto(strSQL, objContainer, False)
        End If

        If Not objContainer.EOF Then
          ' If the expense mask cannot be built, the method ends without setting Value for column
          ' 8.
          If Not funMascaraDespesa(CInt(Val(trgContaContabil.ColumnText(Col)))) Then
            Exit Sub
          End If

          strTexto = strTexto & Trim(glbMascDespesaOU) & "." & Trim(glbMascDespesaFun.Value) & "." & _
                     Trim(glbMascDespesaPA.Value) & "." & Trim(glbMascDespesaCat.Value)

          strTexto = strTexto & "  " & objContainer.FieldByName("dsCatEconomica").AsString

        End If

        objContainer = Nothing

      ElseIf trgContaContabil.Recordset![cdFornecedor].Value > 0 Then
        strTexto = strTexto & modIAFinanceiro.funBuscaFornecedor(CInt(Val(trgContaContabil.ColumnText(Col))), CInt(Val(mskcdUG.Text)), False)
      End If
      Value = strTexto

    End If

    ' Column 6 gets a detailed tooltip when its text is longer than 19 characters, or when the row
    ' has a document number (column 13), a legal-basis number (column 17) or a text in column 14.
    If Col = 6 And (Len6(Trim(trgContaContabil.ColumnText(Col))) > 19 Or Val(trgContaContabil.ColumnText(13)) > 0 Or Val(trgContaContabil.ColumnText(17)) > 0 Or Trim(trgContaContabil.ColumnText(14)) <> "") Then
      trgContaContabil.ReferenceRow = Row
      strTexto = ""
      If Trim(trgContaContabil.ColumnText(6)) <> "" Then
        strTexto = trgContaContabil.ColumnText(6)
      End If

      If Val(trgContaContabil.ColumnText(13)) > 0 Then
        ' Column 15 picks the label put before the number in column 13. Type 2 reads "Ordem
        ' Bancária" or "Borderô" depending on glbUsaOrdemBancaria. A period closes the line only
        ' when column 14 is empty, because otherwise the next block appends " de ...".
        Select Case Val(trgContaContabil.ColumnText(15))
          Case 1
            If strTexto <> "" Then
              strTexto = strTexto & ControlChars.CrLf & "Cheque Nº " & trgContaContabil.ColumnText(13)
            Else
              strTexto = "Cheque Nº " & trgContaContabil.ColumnText(13)
            End If

            If trgContaContabil.ColumnText(14) = "" Then
              strTexto = strTexto & "."
            End If

          Case 2
            If strTexto <> "" Then
              If glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuProcessaRetornoOBE Then
                strTexto = strTexto & ControlChars.CrLf & "Ordem Bancária Nº " & trgContaContabil.ColumnText(13)
              Else
                strTexto = strTexto & ControlChars.CrLf & "Borderô Nº " & trgContaContabil.ColumnText(13)
              End If

            Else
              If glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuProcessaRetornoOBE Then
                strTexto = "Ordem Bancária Nº " & trgContaContabil.ColumnText(13)
              Else
                strTexto = "Borderô Nº " & trgContaContabil.ColumnText(13)
              End If

            End If

            If trgContaContabil.ColumnText(14) = "" Then
              strTexto = strTexto & "."
            End If

          Case 3
            If strTexto <> "" Then
              strTexto = strTexto & ControlChars.CrLf & "OP Nº " & trgContaContabil.ColumnText(13)
            Else
              strTexto = "OP Nº " & trgContaContabil.ColumnText(13)
            End If

            If trgContaContabil.ColumnText(14) = "" Then
              strTexto = strTexto & "."
            End If

          Case 4
            If strTexto <> "" Then
              strTexto = strTexto & ControlChars.CrLf & "Nota de Reserva Nº " & trgContaContabil.ColumnText(13)
            Else
              strTexto = "Nota de Reserva Nº " & trgContaContabil.ColumnText(13)
            End If

            If trgContaContabil.ColumnText(14) = "" Then
              strTexto = strTexto & "."
            End If

          Case 5
            If strTexto <> "" Then
              strTexto = strTexto & ControlChars.CrLf & "Documento Nº " & trgContaContabil.ColumnText(13)
            Else
              strTexto = "Documento Nº " & trgContaContabil.ColumnText(13)
            End If

            If trgContaContabil.ColumnText(14) = "" Then
              strTexto = strTexto & "."
            End If
        End Select
      End If

      ' With a document number, column 14 continues the same line as " de ...". Without one, it
      ' starts its own "Documento de" line.
      If trgContaContabil.ColumnText(14) <> "" Then
        If strTexto <> "" Then
          If Val(trgContaContabil.ColumnText(13)) > 0 Then
            strTexto = strTexto & " de " & trgContaContabil.ColumnText(14) & "."
          Else
            strTexto = strTexto & ControlChars.CrLf & "Documento de " & trgContaContabil.ColumnText(14) & "."
          End If

        Else
          strTexto = "Documento de " & trgContaContabil.ColumnText(14) & "."
        End If
      End If

      If Val(trgContaContabil.ColumnText(17)) > 0 Then

        If strTexto <> "" Then
          strTexto = strTexto & ControlChars.CrLf & "Fundamento Legal Nº " & trgContaContabil.ColumnText(17) & "   Tipo: "
        Else
          strTexto = "Fundamento Legal Nº " & trgContaContabil.ColumnText(17) & "   Tipo: "
        End If

        ' Column 16 selects the legal-basis type shown, and column 18 supplies the ementa. Type
        ' values other than 1, 2, 3, 4 and 9 leave the line ending in "Tipo: ".
        Select Case Val(trgContaContabil.ColumnText(16))
          Case 1
            strTexto = strTexto & "1-Decreto   Ementa: " & trgContaContabil.ColumnText(18) & "."
          Case 2
            strTexto = strTexto & "2-Portaria   Ementa: " & trgContaContabil.ColumnText(18) & "."
          Case 3
            strTexto = strTexto & "3-Resolução   Ementa: " & trgContaContabil.ColumnText(18) & "."
          Case 4
            strTexto = strTexto & "4-Edital   Ementa: " & trgContaContabil.ColumnText(18) & "."
          Case 9
            strTexto = strTexto & "9-Outros   Ementa: " & trgContaContabil.ColumnText(18) & "."
        End Select
      End If

      ' The tooltip is cut to 255 characters.
      Value = Strings.Left(strTexto, 255)
    End If

    ' When the row has no legal-basis number, movement types 401 to 414 fetch it from the
    ' movimento row whose nrSequencia is in column 19. The result replaces any Value built above
    ' for this column.
    If Col = 6 AndAlso Val(trgContaContabil.ColumnText(17)) = 0 Then
      Select Case Val(trgContaContabil.ColumnText(20))
        Case 401 To 414
          strTexto = ""

          glbSQL = "SELECT idfundamentolegal, nrfundamentolegal, cdementa FROM movimento "
          glbSQL &= " WHERE nrSequencia = " & Val(trgContaContabil.ColumnText(19))
          If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL &= " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
          End If
          ' A True result from supCreateRecordset ends the method with the tooltip left as it was
          ' before this block.
          If supCreateRecordset(glbSQL, SOMENTE_LEITURA, glbDatabaseMvto, glbDatabaseMvtoODBC, SNAPSHOT, glbPlataforma, snpPlanoConta) Then Exit Sub

          If Not snpPlanoConta.EOF Then
            strTexto = strTexto & "Fundamento Legal Nº " & snpPlanoConta![nrFundamentoLegal].Value & "   Tipo: "

            Select Case snpPlanoConta![idFundamentoLegal].Value
              Case 1
                strTexto = strTexto & "1-Decreto   Ementa: " & snpPlanoConta![cdEmenta].Value & "."
              Case 2
                strTexto = strTexto & "2-Portaria   Ementa: " & snpPlanoConta![cdEmenta].Value & "."
              Case 3
                strTexto = strTexto & "3-Resolução   Ementa: " & snpPlanoConta![cdEmenta].Value & "."
              Case 4
                strTexto = strTexto & "4-Edital   Ementa: " & snpPlanoConta![cdEmenta].Value & "."
              Case 9
                strTexto = strTexto & "9-Outros   Ementa: " & snpPlanoConta![cdEmenta].Value & "."
            End Select
          End If

          snpPlanoConta.Close()
          Value = Strings.Left(strTexto, 255)
      End Select
    End If

  End Sub

  ''' <summary>
  ''' Key code 9 is Tab, so tabbing out of the grid clears the form.
  ''' </summary>
  Private Sub trgContaContabil_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgContaContabil.KeyDown
    Select Case KeyCode

      Case 9
        Call supLimpaForm(Me)

    End Select
  End Sub

  Private Sub VerificaMes()
    If Val(mskDtMes.Text) < 13 Then
      lblDsMesExtenso.Caption = funPeriodoExtenso(CShort(mskDtMes.Text), CShort(mskDtMes.Text), "/")
    Else
      lblDsMesExtenso.Caption = "Todos/" & Year(glbDtMovimento)
      mskDia.Text = "99"
    End If

  End Sub
  ''' <summary>
  ''' Returns the Bacen code of the bank picked in the lookup, or an empty string when nothing is
  ''' picked. The caller uses the empty string to decide whether to tab on.
  ''' </summary>
  Private Function funConsultaBanco() As String
    Dim BancoServico As IBancoServico = New BancoServico(False)
    Dim banco As BancoViewModel

    banco = BancoServico.Consultar(False, glbDataBasePAODBC)
    If banco IsNot Nothing Then
      Return banco.CodigoBacen
    Else
      Return ""
    End If
  End Function

  ''' <summary>
  ''' Returns the bank's short name, or an empty string for an unknown code. mskcdBanco_Leave treats
  ''' the empty string as "bank does not exist".
  ''' </summary>
  Private Function funProcuraBanco(ByVal parBanco As Short) As String
    Dim BancoServico As IBancoServico = New BancoServico(False)
    Dim banco As BancoViewModel

    banco = BancoServico.ObterPorCodigo(parBanco, glbDataBasePAODBC)

    If banco IsNot Nothing Then
      Return banco.NomeReduzido
    Else
      Return ""
    End If
  End Function

  ''' <summary>
  ''' Returns the code of the agency chosen for the given bank, or an empty string when none is
  ''' chosen.
  ''' </summary>
  Private Function funConsultaAgencia(ByVal parBanco As Short) As String

    Dim AgenciaServico As AgenciaServico = New AgenciaServico(False)
    Dim agencia As AgenciaViewModel

    agencia = funArgumentosDePesquisa(parBanco, False)

    If agencia IsNot Nothing Then
      Return agencia.Codigo
    Else
      Return ""
    End If
  End Function

  ''' <summary>
  ''' Returns the agency name for the bank and agency pair, or an empty string when the pair is not
  ''' found, which mskCdAgencia_Leave reports as a missing agency.
  ''' </summary>
  Private Function funProcuraAgencia(ByVal parBanco As Short, ByVal parAgencia As Short) As String

    Dim AgenciaServico As AgenciaServico = New AgenciaServico(False)
    Dim agencia As AgenciaViewModel

    agencia = AgenciaServico.ObterAgencia(parBanco, parAgencia, glbDataBasePAODBC)

    If agencia IsNot Nothing Then
      Return agencia.Nome
    Else
      Return ""
    End If

  End Function

End Class
