' Rebuilds monthly debit and credit totals per management unit and accounting account with one
' INSERT ... SELECT from Movimento into SaldoContaContabil. The statement is built in the shared
' glbSQL string. Its shape depends on the module field locTipoInstituicao and the glbUsaPCASP
' flag, and it is then passed to supCreateRecordset against the movement database. Only movements
' of types 460 to 465 that have an account and a unit code below 8000 are counted.
Imports SULibrary

Public Module modRecuperacaoSaldos
    Private snpMovimentacao As VBLibrary.DAORecordset
    Private snpValoresEmpenho As VBLibrary.DAORecordset
    Private snpParcelas As VBLibrary.DAORecordset
    Private snpParametros As VBLibrary.DAORecordset
    Private snpMovimento As VBLibrary.DAORecordset
    Private snpDoctoPagamento As VBLibrary.DAORecordset
    Private snpCadastro As VBLibrary.DAORecordset
    Private locDesenvolvimento As Short
    Private locPorcentagem As Single
    Private locSomaPercentual As Single
    Private locTabelaUGCentalizada() As Short
    Private locUsaAntecipacao As Short
    Private locidUtilizaCentroCusto As Short
    Private locnrSubempenho As Short
    Private locCriarParcelaPaga As Short
    ''' <summary>
    ''' When 1, the recovery joins UnidadeGestora and keeps only units whose idFormaContabilizacao
    ''' is 1. Any other value applies no unit filter.
    ''' </summary>
    Private locTipoInstituicao As Short
    Private locCdCentroCusto As Integer
    Private locVlAPagar As Decimal
    Private locValorCentroCusto As Decimal
    Private locdtPagamento As Object
    Private TabContaContabil() As glbContaContabil
    Private glfProgressBar As VBLibrary.VB6ProgressBar
    Private glfLabel As VBLibrary.VB6Label
    Private locFuncao As String = ""
    Private locMensagem As String = ""

    ''' <summary>
    ''' Função que recuperar o movimento de contas contábeis e guarda na tabela de saldo
    ''' </summary>
    ''' <param name="parcdContaContabil">Conta a ser recuperada. Se = 0, recupera todas as contas</param>
    ''' <returns>True se processado com sucesso
    '''         False se houve erro.</returns>
    Public Function RecuperaSaldoContaContabilNovo(Optional ByVal parcdContaContabil As Integer = 0, _
                                                Optional ByVal parCdUnidadeGestora As Short = -1) As Boolean
        ' Stays False unless the check on the execution result at the end passes.
        Dim bRetorno As Boolean = FALSE

        '09155 - Chamado Compras - alterado procedimento por ainda existirem lançamentos sem Conta Contábil, 
        '        antes não entrava na querie abaixo e somente utilizava-os para recuperar o saldo da conta auxiliar, 
        '        passou a verificar para que seja considerado somente lançamentos com conta contábil preenchida
        '        07/12/2004

        glbSQL = "INSERT INTO SaldoContaContabil (cdUnidadeGestora, cdContaContabil, dtMesMovimento, vlDebito, vlCredito)"
        ' The outer SELECT regroups the inner rows by the computed month bucket, so movements on
        ' different dates of the same month collapse into one balance row.
        glbSQL = glbSQL & " SELECT cdUnidadeGestora, cdContaContabil, "
        glbSQL = glbSQL & "        dtMesMovimento, "
        glbSQL = glbSQL & "        SUM(vlDebito), SUM(vlCredito)"
        glbSQL = glbSQL & "    FROM (SELECT Movimento.cdUnidadeGestora, Movimento.cdContaContabil,"
        ' Types 460 to 463 are tested first and always go to bucket 0. Only after that, under
        ' PCASP, idBcteFinanceiro P or M gives 13 and F gives 14. For example, a type 464 movement
        ' of 15 March flagged F lands in 14 with PCASP and in 3 without it.
        If glbUsaPCASP Then
            glbSQL = glbSQL & "          CASE WHEN Movimento.cdTipoMovimento BETWEEN 460 AND 463 THEN 0 "
            glbSQL = glbSQL & "               WHEN Movimento.idBcteFinanceiro = 'P' THEN 13 "
            glbSQL = glbSQL & "               WHEN Movimento.idBcteFinanceiro = 'M' THEN 13 "
            glbSQL = glbSQL & "               WHEN Movimento.idBcteFinanceiro = 'F' THEN 14 "
            glbSQL = glbSQL & "               ELSE Month (dtMovimento)"
            glbSQL = glbSQL & "               END AS dtMesMovimento,"
        Else
            glbSQL = glbSQL & "          CASE WHEN Movimento.cdTipoMovimento BETWEEN 460 AND 463 THEN 0 "
            glbSQL = glbSQL & "          ELSE " & "Month(dtMovimento)" & " END AS dtMesMovimento, "
        End If
        ' Types 460, 463 and 464 add to debit, and types 461, 462 and 465 add to credit. So a type
        ' 463 movement counts as a debit in bucket 0.
        glbSQL = glbSQL & "          SUM(CASE WHEN Movimento.cdTipoMovimento in (460,463,464) THEN Movimento.vlMovimento ELSE 0 END) AS vlDebito,"
        glbSQL = glbSQL & "          SUM(CASE WHEN Movimento.cdTipoMovimento in (461,462,465) THEN Movimento.vlMovimento ELSE 0 END) AS vlCredito"
        glbSQL = glbSQL & "       FROM Movimento "
        '11413 - 13/06/2007 (alterado por #12854 em 26/08/2008)
        If locTipoInstituicao = 1 Then
            ' With the join, the WHERE opens here and the next condition is chained with AND.
            ' Otherwise a bare WHERE is written, so the account condition must always come
            ' directly after.
            glbSQL = glbSQL & "    INNER JOIN UnidadeGestora "
            glbSQL = glbSQL & "    ON Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & "    WHERE UnidadeGestora.idFormaContabilizacao = 1 "
            glbSQL = glbSQL & "    AND "
        Else
            glbSQL = glbSQL & "    WHERE "
        End If
        ' Drops movements without an accounting account, which would otherwise be summed under
        ' account 0.
        glbSQL = glbSQL & "       Movimento.cdContaContabil > 0"
        glbSQL = glbSQL & "       AND Movimento.cdTipoMovimento in (460,461,462,463,464,465)"
        '12646 - 20/06/2008
        glbSQL = glbSQL & "       AND Movimento.cdUnidadeGestora < 8000"
        'versão para 2008 e anteriores
        If parcdContaContabil > 0 Then
            ' A zero or negative account code leaves all accounts in scope.
            glbSQL = glbSQL & "    AND Movimento.cdContaContabil = " & parcdContaContabil
        End If
        ' The default -1 keeps every unit below 8000. Zero is treated as a real unit filter.
        If parCdUnidadeGestora >= 0 Then
            glbSQL = glbSQL & "    AND Movimento.cdUnidadeGestora = " & parCdUnidadeGestora
        End If
        'Fim do versão para 2008 e anteriores
        glbSQL = glbSQL & "       GROUP BY Movimento.cdUnidadeGestora, Movimento.cdContaContabil, Movimento.cdTipoMovimento, Movimento.idBcteFinanceiro, Movimento.dtMovimento) T"
        ' The inner grouping includes every column the month CASE reads, so the bucket is computed
        ' per inner row. This final grouping then sums across types and dates.
        glbSQL = glbSQL & "       GROUP BY cdUnidadeGestora, cdContaContabil, dtMesMovimento"

        ' bRetorno becomes True only when Not applied to the call's result equals zero. Any other
        ' outcome returns False.
        If (Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, modSUSQL.glbPlataforma)) = 0 Then
            bRetorno = TRUE
        End If

        Return bRetorno
    End Function

End Module
