' Stores balance amounts in the SaldoReceita table, with one row for each cdUnidadeGestora,
' cdReceita and dtMesMovimento, in the same pattern as SaldoDespesaDAO. Adicionar inserts a full
' row, Atualizar adds the passed amounts onto the matching row, and Existe checks whether that row
' is there. A caller can use Existe to choose between the other two. The SQL is built by string
' concatenation and run on the database object handed in by the caller.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils.FormatacaoStrings
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class SaldoReceitaDAO
    Implements ISaldoReceitaDAO

    ''' <summary>
    ''' Dispose holds no resources to free and only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements ISaldoReceitaDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Writes 21 columns: the three key fields, three vlReceita* amounts and vlMeta, then the
    ''' vlDed* group and the parallel vlPrevDed* group of seven columns each with matching suffixes.
    ''' Values must appear in exactly the column order, so adding a column means editing both lists
    ''' at the same position. Every amount goes through fugAjustaConsultaSQLComNumericoDecimal,
    ''' while the keys are concatenated directly.
    ''' </summary>
    Function Adicionar(parSaldoReceita As SaldoReceita, parDataBaseMovto As DAODatabase) As Boolean Implements ISaldoReceitaDAO.Adicionar
        ' Each column string carries its own trailing comma except the last, so check the
        ' separators when editing this list, because a missing or doubled comma breaks the
        ' statement.
        Return supExecutaSQL("INSERT INTO SaldoReceita (" &
                             " cdUnidadeGestora , " & " cdReceita , " & " dtMesMovimento , " &
                             " vlReceitaPrevista , " & " vlReceitaLancada , " & " vlReceitaArrecadada , " & " vlMeta, " &
                             " vlDedRenuncia, " & " vlDedRestituicao, " & " vlDedDescontoConcedido," &
                             " vlDedCompensacao," &
                             " vlDedOutrasDeducoes, " & " vlDedFUNDEB, " & " vlDedRetificacao, " &
                             " vlPrevDedRenuncia, " & " vlPrevDedRestituicao, " & " vlPrevDedDescontoConcedido," &
                             " vlPrevDedCompensacao," &
                             " vlPrevDedOutrasDeducoes, " & " vlPrevDedFUNDEB, " & " vlPrevDedRetificacao " &
                             ") VALUES (" & parSaldoReceita.cdUnidadeGestora & " , " & parSaldoReceita.cdReceita & " , " & parSaldoReceita.dtMesMovimento & " , " &
                               fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlReceitaPrevista) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlReceitaLancada) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlReceitaArrecadada) &
                               " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlMeta) &
                               " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlDedRenuncia) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlDedRestituicao) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlDedDescontoConcedido) &
                               " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlDedCompensacao) &
                               " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlDedOutrasDeducoes) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlDedFUNDEB) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlDedRetificacao) &
                               " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlPrevDedRenuncia) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlPrevDedRestituicao) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlPrevDedDescontoConcedido) &
                               " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlPrevDedCompensacao) &
                               " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlPrevDedOutrasDeducoes) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlPrevDedFUNDEB) & " , " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlPrevDedRetificacao) &
                             ")",
            512, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Each of the 18 amount columns is incremented by the passed value, so the SaldoReceita object
    ''' holds changes rather than totals. For example, a stored vlDedFUNDEB of 300 with a passed 50
    ''' becomes 350, and a zero amount leaves it unchanged. The key columns are never changed; they
    ''' only select the row.
    ''' </summary>
    Function Atualizar(parSaldoReceita As SaldoReceita, parDataBaseMovto As DAODatabase) As Boolean Implements ISaldoReceitaDAO.Atualizar
        ' When no row has these key values, the UPDATE matches nothing and the amounts are not
        ' stored. Existe can answer this beforehand, and Adicionar creates the row.
        Return supExecutaSQL("UPDATE SaldoReceita SET" &
                    " vlReceitaPrevista = vlReceitaPrevista + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlReceitaPrevista) &
                    " , vlReceitaLancada = vlReceitaLancada + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlReceitaLancada) &
                    " , vlReceitaArrecadada = vlReceitaArrecadada + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlReceitaArrecadada) &
                    " , vlMeta = vlMeta + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlMeta) &
                    " , vlDedRenuncia = vlDedRenuncia + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlDedRenuncia) &
                    " , vlDedRestituicao = vlDedRestituicao + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlDedRestituicao) &
                    " , vlDedDescontoConcedido = vlDedDescontoConcedido + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlDedDescontoConcedido) &
                    " , vlDedCompensacao = vlDedCompensacao + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlDedCompensacao) &
                    " , vlDedOutrasDeducoes = vlDedOutrasDeducoes + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlDedOutrasDeducoes) &
                    " , vlDedFUNDEB = vlDedFUNDEB + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlDedFUNDEB) &
                    " , vlDedRetificacao = vlDedRetificacao + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlDedRetificacao) &
                    " , vlPrevDedRenuncia = vlPrevDedRenuncia + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlPrevDedRenuncia) &
                    " , vlPrevDedRestituicao = vlPrevDedRestituicao + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlPrevDedRestituicao) &
                    " , vlPrevDedDescontoConcedido = vlPrevDedDescontoConcedido + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlPrevDedDescontoConcedido) &
                    " , vlPrevDedCompensacao = vlPrevDedCompensacao + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlPrevDedCompensacao) &
                    " , vlPrevDedOutrasDeducoes = vlPrevDedOutrasDeducoes + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlPrevDedOutrasDeducoes) &
                    " , vlPrevDedFUNDEB = vlPrevDedFUNDEB + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlPrevDedFUNDEB) &
                    " , vlPrevDedRetificacao = vlPrevDedRetificacao + " & fugAjustaConsultaSQLComNumericoDecimal(parSaldoReceita.vlPrevDedRetificacao) &
                    " WHERE cdUnidadeGestora = " & parSaldoReceita.cdUnidadeGestora &
                    "   AND cdReceita = " & parSaldoReceita.cdReceita &
                    "   AND dtMesMovimento = " & parSaldoReceita.dtMesMovimento,
                    512, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Uses the same three key columns as the WHERE clause in Atualizar, so a true result means an
    ''' Atualizar with the same object will reach that row.
    ''' </summary>
    Function Existe(parSaldoReceita As SaldoReceita, parDataBaseMovto As DAODatabase) As Boolean Implements ISaldoReceitaDAO.Existe
        ' TOP 1 1 stops at the first match and returns a constant, so no amount columns are read.
        Return supExisteSQL("SELECT TOP 1 1" &
                     "  FROM SaldoReceita" &
                     " WHERE cdUnidadeGestora = " & parSaldoReceita.cdUnidadeGestora &
                     "   AND cdReceita = " & parSaldoReceita.cdReceita &
                     "   AND dtMesMovimento = " & parSaldoReceita.dtMesMovimento,
                     512, parDataBaseMovto)
    End Function

End Class
