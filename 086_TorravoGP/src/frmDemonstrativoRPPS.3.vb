' Fills the in-memory record set glfRelacaoSalarioMaternidade with one row per employee contract
' that has financial entries in the configured RPPS maternity verbas for the chosen month,
' together with a computed benefit value. It first clears the set and stops early if no verbas are
' configured. It then derives the lotação prefix length from the selection levels and creates a
' temporary work table. Next it builds and runs one SQL statement and keeps only rows with a
' positive benefit. It shares the class fields locNivelCabecalho, LocTamanhoMascara, LocMascara
' and locTabelaWorkVerifica with the rest of the partial class.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods

Partial Public Class frmDemonstrativoRPPS
    Inherits frmBase

#Region "Option/Import"

#End Region

#Region "Procedures"
    ''' <summary>
    ''' The situation value is put straight into an SQL IN list. On success the record set is left
    ''' filtered and positioned on its first visible row.
    ''' </summary>
    Private Sub subCarregaLinhasSalarioMaternidade(ByVal parinSituacaoFuncional As SituacaoFuncional)

        Dim locNmWork As String = ""
        Dim locSqlSelect As String = ""

        Try

            ' The set is cleared before the early exit below, so a run with no configured verbas
            ' leaves it empty rather than holding rows from an earlier run.
            Call glfRelacaoSalarioMaternidade.DeleteAll()

            ' Without configured verbas the IN lists below would be empty, so nothing is queried.
            If glfParametrosVerbas.FieldByName("ParamVerbasSalarioMaternidadeRPPS").AsObject.Count = 0 Then Exit Sub

            ' A zero organograma is replaced by the main one and written back into
            ' dadosSelecaoFuncionario, so later filters and callers see the replaced value.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' The header level is the larger of the two levels. For example, totalization 2 and
            ' page break 3 give 3.
            If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
            Else
                locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
            End If

            LocTamanhoMascara = 0
            ' A length of zero means the full cdLotacao is used. Otherwise, if Monta_Lotacao
            ' returns a five-character code, lotação codes are cut to their first five characters.
            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If


            'monto o filtro na tabela temporaria
            locNmWork = "Funcionario"

            ' The name comes from Timer6 formatted to six digits, so consecutive runs get
            ' different tables. Because the name is then never "Funcionario", the substitution and
            ' deletion steps below always run.
            locNmWork = "Work" & Format6(Timer6, "000000")


            ' The work table must exist before funSQLSelecao and the name substitution refer to
            ' it.
            Call subTabWorkFuncionarioCriacao(locNmWork, dadosSelecaoFuncionario, False, False, False)

            locSqlSelect = "SELECT "

            locSqlSelect = locSqlSelect & "MatriculasSalarioMaternidade.*,  "

            ' A correlated subquery per contract groups that contract's entries for the competence
            ' by verba and category. It splits them into base (B), credit (C) and debit (D)
            ' retification sums.
            locSqlSelect = locSqlSelect & "("
            locSqlSelect = locSqlSelect & "SELECT"

            locSqlSelect = locSqlSelect & "   COALESCE("
            locSqlSelect = locSqlSelect & "    SUM("
            locSqlSelect = locSqlSelect & "     CASE Fichafinanceiraretificacoes.Tpcategoria WHEN 'D' "
            locSqlSelect = locSqlSelect & "     THEN "
            ' Each verba contributes the size of its net value. For category D with VlMes 100, C
            ' 30 and D 10, 110 > 30 gives 100 - 30 + 10 = 80. With VlMes 10, C 50 and D 0, the
            ' ELSE gives 50 - 10 - 0 = 40.
            locSqlSelect = locSqlSelect & "    CASE WHEN (Vlmes + Vlretificadod) > Vlretificadoc "
            locSqlSelect = locSqlSelect & "    THEN "
            locSqlSelect = locSqlSelect & "       Vlmes - Vlretificadoc + Vlretificadod"
            locSqlSelect = locSqlSelect & "    ELSE "
            locSqlSelect = locSqlSelect & "       Vlretificadoc - Vlmes - Vlretificadod"
            locSqlSelect = locSqlSelect & "    END"
            locSqlSelect = locSqlSelect & "     ELSE "
            locSqlSelect = locSqlSelect & "    CASE WHEN (Vlmes + Vlretificadoc) > Vlretificadod"
            locSqlSelect = locSqlSelect & "    THEN "
            locSqlSelect = locSqlSelect & "       Vlmes + Vlretificadoc - Vlretificadod"
            locSqlSelect = locSqlSelect & "    ELSE "
            locSqlSelect = locSqlSelect & "       Vlretificadod - Vlmes + Vlretificadoc"
            locSqlSelect = locSqlSelect & "    END"
            locSqlSelect = locSqlSelect & "     END"
            locSqlSelect = locSqlSelect & "    )"
            ' COALESCE turns the NULL sum of a contract with no matching entries into 0, which the
            ' filter later drops.
            locSqlSelect = locSqlSelect & "   , 0)       "
            locSqlSelect = locSqlSelect & "   AS vlMensalAtualizado"
            locSqlSelect = locSqlSelect & " FROM"
            locSqlSelect = locSqlSelect & "   (SELECT"
            locSqlSelect = locSqlSelect & "      FichaFinanceiraTemp.Cdverba,"
            locSqlSelect = locSqlSelect & "      Verba.Tpcategoria,"
            locSqlSelect = locSqlSelect & "      SUM(CASE FichaFinanceiraTemp.Inretificacao WHEN 'B' THEN FichaFinanceiraTemp.Vlmensal ELSE 0 END) VlMes,"
            locSqlSelect = locSqlSelect & "      SUM(CASE FichaFinanceiraTemp.Inretificacao WHEN 'C' THEN FichaFinanceiraTemp.Vlmensal ELSE 0 END) Vlretificadoc,"
            locSqlSelect = locSqlSelect & "      SUM(CASE FichaFinanceiraTemp.Inretificacao WHEN 'D' THEN FichaFinanceiraTemp.Vlmensal ELSE 0 END) Vlretificadod"
            locSqlSelect = locSqlSelect & "    FROM"
            locSqlSelect = locSqlSelect & "      Fichafinanceira as FichaFinanceiraTemp "
            locSqlSelect = locSqlSelect & "      INNER JOIN Verba"
            locSqlSelect = locSqlSelect & "        ON Verba.Cdverba = FichaFinanceiraTemp.Cdverba"
            locSqlSelect = locSqlSelect & "    WHERE  FichaFinanceiraTemp.Cdmatricula = MatriculasSalarioMaternidade.cdMatricula "
            locSqlSelect = locSqlSelect & "       AND FichaFinanceiraTemp.Sqcontrato = MatriculasSalarioMaternidade.Sqcontrato "
            locSqlSelect = locSqlSelect & "       AND FichaFinanceiraTemp.Dtcompetencia =  " & funSQLAjustaData(glfDtCompetencia)
            locSqlSelect = locSqlSelect & "       AND FichaFinanceiraTemp.Cdverba in (" & glfParametrosVerbas.FieldByName("ParamVerbasSalarioMaternidadeRPPS").AsObject.FieldByName("cdVerba").Join(",") & ") "
            ' Rescission calculations (type 1) also count when a rescission history row is marked
            ' as not paid with the payroll.
            locSqlSelect = locSqlSelect & "       AND (FichaFinanceiraTemp.Tpcalculo IN (" & glfTiposCalculoSelecionados & ") OR (FichaFinanceiraTemp.tpCalculo = 1 AND EXISTS (SELECT 1 FROM HISTORICORESCISAO H WHERE H.CdMatricula = FichaFinanceiraTemp.cdMatricula AND H.SqContrato = FichaFinanceiraTemp.sqContrato AND H.InPagtoJuntoFolha = 'N')))"
            locSqlSelect = locSqlSelect & "    GROUP  BY"
            locSqlSelect = locSqlSelect & "     FichaFinanceiraTemp.Cdverba,"
            locSqlSelect = locSqlSelect & "     Verba.Tpcategoria"
            locSqlSelect = locSqlSelect & "   ) AS Fichafinanceiraretificacoes "
            locSqlSelect = locSqlSelect & ") as vlBeneficio "

            locSqlSelect = locSqlSelect & "FROM ("

            ' The join with FichaFinanceira yields one row per entry, and DISTINCT collapses these
            ' to one row per contract and lotação.
            locSqlSelect = locSqlSelect & "SELECT DISTINCT Funcionario.CdMatricula, Funcionario.SqContrato, Pessoa.nmFuncionario, "
            locSqlSelect = locSqlSelect & "Funcionario.CdCargo "

            If locNivelCabecalho > 0 Then

                ' Cutting the code to the prefix length lets rows be ordered by the header level.
                locSqlSelect = locSqlSelect & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as cdLotacao  "

            Else

                locSqlSelect = locSqlSelect & ", Lotacao.cdLotacao "

            End If

            locSqlSelect = locSqlSelect & " FROM Funcionario, FichaFinanceira, Pessoa, lotacao," & locTabelaWorkVerifica & " as TempPrincipal"

            locSqlSelect = locSqlSelect & " WHERE Lotacao.CdLocal = Funcionario.CdLocal  "
            locSqlSelect = locSqlSelect & " AND Funcionario.CdMatricula = FichaFinanceira.CdMatricula  "
            locSqlSelect = locSqlSelect & " AND Funcionario.sqcontrato = FichaFinanceira.Sqcontrato "
            locSqlSelect = locSqlSelect & " AND TempPrincipal.CdMatricula = Funcionario.CdMatricula  "
            locSqlSelect = locSqlSelect & " AND TempPrincipal.sqcontrato = Funcionario.Sqcontrato "
            locSqlSelect = locSqlSelect & " AND funcionario.cdPessoa = Pessoa.cdPessoa "

            locSqlSelect = locSqlSelect & " AND FichaFinanceira.Cdverba in (" & glfParametrosVerbas.FieldByName("ParamVerbasSalarioMaternidadeRPPS").AsObject.FieldByName("cdVerba").Join(",")

            ' The cdVerbaSFamilia codes widen only this outer filter, not the benefit subquery. A
            ' contract matched only through them gets vlBeneficio 0 and is removed by the filter
            ' below.
            locVerbasSMaternidade = glfParametrosVerbas.FieldByName("cdVerbaSFamilia").Join(",")
            If Trim(locVerbasSMaternidade) <> "0" Then
                locSqlSelect = locSqlSelect & "," & locVerbasSMaternidade
            End If
            locSqlSelect = locSqlSelect & ") "

            locSqlSelect = locSqlSelect & "  AND (FichaFinanceira.tpCalculo IN (" & glfTiposCalculoSelecionados & ")"
            ' When the selected calculation types are exactly "6", the rescission clause is left
            ' out.
            If glfTiposCalculoSelecionados <> "6" Then
                locSqlSelect = locSqlSelect & " OR (FichaFinanceira.tpCalculo = 1 AND EXISTS (SELECT 1 FROM HISTORICORESCISAO H WHERE H.CdMatricula = FichaFinanceira.cdMatricula AND H.SqContrato = FichaFinanceira.sqContrato AND H.InPagtoJuntoFolha = 'N'))"
            End If
            locSqlSelect = locSqlSelect & ")"

            'não trazer se houver data de rescisão menor que a data inicial da seleção
            locSqlSelect = locSqlSelect & " AND (Funcionario.dtCalcRescisao IS NULL "
            ' The month text from mskDtDe becomes the first day of that month. Contracts whose
            ' rescission calculation date falls before it are excluded.
            locSqlSelect = locSqlSelect & " Or Funcionario.dtCalcRescisao >= " & funSQLAjustaData("01/" & mskDtDe.FormattedText) & ")"


            ' The enum is concatenated as its numeric value.
            locSqlSelect = locSqlSelect & " AND Funcionario.InSituacaoFuncional IN (" & parinSituacaoFuncional & ") "
            locSqlSelect = locSqlSelect & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            locSqlSelect = locSqlSelect & " AND FichaFinanceira.dtCompetencia = " & funSQLAjustaData("01/" & mskDtDe.FormattedText)
            locSqlSelect = locSqlSelect & " AND FichaFinanceira.sqHabilitacao > 0 "

            ' The remaining selection conditions are added here and refer to the work table name.
            locSqlSelect = locSqlSelect & funSQLSelecao(locNmWork, dadosSelecaoFuncionario)

            locSqlSelect = locSqlSelect & ") AS MatriculasSalarioMaternidade "


            locSqlSelect = locSqlSelect & " ORDER BY "

            ' Ordering starts with cargo only when both cargo options are set, then uses the
            ' lotação prefix, then the name or the registration and contract.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                locSqlSelect = locSqlSelect & "CdCargo,"
            End If

            If locNivelCabecalho > 0 Then

                locSqlSelect = locSqlSelect & "left(cdLotacao, " & LocTamanhoMascara & "), "

            Else

                locSqlSelect = locSqlSelect & "cdLotacao, "

            End If

            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                locSqlSelect = locSqlSelect & " nmFuncionario "
            Else
                locSqlSelect = locSqlSelect & " CdMatricula, SqContrato "
            End If

            If locNmWork <> "Funcionario" Then
                ' References to Funcionario in the SQL text are rewritten to the work table name.
                locSqlSelect = subTabWorkFuncionarioSubstituicao(locNmWork, locSqlSelect)
            End If

            Call glfRelacaoSalarioMaternidade.DeleteAll()
            Call CarregaSQL_GPEmpresa(locSqlSelect, glfRelacaoSalarioMaternidade)

            Call glfRelacaoSalarioMaternidade.MoveFirst()

            ' The filter keeps only contracts with a positive benefit, and MoveFirst afterwards
            ' positions the cursor on the first visible row.
            Call glfRelacaoSalarioMaternidade.FilterApplyWhere("vlBeneficio>0.00")

            Call glfRelacaoSalarioMaternidade.MoveFirst()

            If locNmWork <> "Funcionario" Then
                ' The temporary table is dropped once the data has been copied into the record
                ' set.
                Call subTabWorkFuncionarioDelecao(locNmWork)
            End If

        Catch ex As Exception

            ' Errors are translated and shown in a critical message box, not rethrown, so the
            ' caller continues with whatever the record set holds.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

#End Region

End Class
