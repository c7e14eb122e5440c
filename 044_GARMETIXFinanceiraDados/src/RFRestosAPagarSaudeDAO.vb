' Stores and retrieves RF_RESTOS_APAGAR_SAUDE rows, each identified by the pair
' EXERCICIO_REFERENCIA and EXERCICIO. Every method builds one SQL statement and runs it on the
' caller's DAODatabase through the supExecutaSQL, supExisteSQL or supEnumeraSQL helpers, returning
' their result directly. Decimal amounts go through fugAjustaConsultaSQLComNumericoDecimal before
' being concatenated, while the year keys are concatenated as plain numbers. Callers can use
' Existe to choose between Adicionar and Atualizar, since the update only changes rows that
' already match both keys.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Data.Common
Imports SULibrary

Public Class RFRestosAPagarSaudeDAO
    Implements IRFRestosAPagarSaudeDAO

    ''' <summary>
    ''' No resources are held, so disposal only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Inserts one row, with the two year keys first and the six amounts in the same order as the
    ''' column list. The boolean result comes from supExecutaSQL.
    ''' </summary>
    Public Function Adicionar(parRFRestosAPagarSaude As RFRestosAPagarSaude, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IRFRestosAPagarSaudeDAO.Adicionar
        Return supExecutaSQL("INSERT INTO RF_RESTOS_APAGAR_SAUDE (" &
                                      " EXERCICIO_REFERENCIA , " &
                                      " EXERCICIO , " &
                                      " VALOR_MINIMO_APL_ASPS , " &
                                      " VALOR_APLICADO_ASPS , " &
                                      " TOTAL_INSCRITO_RP , " &
                                      " TOTAL_RPNP_INSCRITO_INDEVIDAMENTE , " &
                                      " TOTAL_RP_PAGO , " &
                                      " TOTAL_RP_CANCELADO " &
                          ") VALUES (" & parRFRestosAPagarSaude.EXERCICIO_REFERENCIA & " , " &
                                      parRFRestosAPagarSaude.EXERCICIO & " , " &
                                      FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parRFRestosAPagarSaude.VALOR_MINIMO_APL_ASPS) & " , " &
                                      FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parRFRestosAPagarSaude.VALOR_APLICADO_ASPS) & " , " &
                                      FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parRFRestosAPagarSaude.TOTAL_INSCRITO_RP) & " , " &
                                      FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parRFRestosAPagarSaude.TOTAL_RPNP_INSCRITO_INDEVIDAMENTE) & " , " &
                                      FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parRFRestosAPagarSaude.TOTAL_RP_PAGO) & " , " &
                                      FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parRFRestosAPagarSaude.TOTAL_RP_CANCELADO) & ")", 512, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Updates the six amount columns of the row matching both year keys. The keys themselves never
    ''' change, so moving a row to other years means calling Exclui and then Adicionar.
    ''' </summary>
    Public Function Atualizar(parRFRestosAPagarSaude As RFRestosAPagarSaude, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IRFRestosAPagarSaudeDAO.Atualizar
        Return supExecutaSQL("UPDATE RF_RESTOS_APAGAR_SAUDE SET" &
                             " VALOR_MINIMO_APL_ASPS = " & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parRFRestosAPagarSaude.VALOR_MINIMO_APL_ASPS) & " ," &
                             " VALOR_APLICADO_ASPS = " & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parRFRestosAPagarSaude.VALOR_APLICADO_ASPS) & " ," &
                             " TOTAL_INSCRITO_RP = " & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parRFRestosAPagarSaude.TOTAL_INSCRITO_RP) & " ," &
                             " TOTAL_RPNP_INSCRITO_INDEVIDAMENTE = " & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parRFRestosAPagarSaude.TOTAL_RPNP_INSCRITO_INDEVIDAMENTE) & " ," &
                             " TOTAL_RP_PAGO = " & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parRFRestosAPagarSaude.TOTAL_RP_PAGO) & " ," &
                             " TOTAL_RP_CANCELADO = " & FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parRFRestosAPagarSaude.TOTAL_RP_CANCELADO) &
                             " WHERE EXERCICIO_REFERENCIA = " & parRFRestosAPagarSaude.EXERCICIO_REFERENCIA &
                             "   AND EXERCICIO = " & parRFRestosAPagarSaude.EXERCICIO, 512, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Deletes by both keys. If no row matches, nothing is removed.
    ''' </summary>
    Public Function Exclui(parDtExercicioRef As Short, parDtExercicio As Short, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IRFRestosAPagarSaudeDAO.Exclui
        Return supExecutaSQL("DELETE RF_RESTOS_APAGAR_SAUDE" &
                             " WHERE EXERCICIO_REFERENCIA = " & parDtExercicioRef &
                             "   AND EXERCICIO = " & parDtExercicio, 512, parDataBasePPA)
    End Function

    ''' <summary>
    ''' TOP 1 1 stops at the first match, so the check only tests presence and does not count rows.
    ''' </summary>
    Public Function Existe(parDtExercicioRef As Short, parDtExercicio As Short, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IRFRestosAPagarSaudeDAO.Existe
        Return supExisteSQL("SELECT TOP 1 1" &
                            "  FROM RF_RESTOS_APAGAR_SAUDE" &
                            " WHERE EXERCICIO_REFERENCIA = " & parDtExercicioRef &
                            "   AND EXERCICIO = " & parDtExercicio, 512, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Matches on the reference year alone, so any EXERCICIO stored under that reference makes this
    ''' return True.
    ''' </summary>
    Public Function ExisteExercicioReferencia(parDtExercicioRef As Short, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IRFRestosAPagarSaudeDAO.ExisteExercicioReferencia
        Return supExisteSQL("SELECT TOP 1 1" &
                            "  FROM RF_RESTOS_APAGAR_SAUDE" &
                            " WHERE EXERCICIO_REFERENCIA = " & parDtExercicioRef, 512, parDataBasePPA)
    End Function

    ''' <summary>
    ''' FirstOrDefault returns Nothing when no row matches the key pair, so callers must check for
    ''' Nothing before using the result. Column names in the select list match the
    ''' RFRestosAPagarSaude property names, which supEnumeraSQL fills.
    ''' </summary>
    Public Function Obter(parDtExercicioRef As Short, parDtExercicio As Short, parDataBasePPA As VBLibrary.DAODatabase) As RFRestosAPagarSaude Implements IRFRestosAPagarSaudeDAO.Obter
        Return supEnumeraSQL(Of RFRestosAPagarSaude)(" SELECT EXERCICIO , EXERCICIO_REFERENCIA , VALOR_MINIMO_APL_ASPS , VALOR_APLICADO_ASPS , " &
                                                               "       TOTAL_INSCRITO_RP , TOTAL_RPNP_INSCRITO_INDEVIDAMENTE , TOTAL_RP_PAGO , TOTAL_RP_CANCELADO  " &
                                                               "  FROM RF_RESTOS_APAGAR_SAUDE" &
                                                               " WHERE EXERCICIO_REFERENCIA = " & parDtExercicioRef &
                                                               "   AND EXERCICIO = " & parDtExercicio, 512, parDataBasePPA).FirstOrDefault()
    End Function

End Class
