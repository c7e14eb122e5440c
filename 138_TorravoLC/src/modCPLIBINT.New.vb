Imports SULibrary

Partial Public Module modCPLIBINT

    ''' <summary>
    ''' The balance of a CP expense (CP's database open in glbDatabaseMvto) for a reservation of
    ''' parVlMovimento on pardtMovimento: its SaldoDespesa balance up to the date's month, or the
    ''' year's when that is less (the same sums the PCASP reservation reads), plus what the process
    ''' already holds reserved for it (parVlReservado). When the movement would leave the expense
    ''' negative on the date or on a later day (funCalculaSaldoDespesaFuturo), parInSaldoNegativo
    ''' comes back True with the reason in parMensagemRetorno (shown when parMostrarMensagem). An
    ''' expense CP does not hold gives 0.
    ''' </summary>
    Public Function funIntVerSaldoDespesa(ByVal parcdDespesa As Integer, ByVal pardtMovimento As Date, ByVal parVlMovimento As Decimal, ByRef parInSaldoNegativo As Boolean, ByVal parVlReservado As Decimal, ByVal parMostrarMensagem As Boolean, Optional ByRef parMensagemRetorno As String = "", Optional ByVal parTipoMensagem As Integer = vbExclamation) As Decimal
        Dim rsDespesa As DAORecordset = Nothing
        Dim rsSaldo As DAORecordset = Nothing
        Dim cdDespesaPrincipal As Integer = parcdDespesa
        Dim cdDespesaSecundaria As Integer = 0
        Dim cdUG As Short
        Dim vlSaldo As Decimal = 0

        parInSaldoNegativo = False
        parMensagemRetorno = ""

        ' A principal expense, or else a secondary one (its principal, itself and the UG from the split row).
        If Not supConsultaSQLParametros("SELECT cdUnidadeGestora FROM DATAVIEW_DESPESA WHERE cdDespesa = ?", glbDatabaseMvtoODBC, rsDespesa, parcdDespesa) Then Return 0
        If rsDespesa.EOF Then
            rsDespesa.Close()
            If Not supConsultaSQLParametros("SELECT cdDespesaPrincipal, cdUnidadeGestora FROM DATAVIEW_DESPESA_DESPESASECUNDARIA WHERE cdDespesa = ?", glbDatabaseMvtoODBC, rsDespesa, parcdDespesa) Then Return 0
            If rsDespesa.EOF Then
                rsDespesa.Close()
                parMensagemRetorno = String.Format("Despesa não cadastrada no {0}.", clsSistema.NOME_CP)
                If parMostrarMensagem Then supSMsgBox(parMensagemRetorno, parTipoMensagem)
                Return 0
            End If
            cdDespesaPrincipal = rsDespesa.Fields("cdDespesaPrincipal").Value
            cdDespesaSecundaria = parcdDespesa
        End If
        cdUG = rsDespesa.Fields("cdUnidadeGestora").Value
        rsDespesa.Close()

        If Not supConsultaSQLParametros("SELECT SUM(CASE WHEN dtMesMovimento <= ? THEN vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord + vlAnulado - vlReducao - vlEmpenhado - vlReserva - vlBloqueado ELSE 0 END) AS vlSaldo, " &
                                        "SUM(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord + vlAnulado - vlReducao - vlEmpenhado - vlReserva - vlBloqueado) AS vlSaldoAno " &
                                        "FROM SaldoDespesa WHERE cdDespesa = ? AND cdUnidadeGestora = ?", glbDatabaseMvtoODBC, rsSaldo, Month(pardtMovimento), cdDespesaPrincipal, cdUG) Then Return 0
        If Not rsSaldo.EOF AndAlso Not IsDBNull(rsSaldo.Fields("vlSaldo").Value) AndAlso rsSaldo.Fields("vlSaldo").Value IsNot Nothing Then
            vlSaldo = Math.Min(CDec(rsSaldo.Fields("vlSaldo").Value), CDec(rsSaldo.Fields("vlSaldoAno").Value))
        End If
        rsSaldo.Close()

        If funCalculaSaldoDespesaFuturo(cdUG, If(cdDespesaSecundaria > 0, 0, cdDespesaPrincipal), cdDespesaSecundaria, pardtMovimento, parVlMovimento, parVlReservado, parMostrarMensagem, parMensagemRetorno, parTipoMensagem) = 0 Then
            parInSaldoNegativo = parMensagemRetorno <> ""
        End If

        Return vlSaldo + parVlReservado
    End Function

End Module
