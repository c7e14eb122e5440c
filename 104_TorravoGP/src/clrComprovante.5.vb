' Builds the SQL and XML pieces for an employee's income statement.
' funMontaSQLPesquisaFichaAnoPessoa sums a person's payroll items for the base year typed in
' mskAnoBase, and glftpRegimeIRCaixa decides whether payment year alone or payment or competence
' year selects the rows. The two filter builders return subqueries shaped to sit inside IN (...)
' lists such as the ones that method opens. funMontaSQLVlTopicoFundoPrevidencia yields one column
' expression that needs a caller query aliasing Dirf_matriculas. The XML writer reads the current
' snpFuncionario row. Every method catches its own errors and shows them in a message box instead
' of raising them.
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports GP.Comum
Imports System.Xml

Partial Public Class clrComprovante
    Inherits SUControlador
#Region " Controles do formulário "

#End Region

#Region " Variáveis públicas "
#End Region

#Region " Variáveis privadas "

#End Region

    ''' <summary>
    ''' Returns the SQL for one person's yearly net amount over the positive verbas, less the
    ''' negative verbas when that list is given. parNrMes chooses which calculation types count.
    ''' Only 12, 13 and 0 add codes to the type list.
    ''' </summary>
    Private Function funMontaSQLPesquisaFichaAnoPessoa(ByVal parcdPessoa As Double, ByVal parSQLVerbasFiltroPositivo As String, ByVal parSQLVerbasFiltroNegativo As String, ByVal parNrMes As Byte) As String
        Dim sql As String = ""
        Try
            ' The outer level turns each grouped verba into one net figure according to its Verba
            ' category and adds these figures up.
            sql = "SELECT"
            sql += "  Coalesce(Sum(CASE Verba.Tpcategoria"
            sql += "                WHEN 'D'"
            sql += "                 THEN CASE"
            ' Category 'D' works out the net this way. For example, Vlmes 100, Vlretificadoc 30
            ' and Vlretificadod 10 give 110 > 30, so the figure is 100 - 30 + 10 = 80.
            sql += "                       WHEN (Vlmes + Vlretificadod) > Vlretificadoc"
            sql += "                        THEN Vlmes - Vlretificadoc + Vlretificadod"
            sql += "                       ELSE Vlretificadoc - Vlmes - Vlretificadod"
            sql += "                      END"
            sql += "                ELSE CASE"
            ' Other categories swap the roles of the two correction columns. For example, Vlmes
            ' 100, Vlretificadoc 20 and Vlretificadod 50 give 120 > 50, so the figure is 100 + 20
            ' - 50 = 70.
            sql += "                      WHEN (Vlmes + Vlretificadoc) > Vlretificadod"
            sql += "                       THEN Vlmes + Vlretificadoc - Vlretificadod"
            sql += "                      ELSE Vlretificadod - Vlmes + Vlretificadoc"
            sql += "                     END"
            ' Sum without GROUP BY always yields exactly one row. Coalesce turns the NULL that
            ' comes back when nothing matched into 0.
            sql += "               END), 0) AS VlapuradoTemp"
            sql += " FROM"
            sql += "  (SELECT"
            sql += "    Fichafinanceiratemp.Dtcompetencia,"
            sql += "    Fichafinanceiratemp.Cdverba,"
            ' Inretificacao splits each amount into three buckets: B for the month's value, C and
            ' D for the corrections. Rows with any other flag add to none of the three.
            sql += "    Sum(CASE Inretificacao"
            sql += "         WHEN 'B'"
            sql += "          THEN Vlmensal"
            sql += "         ELSE 0"
            sql += "        END) Vlmes,"
            sql += "    Sum(CASE Inretificacao"
            sql += "         WHEN 'C'"
            sql += "          THEN Vlmensal"
            sql += "         ELSE 0"
            sql += "        END) Vlretificadoc,"
            sql += "    Sum(CASE Inretificacao"
            sql += "         WHEN 'D'"
            sql += "          THEN Vlmensal"
            sql += "         ELSE 0"
            sql += "        END) Vlretificadod"
            sql += "   FROM"
            ' Fichafinanceira is keyed by registration and contract, so the join to Funcionario
            ' brings in Cdpessoa. This lets every contract of the same person be selected
            ' together.
            sql += "    (SELECT"
            sql += "      Fichafinanceira.*,"
            sql += "      Funcionario.Cdpessoa"
            sql += "     FROM"
            sql += "      Fichafinanceira"
            sql += "      INNER JOIN Funcionario"
            sql += "       ON Funcionario.Cdmatricula = Fichafinanceira.Cdmatricula"
            sql += "          AND Funcionario.Sqcontrato = Fichafinanceira.Sqcontrato"
            ' parSQLVerbasFiltroPositivo is pasted verbatim into the IN list. It must be a
            ' non-empty code list or a subquery that yields one column.
            sql += "     WHERE  Fichafinanceira.Cdverba IN (" & parSQLVerbasFiltroPositivo & ")"
            sql += "   ) Fichafinanceiratemp"
            sql += "   WHERE  "

            ' Under glftpRegimeIRCaixa only the payment year counts. Otherwise a row qualifies by
            ' payment year or competence year. The parentheses keep that OR from escaping the AND
            ' conditions that follow. Val gives 0 for text that does not start with a number.
            If glftpRegimeIRCaixa = True Then
                sql += "      YEAR(Fichafinanceiratemp.dtPagamento) = " & Val(mskAnoBase.Text)
            Else
                sql += "("
                sql += "      YEAR(Fichafinanceiratemp.dtPagamento) = " & Val(mskAnoBase.Text)
                sql += " OR "
                sql += "      YEAR(Fichafinanceiratemp.Dtcompetencia) = " & Val(mskAnoBase.Text)
                sql += ") "

            End If
            sql += "      AND Fichafinanceiratemp.Cdpessoa = " & parcdPessoa
            sql += "      AND Fichafinanceiratemp.Tpcalculo IN ("
            ' Builds the calculation-type list. 12 gives 9, 10, 1, 2, plus 8 under
            ' glftpRegimeIRCaixa. 13 gives 6, 7. 0 gives both sets. For example, parNrMes 0
            ' without caixa produces "IN ( 9, 10, 1, 2 ,6, 7 ) ".
            If parNrMes = 12 Or parNrMes = 0 Then
                sql += "          9, 10, 1, 2 "
                If glftpRegimeIRCaixa = True Then
                    sql += ", 8"
                End If
            End If
            If parNrMes = 0 Or parNrMes = 13 Then
                If parNrMes = 0 Then
                    ' The separating comma is written only for 0, because with 13 the list starts
                    ' directly at 6.
                    sql += ","
                End If
                sql += "6, 7 "
            End If
            sql += ") "

            sql += "      AND Fichafinanceiratemp.Sqhabilitacao > 0"

            'HORA EXTRA E ADICIONAL NOTURNO (Férias e Adiantamento de RESC RA AP)
            sql += "        AND NOT EXISTS (SELECT"
            sql += "                         Fichafinanceiraresc.Cdverba"
            sql += "                        FROM"
            sql += "                         (SELECT"
            sql += "                           *"
            sql += "                          FROM"
            sql += "                           Fichafinanceira"
            ' FichafinanceiraResc holds calculation types 1 and 2, and Fichafinanceirafolha holds
            ' type 9. A pair matches on the same competence, registration, contract and verba.
            sql += "                          WHERE  Tpcalculo IN (" & 1 & ", " & 2 & ")"
            sql += "                         ) AS FichafinanceiraResc"
            sql += "                         INNER JOIN (SELECT"
            sql += "                                      *"
            sql += "                                     FROM"
            sql += "                                      Fichafinanceira"
            sql += "                                     WHERE  Tpcalculo = " & 9
            sql += "                                     ) AS Fichafinanceirafolha "
            sql += "                          ON Fichafinanceirafolha.Dtcompetencia = Fichafinanceiraresc.Dtcompetencia"
            sql += "                             AND Fichafinanceirafolha.Cdmatricula = Fichafinanceiraresc.Cdmatricula"
            sql += "                             AND Fichafinanceirafolha.Sqcontrato = Fichafinanceiraresc.Sqcontrato"
            sql += "                             AND Fichafinanceirafolha.Cdverba = Fichafinanceiraresc.Cdverba"
            ' These conditions bind the pair to the outer row itself, including its Tpcalculo and
            ' Sqhabilitacao. A type 1 or 2 row is therefore dropped only when the same verba also
            ' exists in a type 9 calculation of that competence for the same contract. The type 9
            ' row is still summed.
            sql += "                             AND FichafinanceiraResc.Cdmatricula = Fichafinanceiratemp.Cdmatricula"
            sql += "                             AND FichafinanceiraResc.Sqcontrato = Fichafinanceiratemp.Sqcontrato"
            sql += "                             AND FichafinanceiraResc.Dtcompetencia = Fichafinanceiratemp.Dtcompetencia"
            sql += "                             AND FichafinanceiraResc.Tpcalculo = Fichafinanceiratemp.Tpcalculo"
            sql += "                             AND FichafinanceiraResc.Sqhabilitacao = Fichafinanceiratemp.Sqhabilitacao"
            sql += "                             AND FichafinanceiraResc.Cdverba = Fichafinanceiratemp.Cdverba"
            sql += "                       )"
            ' Grouping by registration, competence and verba makes the category formula above
            ' apply per group before the outer Sum. For this reason two contracts of one person
            ' stay separate groups.
            sql += "   GROUP  BY"
            sql += "   Fichafinanceiratemp.Cdmatricula,"
            sql += "   Fichafinanceiratemp.Dtcompetencia,"
            sql += "   Fichafinanceiratemp.Cdverba"

            sql += "  ) AS Fichafinanceirafundo"
            ' The inner join supplies Tpcategoria. Groups whose verba code has no Verba row drop
            ' out of the sum.
            sql += "  INNER JOIN Verba"
            sql += "   ON(Verba.Cdverba = Fichafinanceirafundo.Cdverba) "

            ' The negative block is appended only for a non-empty list. The query then returns two
            ' rows, or one row otherwise. UNION ALL keeps both rows even when their values are
            ' equal, and the result column takes the first SELECT's name.
            If parSQLVerbasFiltroNegativo <> "" Then
                sql += " UNION ALL "

                sql += "SELECT"
                ' The same formula is used here, but multiplied by -1. Negative verbas that net 80
                ' come back as -80, so adding both rows subtracts them from the positive total.
                sql += "  (Coalesce(Sum(CASE Verba.Tpcategoria"
                sql += "                WHEN 'D'"
                sql += "                 THEN CASE"
                sql += "                       WHEN (Vlmes + Vlretificadod) > Vlretificadoc"
                sql += "                        THEN Vlmes - Vlretificadoc + Vlretificadod"
                sql += "                       ELSE Vlretificadoc - Vlmes - Vlretificadod"
                sql += "                      END"
                sql += "                ELSE CASE"
                sql += "                      WHEN (Vlmes + Vlretificadoc) > Vlretificadod"
                sql += "                       THEN Vlmes + Vlretificadoc - Vlretificadod"
                sql += "                      ELSE Vlretificadod - Vlmes + Vlretificadoc"
                sql += "                     END"
                sql += "               END), 0)  * -1) AS Vlapuradofundo"
                sql += " FROM"
                sql += "  (SELECT"
                sql += "    Fichafinanceiratemp.Dtcompetencia,"
                sql += "    Fichafinanceiratemp.Cdverba,"
                sql += "    Sum(CASE Inretificacao"
                sql += "         WHEN 'B'"
                sql += "          THEN Vlmensal"
                sql += "         ELSE 0"
                sql += "        END) Vlmes,"
                sql += "    Sum(CASE Inretificacao"
                sql += "         WHEN 'C'"
                sql += "          THEN Vlmensal"
                sql += "         ELSE 0"
                sql += "        END) Vlretificadoc,"
                sql += "    Sum(CASE Inretificacao"
                sql += "         WHEN 'D'"
                sql += "          THEN Vlmensal"
                sql += "         ELSE 0"
                sql += "        END) Vlretificadod"
                sql += "   FROM"
                sql += "    (SELECT"
                sql += "      Fichafinanceira.*,"
                sql += "      Funcionario.Cdpessoa"
                sql += "     FROM"
                sql += "      Fichafinanceira"
                sql += "      INNER JOIN Funcionario"
                sql += "       ON Funcionario.Cdmatricula = Fichafinanceira.Cdmatricula"
                sql += "          AND Funcionario.Sqcontrato = Fichafinanceira.Sqcontrato"
                ' parSQLVerbasFiltroNegativo follows the same rule as the positive list.
                sql += "     WHERE  Fichafinanceira.Cdverba IN (" & parSQLVerbasFiltroNegativo & ")"
                sql += "   ) Fichafinanceiratemp"
                ' The year, type, habilitation and exclusion filters below repeat the first block
                ' line for line. An edit to one block must be mirrored in the other, or the two
                ' rows will cover different data.
                sql += "   WHERE  "

                If glftpRegimeIRCaixa = True Then
                    sql += "      YEAR(Fichafinanceiratemp.dtPagamento) = " & Val(mskAnoBase.Text)
                Else
                    sql += "("
                    sql += "      YEAR(Fichafinanceiratemp.dtPagamento) = " & Val(mskAnoBase.Text)
                    sql += " OR "
                    sql += "      YEAR(Fichafinanceiratemp.Dtcompetencia) = " & Val(mskAnoBase.Text)
                    sql += ") "
                End If
                sql += "      AND Fichafinanceiratemp.Cdpessoa = " & parcdPessoa
                sql += "      AND Fichafinanceiratemp.Tpcalculo IN ("
                If parNrMes = 12 Or parNrMes = 0 Then
                    sql += "          9, 10, 1, 2 "
                    If glftpRegimeIRCaixa = True Then
                        sql += ", 8"
                    End If
                End If
                If parNrMes = 0 Or parNrMes = 13 Then
                    If parNrMes = 0 Then
                        sql += ","
                    End If
                    sql += "6, 7 "
                End If
                sql += ") "

                sql += "      AND Fichafinanceiratemp.Sqhabilitacao > 0"

                'HORA EXTRA E ADICIONAL NOTURNO (Férias e Adiantamento de RESC RA AP)
                sql += "        AND NOT EXISTS (SELECT"
                sql += "                         Fichafinanceiraresc.Cdverba"
                sql += "                        FROM"
                sql += "                         (SELECT"
                sql += "                           *"
                sql += "                          FROM"
                sql += "                           Fichafinanceira"
                sql += "                          WHERE  Tpcalculo IN (" & 1 & ", " & 2 & ")"
                sql += "                         ) AS Fichafinanceiraresc"
                sql += "                         INNER JOIN (SELECT"
                sql += "                                      *"
                sql += "                                     FROM"
                sql += "                                      Fichafinanceira"
                sql += "                                     WHERE  Tpcalculo = " & 9
                sql += "                                     ) AS Fichafinanceirafolha "
                sql += "                          ON Fichafinanceirafolha.Dtcompetencia = Fichafinanceiraresc.Dtcompetencia"
                sql += "                             AND Fichafinanceirafolha.Cdmatricula = Fichafinanceiraresc.Cdmatricula"
                sql += "                             AND Fichafinanceirafolha.Sqcontrato = Fichafinanceiraresc.Sqcontrato"
                sql += "                             AND Fichafinanceirafolha.Cdverba = Fichafinanceiraresc.Cdverba"
                sql += "                             AND FichafinanceiraResc.Cdmatricula = Fichafinanceiratemp.Cdmatricula"
                sql += "                             AND FichafinanceiraResc.Sqcontrato = Fichafinanceiratemp.Sqcontrato"
                sql += "                             AND FichafinanceiraResc.Dtcompetencia = Fichafinanceiratemp.Dtcompetencia"
                sql += "                             AND FichafinanceiraResc.Tpcalculo = Fichafinanceiratemp.Tpcalculo"
                sql += "                             AND FichafinanceiraResc.Sqhabilitacao = Fichafinanceiratemp.Sqhabilitacao"
                sql += "                             AND FichafinanceiraResc.Cdverba = Fichafinanceiratemp.Cdverba"
                sql += "                       )"
                sql += "   GROUP  BY"
                sql += "   Fichafinanceiratemp.Cdmatricula,"
                sql += "   Fichafinanceiratemp.Dtcompetencia,"
                sql += "   Fichafinanceiratemp.Cdverba"

                sql += "  ) AS Fichafinanceirafundo"
                sql += "  INNER JOIN Verba"
                sql += "   ON(Verba.Cdverba = Fichafinanceirafundo.Cdverba) "
            End If

            ' The text is passed through supConverteSQL together with glbPlataforma. When an
            ' exception happens earlier, this assignment is skipped and the function returns
            ' Nothing after the message.
            funMontaSQLPesquisaFichaAnoPessoa = supConverteSQL(sql, 2, glbPlataforma)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns a single select-list expression, not a full query, giving a contract's value for one
    ''' DIRF topic and subtopic in month parNrMes. The caller must provide Dirf_matriculas in its
    ''' FROM clause.
    ''' </summary>
    Private Function funMontaSQLVlTopicoFundoPrevidencia(ByVal parNrAnoReferencia As Short, ByVal parNrMes As Byte, ByVal parcdTopico As Short, ByVal parCdSubTopico As Short) As String
        ' When AuditaBaseDados fails for the DIRFValor table of that year, the user is told and ""
        ' comes back. Callers must treat the empty text as nothing to build.
        If Not AuditaBaseDados("GP", "DIRFValor" & parNrAnoReferencia, "", "", 0) Then
            supSMsgBox("Para a geração de compravante do ano base " & parNrAnoReferencia & ", é necessário gerar a atualização de valores da DIRF.", vbExclamation)
            Return ""
        End If

        Try
            ' A Dirfacerto adjustment row, when present, takes precedence over the computed value
            ' in the yearly Dirfvalor table.
            funMontaSQLVlTopicoFundoPrevidencia = " coalesce(CASE "
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "            WHEN EXISTS (SELECT TOP 1"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                          * "
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                         FROM"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                          (SELECT"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                            *"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                           FROM"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                            Dirfacerto"
            ' Dirfacerto is narrowed to the reference year first. It is then matched to the
            ' caller's row through Dirf_matriculas.Cdmatricula and Sqcontrato.
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                           WHERE  Dtanobase = " & parNrAnoReferencia & ") AS Dirfacerto_consulta"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                         WHERE  Dirfacerto_consulta.Cdmatricula = Dirf_matriculas.Cdmatricula"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                            AND Dirfacerto_consulta.Sqcontrato = Dirf_matriculas.Sqcontrato"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                            AND Dirfacerto_consulta.Cdmes = " & parNrMes
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                            AND Dirfacerto_consulta.Cdtopico = " & parcdTopico
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                            AND Dirfacerto_consulta.Cdsubtopico = " & parCdSubTopico & ")"
            ' The EXISTS test and this lookup use identical filters, so the THEN branch always
            ' finds a row. TOP 1 takes a single Vldirfacerto if several match.
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "             THEN (SELECT TOP 1"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                    Vldirfacerto"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                   FROM"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                    (SELECT"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                      * "
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                     FROM"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                      Dirfacerto"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                     WHERE  Dtanobase = " & parNrAnoReferencia & ") AS Dirfacerto_consulta"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                   WHERE  Dirfacerto_consulta.Cdmatricula = Dirf_matriculas.Cdmatricula"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                      AND Dirfacerto_consulta.Sqcontrato = Dirf_matriculas.Sqcontrato"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                      AND Dirfacerto_consulta.Cdmes = " & parNrMes
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                      AND Dirfacerto_consulta.Cdtopico = " & parcdTopico
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                      AND Dirfacerto_consulta.Cdsubtopico = " & parCdSubTopico & ")"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "            ELSE (SELECT TOP 1"
            ' Both the column name and the table name are built by concatenation. For example,
            ' parNrMes 12 reads column Vlmes12 from the table named Dirfvalor plus the year. The
            ' month lives in the column name, so there is no month filter here.
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                   Vlmes" & parNrMes
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                  FROM"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                   Dirfvalor" & parNrAnoReferencia & "  AS Dirfvalor_consulta"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                  WHERE  Dirfvalor_consulta.Cdmatricula = Dirf_matriculas.Cdmatricula"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                     AND Dirfvalor_consulta.Sqcontrato = Dirf_matriculas.Sqcontrato"
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                     AND Dirfvalor_consulta.Cdtopico = " & parcdTopico
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "                     AND Dirfvalor_consulta.Cdsubtopico = " & parCdSubTopico & ")"
            ' Coalesce returns 0 when neither source has a value. The alias repeats Vlmes plus the
            ' month so the caller reads the same column name in both cases. Unlike the year query,
            ' this fragment is not passed through supConverteSQL.
            funMontaSQLVlTopicoFundoPrevidencia = funMontaSQLVlTopicoFundoPrevidencia & "           END, 0) AS Vlmes" & parNrMes

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns a bare subquery listing the payroll, vacation and thirteenth-salary discount verbas
    ''' of one pension fund. It has no enclosing parentheses, so it fits directly inside an IN (...)
    ''' list. UNION removes a code repeated across the three columns. Nothing is returned on error.
    ''' </summary>
    Private Function funSQLFiltroVerbasFundoPrevidencia(ByVal parcdFundoPrevidencia As Short) As String
        Try
            funSQLFiltroVerbasFundoPrevidencia = "                                                SELECT"
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                         Cdverbadescfolha AS Cdverba"
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                        FROM"
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                         Tipofundoprevidencia"
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                        WHERE  Cdfundoprevidencia = " & parcdFundoPrevidencia
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                        UNION"
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                        SELECT"
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                         Cdverbadescferias AS Cdverba"
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                        FROM"
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                         Tipofundoprevidencia"
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                        WHERE  Cdfundoprevidencia = " & parcdFundoPrevidencia
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                        UNION"
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                        SELECT"
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                         Cdverbadesc13slr AS Cdverba"
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                        FROM"
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                         Tipofundoprevidencia"
            funSQLFiltroVerbasFundoPrevidencia = funSQLFiltroVerbasFundoPrevidencia & "                                        WHERE  Cdfundoprevidencia = " & parcdFundoPrevidencia

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns a parenthesized UNION of the regular and vacation verba codes one beneficiary has
    ''' under any contract of the person. Only codes mapped in Dirfverbatopico for the base year,
    ''' topic 3, subtopic 4 and operation parinOperacao are kept.
    ''' </summary>
    Private Function funSQLFiltroVerbasPensaoAlimenticia(ByVal parcdPessoa As Double, ByVal parCdBeneficiario As Short, ByVal parinOperacao As String) As String
        Try
            funSQLFiltroVerbasPensaoAlimenticia = "("
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & " SELECT"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "  Beneficiario.Cdverba"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & " FROM"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "  Beneficiario"
            ' Joining on both registration and contract ties each beneficiary to its own contract.
            ' The cdpessoa filter then gathers all of the person's contracts.
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "  INNER JOIN Funcionario ON Funcionario.cdMatricula = Beneficiario.cdMatricula "
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "                        AND Funcionario.sqcontrato = Beneficiario.sqcontrato"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "  INNER JOIN (SELECT"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "               Cdverba"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "              FROM"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "               Dirfverbatopico"
            ' The base year comes from mskAnoBase.Text through Val, so text that is not numeric
            ' becomes 0 here.
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "              WHERE  Dtanobase = " & Val(mskAnoBase.Text)
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "                 AND Cdtopico = " & 3
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "                 AND Cdsubtopico = " & 4
            ' FichaFinanceira is not in this subquery's FROM, so the reference resolves to an
            ' enclosing FichaFinanceira row. The text only runs where that table is in scope, such
            ' as the innermost WHERE of funMontaSQLPesquisaFichaAnoPessoa. A mapping with Nrmes 0
            ' matches every competence month.
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "                 AND Nrmes IN (0, MONTH(FichaFinanceira.dtCompetencia))"
            ' parinOperacao is written as a quoted literal and must equal the stored Inoperacao
            ' exactly.
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "                 AND Inoperacao = '" & parinOperacao & "'"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "              ) AS Dirfpensaofolha"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "   ON Dirfpensaofolha.Cdverba = Beneficiario.Cdverba"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & " WHERE  Funcionario.cdpessoa = " & parcdPessoa
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "   AND  Beneficiario.cdBeneficiario = " & parCdBeneficiario
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & " UNION"
            ' The second half applies the same mapping test to Cdverbaferias. UNION merges it with
            ' the regular codes without duplicates.
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & " SELECT"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "  Beneficiario.Cdverbaferias AS Cdverba"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & " FROM"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "  Beneficiario"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "  INNER JOIN Funcionario ON Funcionario.cdMatricula = Beneficiario.cdMatricula "
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "                        AND Funcionario.sqcontrato = Beneficiario.sqcontrato"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "  INNER JOIN (SELECT"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "               Cdverba"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "              FROM"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "               Dirfverbatopico"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "              WHERE  Dtanobase = " & Val(mskAnoBase.Text)
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "                 AND Cdtopico = " & 3
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "                 AND Cdsubtopico = " & 4
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "                 AND NrMes IN (0, MONTH(FichaFinanceira.dtCompetencia))"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "                 AND Inoperacao = '" & parinOperacao & "'"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "  ) AS Dirfpensaoferias"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "   ON Dirfpensaoferias.Cdverba = Beneficiario.Cdverbaferias"
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & " WHERE  Funcionario.cdpessoa = " & parcdPessoa
            ' The closing parenthesis wraps the whole union. Placed inside IN ( ... ), it yields
            ' doubled parentheses, which is still valid SQL.
            funSQLFiltroVerbasPensaoAlimenticia = funSQLFiltroVerbasPensaoAlimenticia & "   AND  Beneficiario.cdBeneficiario = " & parCdBeneficiario & ")"

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function


    ''' <summary>
    ''' Writes the alimony list for the employee on the current snpFuncionario row under
    ''' parElementoRaiz. Each beneficiary gets its CPF, name, yearly amount and thirteenth amount.
    ''' </summary>
    Private Function funVerificaGeraXMLPensaoAlimenticia(ByVal parXML As clsXML, ByVal parElementoRaiz As XmlElement) As Boolean
        Try
            Dim slctSQL As String
            Dim no As XmlElement
            Dim noLista As XmlElement
            Dim vlPagamento As Decimal

            ' Only beneficiaries of the current registration and contract are listed, unlike the
            ' SQL filter, which spans every contract of the person. The ordering makes the XML
            ' items follow cdBeneficiario.
            slctSQL = "SELECT cdbeneficiario, nmBeneficiario, nrCPF FROM Beneficiario " & _
                      " WHERE cdMatricula=" & snpFuncionario("cdMatricula").Value & _
                      "   AND sqcontrato=" & snpFuncionario("sqContrato").Value & _
                      " ORDER BY cdBeneficiario"

            Dim snpBeneficiario As New clsContainer

            Call CarregaSQL_GPEmpresa(slctSQL, snpBeneficiario)

            ' The list element is created only when at least one beneficiary exists, so an
            ' employee without beneficiaries gets no empty listaPensaoAlimenticia.
            If Not snpBeneficiario.EOF Then
                noLista = parXML.CriaElemento("listaPensaoAlimenticia", Nothing, parElementoRaiz)
                While Not snpBeneficiario.EOF
                    no = parXML.CriaElemento("itemPensaoAlimenticia", Nothing, noLista)

                    ' The CPF is formatted against an eleven-zero pattern.
                    Call parXML.CriaElemento("cpfAlimentando", VB6Methods.Format6(snpBeneficiario.FieldByName("nrcpf").AsString, VB6Methods.String6(11, "0"), 0, 0), no)
                    ' Padding with 60 spaces, cutting to 60 and trimming caps the name at 60
                    ' characters without trailing spaces. A 70-character name keeps only its first
                    ' 60.
                    Call parXML.CriaElemento("nomeAlimentando", Trim(Left((snpBeneficiario.FieldByName("nmBeneficiario").AsString & Space(60)), 60)), no)

                    ' The amount is looked up by person, not by registration, together with the
                    ' beneficiary code. 12 is used here and 13 for the thirteenth salary below,
                    ' the same codes parNrMes takes in funMontaSQLPesquisaFichaAnoPessoa.
                    vlPagamento = funVlPensaoAlimenticiaPessoa(snpFuncionario("cdPessoa").Value, snpBeneficiario.FieldByName("cdbeneficiario").AsInteger, 12)
                    ' The pattern is eleven integer zeros plus two decimals. For example, 1234.5
                    ' is written as 00000001234.50.
                    Call parXML.CriaElemento("valorPagoPensaoAlimenticia", VB6Methods.Format6(vlPagamento, VB6Methods.String6(11, "0") & ".00", 0, 0), no)

                    vlPagamento = funVlPensaoAlimenticiaPessoa(snpFuncionario("cdPessoa").Value, snpBeneficiario.FieldByName("cdbeneficiario").AsInteger, 13)
                    Call parXML.CriaElemento("valorDecimoTerceiroPensaoAlimenticia", VB6Methods.Format6(vlPagamento, VB6Methods.String6(11, "0") & ".00", 0, 0), no)

                    ' Without MoveNext the While loop would never reach EOF.
                    snpBeneficiario.MoveNext()
                End While
            End If
            snpBeneficiario = Nothing

        Catch ex As Exception
            ' Elements already written before a failure stay in the document. The error is only
            ' shown to the user, not raised.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Class
