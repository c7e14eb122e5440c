' Reads aggregated balances from the DATAVIEW_SALDO_DESPESA view and the
' Movimento/MovimentoEstorno tables and turns them into Decimal totals, QuerySaldoDespesa objects
' or a yes/no balance check. Each public method builds one SQL string by concatenating its
' filters, runs it through supConsultaSQL or supValorSQL on the caller's DAODatabase, and reads
' the result. ObterSaldoDespesa and ObterSomaSaldoDotacao hand their recordsets to private
' MapToModel helpers, which close them. CalculaSaldoDespesaFuturo runs two queries in sequence,
' checking the balance up to the movement date before checking later dates. The class keeps no
' state between calls.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary

Public Class QuerySaldoDespesaDao
    Implements IQuerySaldoDespesaDao

    ''' <summary>
    ''' Adds one cumulative sum per month from DeJanAteMesDtMovimento through 12, each covering
    ''' months 1 up to that month. For example, a start of 10 runs three queries (months 1–10, 1–11
    ''' and 1–12) and returns the sum of their three results. A start above 12 skips the loop and
    ''' returns 0.
    ''' </summary>
    Public Function ObterSaldo(cdUnidadeGestora As Short, cdDespesa As Integer, DeJanAteMesDtMovimento As Integer, dB As VBLibrary.DAODatabase) As Decimal Implements IQuerySaldoDespesaDao.ObterSaldo
        Dim regSaldoAteMes As VBLibrary.DAORecordset = Nothing
        Dim vlretorno As Decimal = 0
        For iMesDtMovimento As Integer = DeJanAteMesDtMovimento To 12
            supConsultaSQL("Select Sum(vlTotalDeCreditosMenosEstorno) AS Saldo " &
                               "FROM DATAVIEW_SALDO_DESPESA " &
                               "WHERE cdUnidadeGestora = " & cdUnidadeGestora &
                               " AND Month(dtMovimento) between 1 and " & iMesDtMovimento &
                               " AND cdDespesa = " & cdDespesa, 512, dB, regSaldoAteMes)

            ' Months with no matching row add nothing; the recordset is closed on every pass so
            ' the same variable can receive the next month's query.
            If Not regSaldoAteMes.EOF Then
                vlretorno = vlretorno + regSaldoAteMes("Saldo").Value
            End If
            regSaldoAteMes.Close()
        Next
        Return vlretorno
    End Function
    ''' <summary>
    ''' Builds one aggregate row for the expense up to dtMovimento and maps it through
    ''' MapToModelSaldoDespesa, which returns Nothing when no row comes back.
    ''' </summary>
    Public Function ObterSaldoDespesa(TipoOperacao As Short, prefeitura As String, cdUnidadeGestora As Short,
                                      cdDespesa As Integer, dtMovimento As Date, dB As VBLibrary.DAODatabase) As QuerySaldoDespesa Implements IQuerySaldoDespesaDao.ObterSaldoDespesa
        Dim regSqlCreditoExtraord As VBLibrary.DAORecordset = Nothing
        Dim sqlSaldoDespesa As String = ""

        sqlSaldoDespesa = "Select Sum(vlOrcadoMenosEstorno) AS Orcado, "

        ' When TipoOperacao is 1 and the prefeitura/year exception does not apply, Suplementado
        ' counts only entries in the same month as dtMovimento and not after it. Otherwise it sums
        ' every entry up to dtMovimento, because the outer WHERE already caps the date.
        If TipoOperacao = 1 And
            Not ((prefeitura = "RS" Or prefeitura = "SP") And Year(dtMovimento) >= 2004) Then

            sqlSaldoDespesa = sqlSaldoDespesa & "Sum(IIF(MONTH(dtMovimento) = " & Month(dtMovimento) & " and dtMovimento <= " & FormatacaoStrings.fugAjustaConsultaSQLComData(dtMovimento) & ", vlCreditoSuplementarMenosEstorno,0)) As Suplementado, "

        Else
            sqlSaldoDespesa = sqlSaldoDespesa & "Sum(vlCreditoSuplementarMenosEstorno) As Suplementado, "
        End If

        ' The same month-only rule applies to CreditoExtraord, but only for TipoOperacao 3.
        If TipoOperacao = 3 And
            Not ((prefeitura = "RS" Or prefeitura = "SP") And Year(dtMovimento) >= 2004) Then
            sqlSaldoDespesa = sqlSaldoDespesa & "Sum(IIF(MONTH(dtMovimento) = " & Month(dtMovimento) & " And dtMovimento <= " & FormatacaoStrings.fugAjustaConsultaSQLComData(dtMovimento) & ", vlCreditoExtraordinarioMenosEstorno,0)) As CreditoExtraord, "

        Else
            sqlSaldoDespesa = sqlSaldoDespesa & "SUM(vlCreditoExtraordinarioMenosEstorno) As CreditoExtraord, "

        End If

        ' The same month-only rule applies to CreditoEspecial, but only for TipoOperacao 2.
        ' Because each operation type restricts just one column, at most one of the three columns
        ' is month-limited.
        If TipoOperacao = 2 And
            Not ((prefeitura = "RS" Or prefeitura = "SP") And Year(dtMovimento) >= 2004) Then

            sqlSaldoDespesa = sqlSaldoDespesa & "Sum(IIF(MONTH(dtMovimento) = " & Month(dtMovimento) & " And dtMovimento <= " & FormatacaoStrings.fugAjustaConsultaSQLComData(dtMovimento) & ", vlCreditoEspecialMenosEstorno,0)) As CreditoEspecial, "

        Else
            sqlSaldoDespesa = sqlSaldoDespesa & "SUM(vlCreditoEspecialMenosEstorno) As CreditoEspecial, "

        End If

        ' SaldoOrcado is the last column in the select list and has no trailing comma, so FROM can
        ' follow directly.
        sqlSaldoDespesa = sqlSaldoDespesa & "SUM(vlSaldoDisponivel) As SaldoOrcado "

        sqlSaldoDespesa = sqlSaldoDespesa & "From DATAVIEW_SALDO_DESPESA " &
                                            "Where cdUnidadeGestora = " & cdUnidadeGestora
        sqlSaldoDespesa = sqlSaldoDespesa & " And dtMovimento <= " & FormatacaoStrings.fugAjustaConsultaSQLComData(dtMovimento) & " "

        sqlSaldoDespesa = sqlSaldoDespesa & " AND CdDespesa = " & cdDespesa
        supConsultaSQL(sqlSaldoDespesa, 512, dB, regSqlCreditoExtraord)

        Return MapToModelSaldoDespesa(regSqlCreditoExtraord, dB)
    End Function

    ''' <summary>
    ''' Sums vlSaldoDisponivel over all dates for the unit and expense. The result is returned in
    ''' the first constructor slot of QuerySaldoDespesa, with the other slots set to 0.
    ''' </summary>
    Public Function ObterSomaSaldoDotacao(cdUnidadeGestora As Short, cdDespesa As Integer, Db As VBLibrary.DAODatabase) As QuerySaldoDespesa Implements IQuerySaldoDespesaDao.ObterSomaSaldoDotacao
        Dim regSaldoAteMes As VBLibrary.DAORecordset = Nothing
        Dim sqlSelect As String = "SELECT Sum(vlSaldoDisponivel) as SomaSaldoDotacao " &
                               "FROM DATAVIEW_SALDO_DESPESA " &
                               "WHERE cdUnidadeGestora = " & cdUnidadeGestora & " " &
                               "AND cdDespesa = " & cdDespesa

        supConsultaSQL(sqlSelect, 512, Db, regSaldoAteMes)

        Return MapToModelSomaSaldoDotacao(regSaldoAteMes, Db)

    End Function

    ''' <summary>
    ''' Returns the blocked amount as the movement's value minus the total of its reversals in
    ''' MovimentoEstorno. COALESCE turns a movement with no reversals into a subtraction of 0. The
    ''' row is matched by unit, sequence number and movement type, and only SaldoBloqueado is
    ''' filled.
    ''' </summary>
    Private Function RetornaValorBloqueado(ByVal parCdUnidadeGestora As Short, ByVal parnrSequenciaBloqueio As Integer, parEnuHistoricoPadrao As Integer, ByVal parBd As VBLibrary.DAODatabase) As QuerySaldoDespesa Implements IQuerySaldoDespesaDao.RetornaValorBloqueado
        Dim querySaldoDespesaBloqueios As New QuerySaldoDespesa
        Dim Condicao As String = "SELECT vlMovimento - COALESCE((SELECT SUM(vlMovimento) FROM MovimentoEstorno"
        Condicao = Condicao & "                       WHERE MovimentoEstorno.cdUnidadeGestora = Movimento.cdUnidadeGestora AND MovimentoEstorno.nrSequencia = Movimento.nrSequencia),0) vlMovimento"
        Condicao = Condicao & "  FROM Movimento"
        Condicao = Condicao & " WHERE Movimento.cdUnidadeGestora = " & parCdUnidadeGestora
        Condicao = Condicao & "   AND Movimento.nrSequencia = " & parnrSequenciaBloqueio
        Condicao = Condicao & "   AND Movimento.cdTipoMovimento = " & parEnuHistoricoPadrao
        querySaldoDespesaBloqueios.SaldoBloqueado = supValorSQL(Condicao, 512, parBd, "vlMovimento", 0)
        Return querySaldoDespesaBloqueios
    End Function

    ''' <summary>
    ''' Returns False if the movement would make the expense balance negative on the movement date
    ''' or on any later date. In that case it fills parMensagemRetorno and, if requested, shows it.
    ''' It also returns False when a query fails, leaving the message untouched.
    ''' </summary>
    Public Function CalculaSaldoDespesaFuturo(ByVal parCdUG As Integer, ByVal parCdDespesaPrincipal As Integer, ByVal parCdDespesaSecundaria As Integer, ByVal pardtMovimento As Date, ByVal parvlMovimento As Decimal, ByVal parVlReservado As Decimal,
                                               ByVal parMostrarMensagem As Boolean, ByVal parDb As VBLibrary.DAODatabase, Optional ByRef parMensagemRetorno As String = "") As Boolean Implements IQuerySaldoDespesaDao.CalculaSaldoDespesaFuturo

        Dim sqlSaldoDespesa As String = ""
        Dim regSaldoDespesa As VBLibrary.DAORecordset = Nothing
        Dim vlSaldoAte As Decimal = 0
        Dim where As String = ""

        ' A positive principal code filters by cdDespesa; otherwise the secondary code is used.
        ' The same fragment is reused in both queries.
        If parCdDespesaPrincipal > 0 Then
            where = " and cdDespesa = " & parCdDespesaPrincipal
        Else
            where = " and cdDespesaSecundaria = " & parCdDespesaSecundaria
        End If

        If Not supConsultaSQL("Select Isnull(Sum(vlSaldoDisponivel),0) as vlSaldoAte " &
                              " from DATAVIEW_SALDO_DESPESA  " &
                              " where cdUnidadeGestora = " & parCdUG & where &
                              "   and dtMovimento <= " & FormatacaoStrings.fugAjustaConsultaSQLComData(pardtMovimento),
                              512,
                              parDb, regSaldoDespesa) Then
            Return False
        End If
        vlSaldoAte = CDec(regSaldoDespesa.Fields("vlSaldoAte").Value)
        regSaldoDespesa.Close()

        ' Reserved value counts as available. For example, a balance of 100, a reservation of 20
        ' and a movement of 150 gives 150 > 120, and the message reports a shortfall of (120 −
        ' 150) × −1 = 30,00.
        If parvlMovimento > vlSaldoAte + parVlReservado Then
            ' The message shows the secondary code whenever it is positive, even when the query
            ' filtered by the principal code.
            If parCdDespesaSecundaria > 0 Then
                parMensagemRetorno = "Valor do movimento excederá o Saldo da Despesa " & "(" & parCdDespesaSecundaria & ")" & " no dia " &
                                     pardtMovimento & ", deixando-a negativa em R$ " &
                                     VBLibrary.VB6Methods.Format6(((vlSaldoAte + parVlReservado) - parvlMovimento) * (-1), "#####,###,##0.00", 0, 0) & "."
            Else
                parMensagemRetorno = "Valor do movimento excederá o Saldo da Despesa " & "(" & parCdDespesaPrincipal & ")" & " no dia " &
                                    pardtMovimento & ", deixando-a negativa em R$ " &
                                    VBLibrary.VB6Methods.Format6(((vlSaldoAte + parVlReservado) - parvlMovimento) * (-1), "#####,###,##0.00", 0, 0) & "."

            End If
            If parMostrarMensagem = True Then
                supSMsgBox(parMensagemRetorno, 64)
            End If
            Return False
        End If

        'Me trouxe o saldo em vlSaldoFuturo

        sqlSaldoDespesa = "coalesce((Select sum(SA.vlSaldoDisponivel) "
        ' This correlated subquery is the running balance of all rows dated before each later date
        ' SF.dtMovimento. COALESCE makes it 0 when there are none.
        sqlSaldoDespesa = sqlSaldoDespesa & "from DATAVIEW_SALDO_DESPESA  SA "
        sqlSaldoDespesa = sqlSaldoDespesa & "Where SA.cdUnidadeGestora = " & parCdUG
        sqlSaldoDespesa = sqlSaldoDespesa & where
        sqlSaldoDespesa = sqlSaldoDespesa & "  and SA.dtMovimento < SF.dtMovimento), 0)"

        ' The day's own total plus the reservation minus the movement is added to that running
        ' balance, giving the projected balance at the end of that day.
        sqlSaldoDespesa = sqlSaldoDespesa & " + cast(sum(SF.vlSaldoDisponivel)"
        sqlSaldoDespesa = sqlSaldoDespesa & " + " & supConverteNumeroFormatoAmericano(parVlReservado)
        sqlSaldoDespesa = sqlSaldoDespesa & " - " & supConverteNumeroFormatoAmericano(parvlMovimento) & " as money)"


        ' Only later dates whose projected balance is below zero survive the HAVING clause.
        ' Ordering by date puts the earliest such day first, and that first row is the only one
        ' read.
        If Not supConsultaSQL("Select SF.dtMovimento, " & sqlSaldoDespesa & " as vlSaldoFuturo" &
                               " from DATAVIEW_SALDO_DESPESA  SF " &
                               " where SF.cdUnidadeGestora = " & parCdUG & where &
                               "   and SF.dtMovimento > " & FormatacaoStrings.fugAjustaConsultaSQLComData(pardtMovimento) & " " &
                               " group by SF.dtMovimento" &
                               " having " & sqlSaldoDespesa & " < 0" &
                               " order by dtMovimento", 512,
                               parDb, regSaldoDespesa) Then

            Return False
        End If

        ' An empty result means no later day goes negative, so execution falls through to return
        ' True.
        If Not regSaldoDespesa.EOF Then
            If regSaldoDespesa.Fields("vlSaldoFuturo").Value < 0 Then
                If parCdDespesaSecundaria > 0 Then
                    parMensagemRetorno = "Valor do movimento excederá o Saldo da Despesa " & "(" & parCdDespesaSecundaria & ")" & " no dia " &
                            regSaldoDespesa.Fields("dtMovimento").Value & ", deixando-a negativa em R$ " &
                            VBLibrary.VB6Methods.Format6(regSaldoDespesa.Fields("vlSaldoFuturo").Value * (-1), "#####,###,##0.00", 0, 0) & "!"
                Else
                    parMensagemRetorno = "Valor do movimento excederá o Saldo da Despesa " & "(" & parCdDespesaPrincipal & ")" & " no dia " &
                         regSaldoDespesa.Fields("dtMovimento").Value & ", deixando-a negativa em R$ " &
                         VBLibrary.VB6Methods.Format6(regSaldoDespesa.Fields("vlSaldoFuturo").Value * (-1), "#####,###,##0.00", 0, 0) & "!"
                End If
                If parMostrarMensagem = True Then
                    supSMsgBox(parMensagemRetorno, 64)
                End If
                ' The recordset is closed before the early return as well, because the close at
                ' the end of the method is skipped on this path.
                regSaldoDespesa.Close()
                Return False
            End If
        End If
        regSaldoDespesa.Close()

        Return True

    End Function

    ''' <summary>
    ''' Closes the recordset on both branches, so callers must not reuse it. Query columns go into
    ''' constructor positions two through six, and the first and last positions are 0.
    ''' </summary>
    Private Function MapToModelSaldoDespesa(recordSet As VBLibrary.DAORecordset, dB As VBLibrary.DAODatabase) As QuerySaldoDespesa

        If Not recordSet.EOF Then
            Dim saldoDespesa = New QuerySaldoDespesa(0,
                                                     recordSet.Fields("Orcado").Value,
                                                     recordSet.Fields("Suplementado").Value,
                                                     recordSet.Fields("CreditoExtraord").Value,
                                                     recordSet.Fields("CreditoEspecial").Value,
                                                     recordSet.Fields("SaldoOrcado").Value,
                                                     0)

            recordSet.Close()
            Return saldoDespesa
        Else
            recordSet.Close()
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Like MapToModelSaldoDespesa, but only the first constructor position gets a value
    ''' (SomaSaldoDotacao) and the rest are 0. It returns Nothing if the recordset has no row.
    ''' </summary>
    Private Function MapToModelSomaSaldoDotacao(recordSet As VBLibrary.DAORecordset, dB As VBLibrary.DAODatabase) As QuerySaldoDespesa

        If Not recordSet.EOF Then
            Dim somaSaldoDotacao = New QuerySaldoDespesa(recordSet.Fields("SomaSaldoDotacao").Value,
                                                     0,
                                                     0,
                                                     0,
                                                     0,
                                                     0,
                                                     0)

            recordSet.Close()
            Return somaSaldoDotacao
        Else

            recordSet.Close()
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Sums the liquidation, commitment, payment and reservation balances of one sub-commitment up
    ''' to parDtMovimento, filtered to rows with idEmpenho = 1. Single quotes in the commitment
    ''' number are doubled before it goes into the SQL literal.
    ''' </summary>
    Public Function ObterSaldoPorEmpenho(ByVal parCdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parnrSequenciaSubempenho As Integer, ByVal parDtMovimento As Date, ByVal parBd As VBLibrary.DAODatabase) As QuerySaldoDespesa Implements IQuerySaldoDespesaDao.ObterSaldoPorEmpenho
        Dim saldoEmpenho As New QuerySaldoDespesa
        Dim regSaldos As VBLibrary.DAORecordset = Nothing
        Dim sql As VBLibrary.AutoStringBuilder = String.Empty
        supConsultaSQL("SELECT SUM(vlEmLiquidacaoDisponivel) vlEmLiquidacaoDisponivel, " &
                       "       SUM(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao) vlLiquidadocomEmLiquidacao, " &
                       "       SUM(vlEmpenhadoLiquido) vlEmpenhadoLiquido, " &
                       "       SUM(vlPagoMenosEstorno) vlPagoMenosEstorno, " &
                       "       SUM(vlReservaDeDotacaoMenosEstorno) vlReservaDeDotacaoMenosEstorno " &
                       "  FROM DATAVIEW_SALDO_DESPESA" &
                       $" WHERE cdUnidadeGestora = {parCdUnidadeGestora}" &
                       $"   AND dtAnoEmissao = ${pardtAnoEmissao}" &
                       $"   AND nrEmpenho = '{Replace(parnrEmpenho, "'", "''")}' " &
                       "    AND idEmpenho = 1" &
                       $"   AND nrSequenciaSubempenho = ${parnrSequenciaSubempenho}" &
                      "    AND dtMovimento <= " & FormatacaoStrings.fugAjustaConsultaSQLComData(parDtMovimento), 512, parBd, regSaldos)

        saldoEmpenho.SaldoEmLiquidacaoDisponivel = regSaldos.Fields("vlEmLiquidacaoDisponivel").Value
        ' vlLiquidadocomEmLiquidacao is computed in SQL as the amount in liquidation minus the
        ' amount liquidated from it, both net of reversals.
        saldoEmpenho.SaldoLiquidadoDisponivel = regSaldos.Fields("vlLiquidadocomEmLiquidacao").Value
        saldoEmpenho.SaldoEmpenhadoLiquido = regSaldos.Fields("vlEmpenhadoLiquido").Value
        saldoEmpenho.SaldoPagoMenosEstorno = regSaldos.Fields("vlPagoMenosEstorno").Value
        saldoEmpenho.SaldoReservaDeDotacaoMenosEstorno = regSaldos.Fields("vlReservaDeDotacaoMenosEstorno").Value

        Return saldoEmpenho
    End Function

    ''' <summary>
    ''' The class holds no resources of its own, so disposal only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
