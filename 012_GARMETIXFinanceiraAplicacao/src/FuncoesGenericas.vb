' Updates the stored movement date through the parameters service that matches
' ParametrosSistema.SistemaEntrada. The new date is copied into VariaveisGlobais.glbDtMovimento
' only after that service succeeds.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary


Public Class FuncoesGenericas


    Public Function AtualizaDataMovimento(ByVal pardtMovimento As Date, ByVal parDatabaseMovto As DAODatabase) As Boolean

        ' The update runs only when both day-difference tests pass: one against the current
        ' glbDtMovimento and one against glbDtExpiracao. Otherwise nothing is written and True is
        ' returned.
        If (VB6VariantMethods.DateDiff6("d", pardtMovimento, VariaveisGlobais.glbDtMovimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0) And _
           (VB6VariantMethods.DateDiff6("d", pardtMovimento, SULibrary.modSULIB.glbDtExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 0) Then

            ' Each known entry system stores its date through its own service. Any other
            ' SistemaEntrada returns False and leaves the global date untouched.
            If ParametrosSistema.SistemaEntrada = "CPcetil" Then
                Dim parametrosMovimentoSvc As New ParametrosMovimentoServico(False)
                If Not parametrosMovimentoSvc.AtualizaDataMovimento(pardtMovimento, parDatabaseMovto) Then
                    Return False
                End If
            ElseIf ParametrosSistema.SistemaEntrada = "STcetil" Then
                Dim parametrosTesourariaSvc As New ParametrosTesourariaServico(False)
                If Not parametrosTesourariaSvc.AtualizaDataMovimento(pardtMovimento, parDatabaseMovto) Then
                    Return False
                End If
            ElseIf ParametrosSistema.SistemaEntrada = "ORcetil" Then
                Dim parametrosOrcamentoSvc As New ParametrosOrcamentoServico(False)
                If Not parametrosOrcamentoSvc.AtualizaDataMovimento(pardtMovimento, parDatabaseMovto) Then
                    Return False
                End If
            Else
                Return False
            End If

            ' Reached only after the matching service reported success, so the global matches what
            ' was stored.
            VariaveisGlobais.glbDtMovimento = pardtMovimento
        End If

        Return True
    End Function

End Class
