' Reverses the amount a financial movement posted to the available-balance tables, for the current
' year and for the prior year. Each of the two functions first checks the movement type and then
' reads ContaContabil to decide whether the account takes part. It then finds the balance row and
' runs one UPDATE that subtracts or adds the amount on vlDebito or vlCredito. Both build their SQL
' in the shared glbSQL and rely on the globals glbUsaAudesp, glbCdUgCriacao, the connections and
' glbPlataforma being set first. They return True when nothing needs doing or the update ran, and
' False when a query fails or the type code has no branch.
Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.Aplicacao.Seguranca
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Enums

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.modVBLibrary
Imports GARMETIX.Financeira.FM.Dominio


Partial Public Class clsExclusaoEmpenho

    ''' <summary>
    ''' Returns True both when the movement does not apply and when the reversal ran, so a True
    ''' result does not mean a row was changed; a missing balance row also returns True with no
    ''' UPDATE.
    ''' </summary>
    Function RecuperaSaldoDisponibilidadeFinanceira _
   (ByVal parCdTipoMovimento As Short, _
     ByVal parCdUnidadeGestora As Short, _
     ByVal parcdContaContabil As Integer, _
     ByVal parcdReceita As Integer, _
     ByVal pardtMovimento As Date, _
     ByVal parcdAplicacao As Integer, _
     ByVal parCdFonteRecurso As Integer, _
     ByVal parvlMovimento As Decimal) As Boolean

        'Verifica se movimento gerou conta financeira

        Dim rdoContaContabil As VBLibrary.DAORecordset
        ' Set from the Receita lookup; when True the debit and credit columns are swapped in the
        ' two subtracting branches below.
        Dim blnContaRedutora As Boolean
        Dim blnRetorno As Boolean = False

        ' Only the codes 460, 461, 464 and 465 reach the balance logic; any other code returns
        ' True at once.
        If InInt(parCdTipoMovimento, "460,461,464,465") = False Then
            blnRetorno = True
            GoTo Saida
        End If

        ' The year test reads the global glbDtMovimento, not pardtMovimento; if either condition
        ' fails, the function skips all work and returns True.
        If Year(glbDtMovimento) >= 2006 And glbUsaAudesp Then

            '==========================================================================================================
            'Tratamento para não permitir inclusão do valor na conta se o valor já foi lançado na conta redutora !
            glbSQL = "" _
                   & "SELECT idContaCorrente" _
                   & " FROM ContaContabil"

            ' The account is matched either on the given management unit or on the 9999 row owned
            ' by the creation unit from glbCdUgCriacao.
            glbSQL = glbSQL _
                   & " WHERE (cdUGVinculada = " & parCdUnidadeGestora
            glbSQL = glbSQL _
                   & " OR" _
                   & " (cdUGVinculada = 9999" _
                   & " AND" _
                   & " cdUnidadeGestora = " & Val(glbCdUgCriacao) & ") )"

            glbSQL = glbSQL _
                   & " AND" _
                   & " cdContaContabil = " & parcdContaContabil

            ' On a failed query the function jumps to Saida with blnRetorno still False.
            If Not supCreateRecordset(glbSQL, 0, _
                               glbDatabaseCP, glbDataBaseCPODBC, dbOpenDynaset, _
                               glbPlataforma, rdoContaContabil) Then GoTo Saida

            ' When the account is found with idContaCorrente other than 1, no balance is touched
            ' and the result is True; when no account row exists, processing continues.
            If rdoContaContabil.EOF = False Then
                'Verifica se conta é corrente
                If rdoContaContabil("idContaCorrente").Value <> 1 Then
                    rdoContaContabil.Close()
                    blnRetorno = True
                    GoTo Saida
                End If
            End If
            rdoContaContabil.Close()
            '==========================================================================================================

            blnContaRedutora = False

            ' A zero or negative revenue code skips the Receita lookup, leaving blnContaRedutora
            ' False.
            If parcdReceita > 0 Then

                'Recupera informações em Receita
                glbSQL = "" _
                       & "SELECT idContaRedutora" _
                       & " FROM Receita"

                glbSQL = glbSQL _
                       & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora

                glbSQL = glbSQL _
                       & " AND cdReceita = " & parcdReceita

                If Not supCreateRecordset(glbSQL, 0, _
                                   glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, _
                                   glbPlataforma, rdoContaContabil) Then GoTo Saida

                If rdoContaContabil.EOF = False Then
                    ' Only the value 2 marks the revenue as reducing; a missing row or any other
                    ' value keeps the normal column choice.
                    If rdoContaContabil("idContaRedutora").Value = 2 Then
                        'É conta redutora
                        blnContaRedutora = True
                    End If
                End If
                rdoContaContabil.Close()

            End If

            '---------------------------------------------------------------------------------------------------------------------------------
            ' UPDATE na tabela SaldoDisponibilidadeFinanceira
            '---------------------------------------------------------------------------------------------------------------------------------
            glbSQL = "Select *" _
                   & " From SaldoDisponibilidadeFinanceira" _
                   & " Where cdUnidadeGestora = " & parCdUnidadeGestora _
                   & " And cdContaContabil = " & parcdContaContabil

            ' Codes 460 to 463 use the row with month 0, others use the month of pardtMovimento.
            ' Worked example: type 464 dated in March looks for dtMesMovimento = 3, while type 460
            ' looks for 0.
            If parCdTipoMovimento >= 460 And parCdTipoMovimento <= 463 Then
                glbSQL = glbSQL _
                        & " And dtMesMovimento = " & 0
            Else
                glbSQL = glbSQL _
                        & " And dtMesMovimento = " & Month(pardtMovimento)
            End If

            glbSQL = glbSQL _
                   & " AND cdAplicacao = " & parcdAplicacao

            glbSQL = glbSQL _
                   & " AND cdFonteRecurso = " & parCdFonteRecurso

            If Not supCreateRecordset(glbSQL, 0, _
                               glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, _
                               glbPlataforma, rdoContaContabil) Then GoTo Saida

            ' The UPDATE is built only when the balance row exists; with no row the function still
            ' ends True without inserting anything.
            If rdoContaContabil.EOF = False Then

                'Atualiza registro na tabela SaldoDisponibilidadeFinanceira
                glbSQL = "UPDATE SaldoDisponibilidadeFinanceira SET "

                ' Type codes are matched in order, so each reachable code picks one branch: 460
                ' and 464 land here, and 461 and 465 land in the third branch.
                If (parCdTipoMovimento >= 402 And parCdTipoMovimento <= 404) Or parCdTipoMovimento = 453 Or parCdTipoMovimento = 460 _
                Or parCdTipoMovimento = 464 Or parCdTipoMovimento = 472 Or parCdTipoMovimento = 412 Or parCdTipoMovimento = 414 _
                Or parCdTipoMovimento = 447 Or parCdTipoMovimento = 446 Or parCdTipoMovimento = 467 Or parCdTipoMovimento = 475 Then

                    ' For a reducing revenue the amount comes off vlCredito instead of vlDebito.
                    ' Worked example: 460 with 100.00 on a reducing revenue gives vlCredito =
                    ' vlCredito - 100.00.
                    If blnContaRedutora Then
                        glbSQL = glbSQL _
                           & "vlCredito = vlCredito - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    Else
                        glbSQL = glbSQL _
                              & "vlDebito = vlDebito - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    End If

                ElseIf parCdTipoMovimento = 462 Or parCdTipoMovimento = 448 Then

                    ' This branch and the 463 branch add the amount back rather than subtracting
                    ' it.
                    glbSQL = glbSQL _
                           & "vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano(parvlMovimento)

                ElseIf (parCdTipoMovimento >= 405 And parCdTipoMovimento <= 408) Or parCdTipoMovimento = 445 Or parCdTipoMovimento = 461 _
                Or parCdTipoMovimento = 465 Or parCdTipoMovimento = 474 Or parCdTipoMovimento = 411 Or parCdTipoMovimento = 413 _
                Or parCdTipoMovimento = 466 Or parCdTipoMovimento = 454 Or parCdTipoMovimento = 473 Then

                    ' Mirror of the first branch: normally credit is reduced, but a reducing
                    ' revenue reduces debit instead.
                    If blnContaRedutora Then
                        glbSQL = glbSQL _
                           & "vlDebito = vlDebito - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    Else
                        glbSQL = glbSQL _
                              & "vlCredito = vlCredito - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    End If

                ElseIf parCdTipoMovimento = 463 Then

                    glbSQL = glbSQL _
                           & "vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano(parvlMovimento)

                Else

                    ' An unmatched code closes the recordset, shows a message, stores the same
                    ' text in glbRetorno and returns False without updating.
                    rdoContaContabil.Close()
                    supSMsgBox("Tipo de Movimento " & parCdTipoMovimento & " não está sendo tratado na recuperação de contas contábeis !", 48)
                    glbRetorno = "Tipo de Movimento " & parCdTipoMovimento & " não está sendo tratado na recuperação de contas contábeis !"
                    GoTo Saida

                End If

                ' The WHERE clause repeats every key used in the SELECT, including the same month
                ' rule, so the UPDATE hits the row that was just found.
                glbSQL = glbSQL _
                       & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora _
                       & " And cdContaContabil = " & parcdContaContabil

                If parCdTipoMovimento >= 460 And parCdTipoMovimento <= 463 Then
                    glbSQL = glbSQL _
                           & " AND dtMesMovimento = " & 0
                Else
                    glbSQL = glbSQL _
                           & " AND dtMesMovimento = " & Month(pardtMovimento)
                End If

                glbSQL = glbSQL _
                       & " AND cdAplicacao = " & parcdAplicacao

                glbSQL = glbSQL _
                       & " AND cdFonteRecurso = " & parCdFonteRecurso

                ' The UPDATE text is run through supCreateRecordset with no recordset argument; a
                ' failure here returns False after the row was found.
                If Not supCreateRecordset(glbSQL, 0, _
                                   glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, _
                                   glbPlataforma) Then GoTo Saida

            End If

            rdoContaContabil.Close()
            '---------------------------------------------------------------------------------------------------------------------------------

        End If

        ' Reached after an UPDATE, after a missing balance row, or when the year or Audesp test is
        ' false.
        blnRetorno = True

' Single exit: every GoTo lands here, and blnRetorno keeps whatever value was set before the jump.
Saida:
        Return blnRetorno

    End Function

    ''' <summary>
    ''' The amount reversed comes from Movimento.vlReservado for the given sequence number, not from
    ''' parVlReservado. The fund code is shifted before the balance row is searched.
    ''' </summary>
    Function RecuperaSaldoDispFinExercAnterior _
  (ByVal parVlReservado As Decimal, _
   ByVal parcdContaContabil As Integer, _
   ByVal parCdUnidadeGestora As Short, _
   ByVal parCdFonteRecurso As Integer, _
   ByVal parCdTipoMovimento As Short, _
   ByVal pardtMovimento As Date, _
   ByVal parcdAplicacao As Integer,
   Optional ByVal parnrSequenciaSistema As Integer = 0) As Boolean

        Dim rdoMovimento As VBLibrary.DAORecordset
        Dim rdoContaContabil As VBLibrary.DAORecordset
        Dim intCdFonteRecurso As Integer
        Dim blnRetorno As Boolean

        blnRetorno = False

        If InInt(parCdTipoMovimento, "460,461,464,465") = False Then
            blnRetorno = True
            GoTo Saida
        End If

        ' Stays 0 when no Movimento row matches, which later skips all balance work and returns
        ' True.
        Dim vlReservado As Decimal = 0

        'Recupera informações em Movimento
        glbSQL = "SELECT vlReservado" &
                 " FROM Movimento" &
                 " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
        ' With the default sequence number of 0 the lookup uses nrSequencia = 0.
        glbSQL = glbSQL &
                " AND nrSequencia = " & parnrSequenciaSistema

        If Not supCreateRecordset(glbSQL, 512, _
                           glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, _
                           glbPlataforma, rdoMovimento) Then GoTo Saida

        If rdoMovimento.EOF = False Then
            vlReservado = rdoMovimento("vlReservado").Value
        End If
        rdoMovimento.Close()

        ' All three must hold; otherwise the function returns True with nothing changed.
        If glbUsaAudesp And vlReservado > 0 And parcdContaContabil > 0 Then

            'Verifica se conta é corrente
            glbSQL = "SELECT idContaCorrente, cdNivelContabil FROM ContaContabil"
            glbSQL = glbSQL _
                    & " WHERE (cdUGVinculada = " & parCdUnidadeGestora
            glbSQL = glbSQL _
                   & " OR" _
                   & " (cdUGVinculada = 9999" _
                   & " AND" _
                   & " cdUnidadeGestora = " & Val(glbCdUgCriacao) & ") )"

            glbSQL = glbSQL _
                   & " AND cdContaContabil = " & parcdContaContabil

            If Not supCreateRecordset(glbSQL, 0, _
                               glbDatabaseCP, glbDataBaseCPODBC, dbOpenDynaset, _
                               glbPlataforma, rdoContaContabil) Then GoTo Saida

            If rdoContaContabil.EOF = False Then
                ' Proceeds only if the account belongs to the public expense or extra-budgetary
                ' expense group as of 31/12 of glbExercicio and has idContaCorrente 1 or 2.
                ' Otherwise it returns True. When the account row is missing, the check is skipped
                ' and processing goes on.
                If Not ((fugVerificaGrupoAssunto(Val(parcdContaContabil), enuCodigoGruposAssuntoPlano.DespesaPública, VBLibrary.VB6Methods.CDate6("31/12/" & glbExercicio)) Or
                fugVerificaGrupoAssunto(Val(parcdContaContabil), enuCodigoGruposAssuntoPlano.DespesaExtraOrcamentária, VBLibrary.VB6Methods.CDate6("31/12/" & glbExercicio))) And
                (rdoContaContabil("idContaCorrente").Value = 1 Or rdoContaContabil("idContaCorrente").Value = 2)) Then
                    rdoContaContabil.Close()
                    blnRetorno = True
                    GoTo Saida
                End If
            End If
            rdoContaContabil.Close()

            ' Codes below 91 get 90 added, so 5 becomes 95 and 90 becomes 180, while 91 and above
            ' are used as given.
            intCdFonteRecurso = parCdFonteRecurso

            If intCdFonteRecurso < 91 Then
                intCdFonteRecurso = intCdFonteRecurso + 90
            End If

            '---------------------------------------------------------------------------------------------------------------------------------
            ' UPDATE na tabela SaldoDispFinExercAnterior
            '---------------------------------------------------------------------------------------------------------------------------------
            glbSQL = "Select *" _
                   & " From SaldoDispFinExercAnterior" _
                   & " Where cdUnidadeGestora = " & parCdUnidadeGestora _
                   & " And cdContaContabil = " & parcdContaContabil

            ' Same month rule as the current-year function: 460 to 463 use month 0, other codes
            ' the month of pardtMovimento.
            If parCdTipoMovimento >= 460 And parCdTipoMovimento <= 463 Then
                glbSQL = glbSQL _
                       & " And dtMesMovimento = " & 0
            Else
                glbSQL = glbSQL _
                       & " And dtMesMovimento = " & Month(pardtMovimento)
            End If

            glbSQL = glbSQL _
                   & " AND cdAplicacao = " & parcdAplicacao

            glbSQL = glbSQL _
                   & " AND cdFonteRecurso = " & intCdFonteRecurso


            If Not supCreateRecordset(glbSQL, 0, _
                               glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, _
                               glbPlataforma, rdoContaContabil) Then GoTo Saida

            ' As before, no balance row means no UPDATE and a True result.
            If rdoContaContabil.EOF = False Then

                'Atualiza registro na tabela SaldoDispFinExercAnterior
                glbSQL = "UPDATE SaldoDispFinExercAnterior SET "

                ' This function has no reducing-revenue test, so these branches always act on
                ' vlDebito and the third always on vlCredito.
                If (parCdTipoMovimento >= 402 And parCdTipoMovimento <= 404) Or parCdTipoMovimento = 453 Or parCdTipoMovimento = 460 _
                Or parCdTipoMovimento = 464 Or parCdTipoMovimento = 472 Or parCdTipoMovimento = 412 Or parCdTipoMovimento = 414 _
                Or parCdTipoMovimento = 447 Or parCdTipoMovimento = 446 Or parCdTipoMovimento = 467 Or parCdTipoMovimento = 475 Then

                    glbSQL = glbSQL _
                          & "vlDebito = vlDebito - " & supConverteNumeroFormatoAmericano(vlReservado)

                ElseIf parCdTipoMovimento = 462 Or parCdTipoMovimento = 448 Then

                    glbSQL = glbSQL _
                           & "vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano(vlReservado)

                ElseIf (parCdTipoMovimento >= 405 And parCdTipoMovimento <= 408) Or parCdTipoMovimento = 445 Or parCdTipoMovimento = 461 _
                Or parCdTipoMovimento = 465 Or parCdTipoMovimento = 474 Or parCdTipoMovimento = 411 Or parCdTipoMovimento = 413 _
                Or parCdTipoMovimento = 466 Or parCdTipoMovimento = 454 Or parCdTipoMovimento = 473 Then

                    ' Types 461 and 465 end here, reducing vlCredito by the amount read from
                    ' Movimento.
                    glbSQL = glbSQL _
                          & "vlCredito = vlCredito - " & supConverteNumeroFormatoAmericano(vlReservado)

                ElseIf parCdTipoMovimento = 463 Then

                    glbSQL = glbSQL _
                           & "vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano(vlReservado)

                Else
                    ' Unmatched code: same message and glbRetorno text as the current-year
                    ' function, returning False.
                    rdoContaContabil.Close()
                    supSMsgBox("Tipo de Movimento " & parCdTipoMovimento & " não está sendo tratado na recuperação de contas contábeis !", 48)
                    glbRetorno = "Tipo de Movimento " & parCdTipoMovimento & " não está sendo tratado na recuperação de contas contábeis !"
                    GoTo Saida

                End If

                glbSQL = glbSQL _
                       & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora _
                       & " And cdContaContabil = " & parcdContaContabil

                If parCdTipoMovimento >= 460 And parCdTipoMovimento <= 463 Then
                    glbSQL = glbSQL _
                            & " AND dtMesMovimento = " & 0
                Else
                    glbSQL = glbSQL _
                            & " AND dtMesMovimento = " & Month(pardtMovimento)
                End If

                glbSQL = glbSQL _
                        & " AND cdAplicacao = " & parcdAplicacao
                glbSQL = glbSQL _
                        & " AND cdFonteRecurso = " & intCdFonteRecurso

                ' The UPDATE uses the shifted fund code in intCdFonteRecurso, matching the row
                ' found by the SELECT.
                If Not supCreateRecordset(glbSQL, 0, _
                                   glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, _
                                   glbPlataforma) Then GoTo Saida

            End If
            rdoContaContabil.Close()
            '---------------------------------------------------------------------------------------------------------------------------------

        End If

        ' Reached after the UPDATE, after a missing balance row, or when the Audesp, amount or
        ' account conditions were not met.
        blnRetorno = True

Saida:
        ' Every early exit passes through here; a False result comes only from a failed query or
        ' an unmatched type code.
        Return blnRetorno

    End Function

End Class
