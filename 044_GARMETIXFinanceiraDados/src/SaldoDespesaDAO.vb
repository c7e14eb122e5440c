' Stores balance amounts in the SaldoDespesa table, with one row for each combination of
' cdUnidadeGestora, cdDespesa and dtMesMovimento. Adicionar inserts a new row with all eleven
' amounts. Atualizar adds a SaldoDespesa's amounts onto an existing row, and Existe reports
' whether that row is present. All three build their SQL by string concatenation from the same key
' fields and run it on the database object the caller passes. Existe therefore tells whether
' Atualizar will find a row or whether Adicionar is needed.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils.FormatacaoStrings
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class SaldoDespesaDAO
    Implements ISaldoDespesaDAO

    ''' <summary>
    ''' The class has no fields to release, so Dispose only tells the garbage collector to skip
    ''' finalization.
    ''' </summary>
    Public Sub Dispose() Implements ISaldoDespesaDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub


    ''' <summary>
    ''' The column list and the VALUES list are positional. The three key fields come first, then
    ''' the eleven amounts in the same order, so a new column must go at the same place in both
    ''' lists. The key fields are concatenated as they are, while each amount passes through
    ''' fugAjustaConsultaSQLComNumericoDecimal.
    ''' </summary>
    Function Adicionar(parSaldoDespesa As SaldoDespesa, parDataBaseMovto As DAODatabase) As Boolean Implements ISaldoDespesaDAO.Adicionar
        Return supExecutaSQL("INSERT INTO SaldoDespesa (" &
                             " cdUnidadeGestora , " & " cdDespesa , " & " dtMesMovimento , " &
                             " vlOrcado , " & " vlSuplementado , " & " vlReducao , " & " vlReserva , " & " vlEmpenhado , " & " vlAnulado , " &
                             " vlLiquidado , " & " vlPago , " & " vlCreditoEspecial , " & " vlCreditoExtraord , " & " vlBloqueado " &
                             ") VALUES (" & parSaldoDespesa.cdUnidadeGestora & " , " & parSaldoDespesa.cdDespesa & " , " & parSaldoDespesa.dtMesMovimento & " , " &
                               fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlOrcado) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlSuplementado) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlReducao) &
                               " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlReserva) &
                               " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlEmpenhado) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlAnulado) &
                               " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlLiquidado) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlPago) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlCreditoEspecial) &
                               " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlCreditoExtraord) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlBloqueado) &
                             " )",
            512, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Increments rather than overwrites: each column becomes its stored value plus the passed
    ''' amount, so parSaldoDespesa carries changes, not totals. For example, a stored vlPago of 100
    ''' with a passed vlPago of 25 leaves 125, and a zero amount leaves the column unchanged. If no
    ''' row matches the three key values, nothing changes.
    ''' </summary>
    Function Atualizar(parSaldoDespesa As SaldoDespesa, parDataBaseMovto As DAODatabase) As Boolean Implements ISaldoDespesaDAO.Atualizar
        Return supExecutaSQL("UPDATE SaldoDespesa" &
                    " SET" &
                    " vlOrcado = vlOrcado + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlOrcado) &
                    " , vlSuplementado = vlSuplementado + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlSuplementado) &
                    " , vlReducao = vlReducao + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlReducao) &
                    " , vlReserva = vlReserva + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlReserva) &
                    " , vlEmpenhado = vlEmpenhado + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlEmpenhado) &
                    " , vlAnulado = vlAnulado + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlAnulado) &
                    " , vlLiquidado = vlLiquidado + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlLiquidado) &
                    " , vlPago = vlPago + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlPago) &
                    " , vlCreditoEspecial = vlCreditoEspecial + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlCreditoEspecial) &
                    " , vlCreditoExtraord = vlCreditoExtraord + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlCreditoExtraord) &
                    " , vlBloqueado = vlBloqueado + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoDespesa.vlBloqueado) &
                    " WHERE cdUnidadeGestora = " & parSaldoDespesa.cdUnidadeGestora &
                    "   AND cdDespesa = " & parSaldoDespesa.cdDespesa &
                    "   AND dtMesMovimento = " & parSaldoDespesa.dtMesMovimento,
                    512, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' SELECT TOP 1 1 only tests for a match on the three key columns without reading any amounts,
    ''' and supExisteSQL turns that into the Boolean result.
    ''' </summary>
    Function Existe(parSaldoDespesa As SaldoDespesa, parDataBaseMovto As DAODatabase) As Boolean Implements ISaldoDespesaDAO.Existe
        Return supExisteSQL("SELECT TOP 1 1" &
                     "  FROM SaldoDespesa" &
                     " WHERE cdUnidadeGestora = " & parSaldoDespesa.cdUnidadeGestora &
                     "   AND cdDespesa = " & parSaldoDespesa.cdDespesa &
                     "   AND dtMesMovimento = " & parSaldoDespesa.dtMesMovimento,
                     512, parDataBaseMovto)
    End Function

End Class
