' Builds and runs one SQL query that turns current-account movements into signed balances for the
' DDR balance adjustment. With parCarregaAjusteRealizado false, it sums movements up to the
' closing date. With it true, it lists the movements this routine already posted on that date.
' ObterMovimentoAjuste builds the column lists from the configured application elements. It then
' asks ObterSQLCC1 for the account 1 branch and ObterSQLCC105 for a branch labelled 105, which
' wraps another ObterSQLCC1 call. The branches are joined with UNION and wrapped to add nature and
' absolute value, and zero balances are dropped.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Utils.DateExtensions
Imports GARMETIX.Financeira.Utils.SQLStringExtensions
Imports GARMETIX.Financeira.Utils.ListExtensions

Partial Public Class TransferenciaSaldosCorrentesSPDAO
    Implements ITransferenciaSaldosCorrentesSPDAO

    ''' <summary>
    ''' Matched with LIKE against the history complement in ObterSQLCC1 to pick out movements posted
    ''' by this routine.
    ''' </summary>
    Private Const DESCRICAO_ROTINA As String = "Ajuste de Saldos Correntes de DDR"

#Region "IDisposable"
    ''' <summary>
    ''' Implementação do padrão Dispose - https://msdn.microsoft.com/en-us/library/b1yfkh5e(v=vs.110).aspx
    ''' </summary>
    ''' <param name="disposing"></param>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If disposing Then

        End If
    End Sub

    ''' <summary>
    ''' Implementação do padrão Dispose - https://msdn.microsoft.com/en-us/library/b1yfkh5e(v=vs.110).aspx
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Returns one DTO per nonzero balance row, ordered by unit, account and current account;
    ''' parInUG is appended as-is after IN, so it must already be a parenthesized list such as
    ''' (1,2).
    ''' </summary>
    Public Function ObterMovimentoAjuste(parCarregaAjusteRealizado As Boolean, parInUG As String, parMesEncerramento As enuMesesEncerramento, parDataBaseCPE As DAODatabase) As List(Of TransferenciaSaldosCorrentesSPDTO) Implements ITransferenciaSaldosCorrentesSPDAO.ObterMovimentoAjuste
        Dim strCamposBase As String = ""
        Dim strCamposValor As String = ""
        Dim strCamposSelectSuperior As AutoStringBuilder = ""
        Dim strCamposSelectInferior As AutoStringBuilder = ""
        Dim strCamposGroupByCC_TCE As AutoStringBuilder = ""
        Dim objContainerElementoComum As New clsContainer
        Dim listElementos As New List(Of ElementoContaCorrente)
        Dim lstElementoComum As List(Of ElementoComumDTO)


        'Defini os Campos Padrões
        strCamposBase = "a.cdUnidadeGestora" _
                    & ", a.cdContaContabil" _
                    & ", a.cdContaCorrenteTCE" _
                    & ", CC.idNaturezaSaldo" _
                    & ", CC.cdNivelContabil" _
                    & ", CC.idIndicadorSuperavit"

        ' Realized adjustments are listed per movement, so these fields join both SELECT and GROUP
        ' BY; grouping a.nrSequencia is also what lets the nrSequenciaPai subquery correlate on
        ' it.
        If parCarregaAjusteRealizado = True Then
            strCamposBase = strCamposBase & ", a.nrSequenciaCC_TCE" _
                                          & ", a.nrSequencia" _
                                          & ", a.idBcteFinanceiro"
        End If

        ' Debits count negative and credits positive: credits of 100 and a debit of 30 give
        ' vlSaldo 70; COALESCE turns a NULL sum into 0.
        strCamposValor = "COALESCE(SUM(CASE WHEN a.idTipoValor = 'D' THEN a.vlMovimento * -1 ELSE a.vlMovimento END), 0) AS vlSaldo"

        strCamposSelectSuperior = ""
        strCamposSelectInferior = ""
        strCamposGroupByCC_TCE = ""

        'Obtém as contas correntes segundo o tipo de elemento.
        Dim elementoContaCorrenteDao As New ElementoContaCorrenteDAO(glbExercicio)
        ' Each element of current account 1 of type Aplicação names a MovimentoCC_TCE column that
        ' is added to the query.
        listElementos = elementoContaCorrenteDao.ObterTodosElementosDaContaCorrente(1, enumTipoElementoComum.Aplicação)
        lstElementoComum = (From a In listElementos
                 Select a.ElementoComum).ToList()
        objContainerElementoComum = lstElementoComum.ToContainer()

        objContainerElementoComum.MoveFirst()

        Do Until objContainerElementoComum.EOF
            ' cdAplicacao is resolved through the PPA table: CA.cdAplicacao is exposed as
            ' cdCodigoAplicacao and the matching idCodigoAplicacao as cdAplicacao, and only
            ' CA.cdAplicacao is grouped, which the correlated subquery needs.
            If objContainerElementoComum.FieldByName("dsCampoElementoComum").AsString = "cdAplicacao" Then
                strCamposSelectInferior &= (If(CStr(strCamposSelectInferior) <> "", ",", "")) & "CA.cdAplicacao AS cdCodigoAplicacao"
                strCamposSelectInferior &= ",(SELECT CA2.idCodigoAplicacao"
                strCamposSelectInferior &= "    FROM DATAVIEW_CODIGO_APLICACAO CA2"
                strCamposSelectInferior &= "   WHERE CA2.cdAplicacao = CA.cdAplicacao) AS cdAplicacao"
                strCamposGroupByCC_TCE &= (If(CStr(strCamposGroupByCC_TCE) <> "", ",", "")) & "CA.cdAplicacao"
            Else
                ' Other elements are read straight from MovimentoCC_TCE as a.<field>; a comma goes
                ' in front only once the list already has text.
                strCamposSelectSuperior &= (If(CStr(strCamposSelectSuperior) <> "", ",", "")) & "a." & objContainerElementoComum.FieldByName("dsCampoElementoComum").AsString
            End If
            objContainerElementoComum.MoveNext()
        Loop


        ' The superior list becomes parCamposBaseCC, used in both SELECT and GROUP BY; the
        ' inferior list becomes parCamposSelect, select-only, with its grouping passed separately.
        Dim strSQL As String = ObterSQLCC1(parMesEncerramento, parInUG, strCamposBase, strCamposSelectSuperior, strCamposSelectInferior, strCamposValor, strCamposGroupByCC_TCE, parCarregaAjusteRealizado, False)
        ' UNION pairs columns by position and drops duplicate rows; the branches stay apart
        ' because cdContaCorrenteTCE is 1 in one and 105 in the other.
        strSQL &= " UNION "
        strSQL &= ObterSQLCC105(parMesEncerramento, parInUG, strCamposBase, strCamposSelectSuperior, strCamposSelectInferior, strCamposValor, strCamposGroupByCC_TCE, parCarregaAjusteRealizado)

        ' The sign gives the nature: vlSaldo -50 yields NatSaldo 'D' and vlSaldoABS 50, while 70
        ' yields 'C' and 70.
        strSQL = "SELECT *, " & _
                 "      CASE WHEN vlSaldo < 0 THEN 'D' ELSE 'C' END AS NatSaldo," & _
                 "      ABS(vlSaldo) AS vlSaldoABS" & _
                 " FROM (" & strSQL & ") T" & _
                 " WHERE vlSaldo <> 0" & _
                 " ORDER BY cdUnidadeGestora, cdContaContabil, cdContaCorrenteTCE"

        Return supEnumeraSQL(Of TransferenciaSaldosCorrentesSPDTO)(strSQL, 0, parDataBaseCPE).ToList

    End Function

    ''' <summary>
    ''' Builds one grouped SELECT over MovimentoCC_TCE, joined to accounts with idVariacaoSaldo 0
    ''' and left-joined to active PPA application codes; parCC105 matters only when realized
    ''' adjustments are loaded.
    ''' </summary>
    Private Function ObterSQLCC1(parMesEncerramento As enuMesesEncerramento, parInUG As String, parCamposBase As String, parCamposBaseCC As String,
                                parCamposSelect As String, parCamposValor As String, parCamposGroupBy As String, parCarregaAjusteRealizado As Boolean,
                                parCC105 As Boolean) As String

        Dim intCdAplicacao As Integer

        Dim strSQL As AutoStringBuilder = "     SELECT " + parCamposBase & If(parCamposBaseCC <> "", "," & parCamposBaseCC, "") &
                       If(parCamposSelect <> "", "," & parCamposSelect, "") & ", " & parCamposValor

        If parCarregaAjusteRealizado = True Then
            strSQL &= "      , (SELECT M.nrSequenciaSistema" &
                        "           FROM MOVIMENTO M" &
                        "          WHERE M.cdUnidadeGestora = a.cdUnidadeGestora" &
                        "            AND M.nrSequencia = a.nrSequencia) AS nrSequenciaPai"
        End If
        strSQL &= "      FROM MovimentoCC_TCE a" &
                    "      JOIN DATAVIEW_CONTA_CONTABIL CC" &
                    "        ON CC.cdContaContabil = a.cdContaContabil" &
                    "       AND CC.idVariacaoSaldo = 0" &
                    " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA" &
                    "        ON CA.idCodigoAplicacao = a.cdAplicacao" &
                    "       AND CA.idSituacao = " & enuSituacaoRegistro.Ativo

        ' With parCarregaAjusteRealizado false, both branches read account 1 rows and the CC105
        ' branch relabels them as 105; only realized adjustments read account 105 itself.
        If parCarregaAjusteRealizado = True AndAlso parCC105 Then
            strSQL &= " WHERE a.cdContaCorrenteTCE = 105"
        Else
            strSQL &= " WHERE a.cdContaCorrenteTCE = 1"
        End If
        strSQL &= "       AND a.cdUnidadeGestora IN " & parInUG
        If parCarregaAjusteRealizado = False Then
            ' Balances are limited to levels starting 8.2.1.1.3.02 or 8.2.1.1.3.03 and exclude
            ' source 19 with the application id returned for 1900000. Everything up to the closing
            ' date is summed.
            intCdAplicacao = fugRetornaidCdAplicacao(1900000, glbExercicio)
            strSQL &= "   AND (CC.cdNivelContabil LIKE '8.2.1.1.3.02%' OR CC.cdNivelContabil LIKE '8.2.1.1.3.03%')" &
                        "   AND NOT (a.cdFonteRecurso = 19 AND a.cdAplicacao = " & intCdAplicacao & ")" &
                        $"  AND a.dtMovimento <= {MontarDataConsulta(parMesEncerramento).ToSqlComData()}"
        Else
            ' Realized adjustments are read only on the exact closing date, not accumulated up to
            ' it.
            strSQL &= $"  AND a.dtMovimento = {MontarDataConsulta(parMesEncerramento).ToSqlComData()}"
        End If

        ' The 13th-salary closing reads idBcteFinanceiro 'M', months up to December and
        ' Dezembro_Zerado read 'N', and any other value adds no filter.
        If parMesEncerramento = enuMesesEncerramento.Exclusivo_13_Salário Then
            strSQL &= $" AND a.idBcteFinanceiro = {"M".ToSqlComString()}"
        ElseIf (parMesEncerramento <= enuMesesEncerramento.Dezembro) OrElse (parMesEncerramento = enuMesesEncerramento.Dezembro_Zerado) Then
            strSQL &= $" AND a.idBcteFinanceiro = {"N".ToSqlComString()}"
        End If

        If parCarregaAjusteRealizado = True Then
            ' Keeps only movements whose parent is an Estorno, whose fact is
            ' LancamentoContaCorrenteDevolucaoTransferencia and whose history complement matches
            ' DESCRICAO_ROTINA.
            strSQL &= "   AND EXISTS (SELECT TOP 1 1" &
                        "                 FROM MOVIMENTO M" &
                        "                 JOIN MOVIMENTO PAI" &
                        "                   ON PAI.cdUnidadeGestora = M.cdUnidadeGestora" &
                        "                  AND PAI.nrSequencia = M.nrSequenciaSistema" &
                        "                 JOIN ComplementoHistorico CH" &
                        "                   ON CH.cdUnidadeGestora = M.cdUnidadeGestora" &
                        "                  AND CH.nrComplHistorico = M.nrComplHistorico" &
                        "                WHERE M.cdUnidadeGestora = a.cdUnidadeGestora" &
                        "                  AND M.nrSequencia = a.nrSequencia" &
                        "                  AND PAI.cdTipoMovimento = " & enumTipoMovimento.Estorno &
                        "                  AND M.idFatoContabil = " & enumFatoContabil.LancamentoContaCorrenteDevolucaoTransferencia &
                        "                  AND CH.dsComplHistorico LIKE " & DESCRICAO_ROTINA.ToSqlComString() & ")"
        End If

        ' Every non-aggregated column must be listed here; the inferior part groups by
        ' CA.cdAplicacao, not by the aliases shown in the select.
        strSQL &= " GROUP BY " + parCamposBase & If(parCamposBaseCC <> "", "," & parCamposBaseCC, "") &
                    If(parCamposGroupBy <> "", ("," & parCamposGroupBy), "")

        Return strSQL

    End Function


    ''' <summary>
    ''' Re-selects an ObterSQLCC1 result (run with parCC105 True) by name under a fixed
    ''' cdContaCorrenteTCE of 105. The inner query must therefore expose cdFonteRecurso,
    ''' cdCodigoAplicacao and cdAplicacao. This fixed order must also match the CC1 branch column
    ''' for column for the UNION.
    ''' </summary>
    Private Function ObterSQLCC105(parMesEncerramento As enuMesesEncerramento, parInUG As String, parCamposBase As String, parCamposBaseCC As String,
                                parCamposSelect As String, parCamposValor As String, parCamposGroupBy As String, parCarregaAjusteRealizado As Boolean) As String


        Dim strSQL As AutoStringBuilder

        strSQL = " SELECT cdUnidadeGestora" &
                    "       ,cdContaContabil" &
                    "       ,105 AS cdContaCorrenteTCE" &
                    "       ,idNaturezaSaldo" &
                    "       ,cdNivelContabil" &
                    "       ,idIndicadorSuperavit"

        If parCarregaAjusteRealizado = True Then
            strSQL &= "   ,nrSequenciaCC_TCE" &
                        "   ,nrSequencia" &
                        "   ,idBcteFinanceiro"
        End If

        strSQL &= "       ,cdFonteRecurso" &
                    "       ,cdCodigoAplicacao" &
                    "       ,cdAplicacao" &
                    "       ,vlSaldo"

        ' nrSequenciaPai is looked up again through the outer alias CC1, using the nrSequencia
        ' column exposed when realized adjustments are loaded.
        If parCarregaAjusteRealizado = True Then
            strSQL &= "   , (SELECT M.nrSequenciaSistema" &
                        "        FROM MOVIMENTO M" &
                        "       WHERE M.cdUnidadeGestora = CC1.cdUnidadeGestora" &
                        "         AND M.nrSequencia = CC1.nrSequencia) AS nrSequenciaPai"
        End If

        strSQL &= "  FROM ("

        strSQL &= ObterSQLCC1(parMesEncerramento, parInUG, parCamposBase, parCamposBaseCC, parCamposSelect, parCamposValor, parCamposGroupBy, parCarregaAjusteRealizado, True)

        strSQL &= " ) CC1"

        Return strSQL

    End Function

End Class
