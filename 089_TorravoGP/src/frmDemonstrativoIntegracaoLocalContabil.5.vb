' Totals ICMovimento amounts into two retention buckets and prints the organogram headings for a
' local contábil, both for this form's integration report. funImprime_RPPS_RGPS builds one grouped
' query from the period fields, the employee selection in dadosSelecaoFuncionario and, for expense
' type 2, the column values in glfArrayColunas. It then sorts each returned row into a bucket
' after a per-employee lookup. subImprimeLotacao finds a lotação of the local contábil in the
' latest organogram, fetches its ancestor levels and writes them through supMontaLinha and
' supImprimeLinha, breaking pages from glbLinhasRestantes. Both use glbSQL as the query buffer, so
' its text is overwritten on every call.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Partial Public Class frmDemonstrativoIntegracaoLocalContabil
    Inherits frmBase

    ''' <summary>
    ''' Returns the two totals joined as "retention|others", so callers must split on the bar. When
    ''' a query fails, the mouse pointer is reset and the function exits before assigning a result,
    ''' so it returns Nothing. A parCodigoContabil of 0 means no local contábil filter, and
    ''' partpRetificacao selects which inRetificacao value is counted.
    ''' </summary>
    Private Function funImprime_RPPS_RGPS(parCdTipoDespesa As Short, parcdVerba As String, parCdcategoria As String, parMascaraZero As String, Optional parCodigoContabil As Short = 0, Optional parCdFornecedor As Integer = 0, Optional partpRetificacao As String = "B") As String

        Dim locRs As DAORecordset
        Dim locNrTotalRetencao As Decimal
        Dim locNrTotalOutros As Decimal
        locNrTotalRetencao = 0
        locNrTotalOutros = 0

        Dim locNomeTab As String
        locNomeTab = "Funcionario"

        ' A work copy of the employee table replaces Funcionario when the selection's end month
        ' differs from the month of glbDtRef, or when the cedência or função options are set. Its
        ' name is "workt" plus the Timer value formatted to six digits.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locNomeTab = "workt" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locNomeTab, dadosSelecaoFuncionario, False, False, False)
        End If

        glbSQL = "SELECT ICMovimento.cdMatricula,ICMovimento.Sqcontrato,cdDespesa,cdFornecedor,cdUnidadeFinanceira,cdObjetoDespesa"
        glbSQL = glbSQL & " ,cdContaExercicioAPagar,cdBancoCaixa,cdFonteRecurso,cdContraFonteRecurso,cdCentroCusto,cdFornecedorRetencao"
        glbSQL = glbSQL & " ,cdUnidadeGestora,cdConvenio,idEducacao,nrContrato,cdAplicacao,cdTCE,COALESCE(sum(vlLotacao),0) as vlLotacao,inRetificacao"
        glbSQL = glbSQL & " FROM ICMovimento "

        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
            glbSQL = glbSQL & " , Funcionario "
        End If
        glbSQL = glbSQL & " WHERE cdTipoDespesa = " & parCdTipoDespesa

        If parCodigoContabil <> 0 Then
            glbSQL = glbSQL & " AND cdLocalContabil = " & parCodigoContabil
        End If

        glbSQL = glbSQL & " AND cdVerba = " & parcdVerba

        ' Only options other than "O" join Funcionario on matrícula and contract. Under "O" the
        ' employee filter is the lotação subquery built further down, and "1 = 1" just continues
        ' the AND chain.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
            glbSQL = glbSQL & " and Funcionario.cdMatricula = ICMovimento.cdMatricula "
            glbSQL = glbSQL & " and  Funcionario.sqContrato = ICMovimento.sqContrato "
        Else
            glbSQL = glbSQL & " and 1 = 1"
        End If

        ' For expense type 2, every grouping column must match glfArrayColunas(1) to (16), taken
        ' in the order of the SELECT list. A value of "0" stands for a missing code and becomes IS
        ' NULL. cdUnidadeGestora (11) is always compared with "=". For cdAplicacao (15), "0"
        ' accepts either NULL or 0.
        If parCdTipoDespesa = 2 Then
            If glfArrayColunas(1).Valores = "5314" Then
                glbSQL = glbSQL & ""
            End If
            glbSQL = glbSQL & " AND cdDespesa "
            If glfArrayColunas(1).Valores = "0" Then
                glbSQL = glbSQL & "is null"
            Else
                glbSQL = glbSQL & "=" & glfArrayColunas(1).Valores
            End If

            glbSQL = glbSQL & " AND cdFornecedor "
            If glfArrayColunas(2).Valores = "0" Then
                glbSQL = glbSQL & "is null"
            Else
                glbSQL = glbSQL & "=" & glfArrayColunas(2).Valores
            End If

            glbSQL = glbSQL & " AND cdUnidadeFinanceira "
            If glfArrayColunas(3).Valores = "0" Then
                glbSQL = glbSQL & "is null"
            Else
                glbSQL = glbSQL & "=" & glfArrayColunas(3).Valores
            End If

            glbSQL = glbSQL & " AND cdObjetoDespesa "
            If glfArrayColunas(4).Valores = "0" Then
                glbSQL = glbSQL & "is null"
            Else
                glbSQL = glbSQL & "=" & glfArrayColunas(4).Valores
            End If

            glbSQL = glbSQL & " AND cdContaExercicioAPagar "
            If glfArrayColunas(5).Valores = "0" Then
                glbSQL = glbSQL & "is null"
            Else
                glbSQL = glbSQL & "=" & glfArrayColunas(5).Valores
            End If

            glbSQL = glbSQL & " AND cdBancoCaixa "
            If glfArrayColunas(6).Valores = "0" Then
                glbSQL = glbSQL & "is null"
            Else
                glbSQL = glbSQL & "=" & glfArrayColunas(6).Valores
            End If

            glbSQL = glbSQL & " AND cdFonteRecurso "
            If glfArrayColunas(7).Valores = "0" Then
                glbSQL = glbSQL & "is null"
            Else
                glbSQL = glbSQL & "=" & glfArrayColunas(7).Valores
            End If

            glbSQL = glbSQL & " AND cdContraFonteRecurso "
            If glfArrayColunas(8).Valores = "0" Then
                glbSQL = glbSQL & "is null"
            Else
                glbSQL = glbSQL & "=" & glfArrayColunas(8).Valores
            End If

            glbSQL = glbSQL & " AND cdCentroCusto "
            If glfArrayColunas(9).Valores = "0" Then
                glbSQL = glbSQL & "is null"
            Else
                glbSQL = glbSQL & "=" & glfArrayColunas(9).Valores
            End If

            glbSQL = glbSQL & " AND cdFornecedorRetencao "
            If glfArrayColunas(10).Valores = "0" Then
                glbSQL = glbSQL & "is null"
            Else
                glbSQL = glbSQL & "=" & glfArrayColunas(10).Valores
            End If

            glbSQL = glbSQL & " AND cdUnidadeGestora "
            glbSQL = glbSQL & "=" & glfArrayColunas(11).Valores

            glbSQL = glbSQL & " AND cdConvenio "
            If glfArrayColunas(12).Valores = "0" Then
                glbSQL = glbSQL & "is null"
            Else
                glbSQL = glbSQL & "=" & glfArrayColunas(12).Valores
            End If

            glbSQL = glbSQL & " AND idEducacao "
            If glfArrayColunas(13).Valores = "0" Then
                glbSQL = glbSQL & "is null"
            Else
                glbSQL = glbSQL & "=" & glfArrayColunas(13).Valores
            End If

            glbSQL = glbSQL & " AND nrContrato "
            If glfArrayColunas(14).Valores = "0" Then
                glbSQL = glbSQL & "is null"
            Else
                glbSQL = glbSQL & "=" & glfArrayColunas(14).Valores
            End If

            glbSQL = glbSQL & " AND ( cdAplicacao "
            If glfArrayColunas(15).Valores = "0" Then
                glbSQL = glbSQL & "is null or cdAplicacao = " & glfArrayColunas(15).Valores
            Else
                glbSQL = glbSQL & "=" & glfArrayColunas(15).Valores
            End If
            glbSQL = glbSQL & " ) "

            glbSQL = glbSQL & " AND cdTCE "
            If glfArrayColunas(16).Valores = "0" Then
                glbSQL = glbSQL & "is null"
            Else
                glbSQL = glbSQL & "=" & glfArrayColunas(16).Valores
            End If
        End If

        ' Restricts rows to the exercise month, year and calculation type of the form.
        ' sqHabilitacao comes from Val of the combo text, so non-numeric text yields 0.
        glbSQL = glbSQL & " AND nrMesExercicio = " & glfNrMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & glfNrAnoExercicio
        glbSQL = glbSQL & " AND tpCalculo =  " & glfTpCalculo
        glbSQL = glbSQL & " AND sqHabilitacao =  " & Val(cboSqCalculo.Text)

        ' Before the comparison with parCdcategoria, the parMascaraZero part inside
        ' cdCategoriaEconomica is replaced by cdCategoriaRetencao. The match is therefore made on
        ' the economic category with its retention part filled in.
        glbSQL = glbSQL & " AND Replace(cdCategoriaEconomica,'" & parMascaraZero & "',cdCategoriaRetencao) = '" & parCdcategoria & "'"

        ' funSQLSelecao appends the employee criteria written against locNomeTab. When a work
        ' table was created, subTabWorkFuncionarioSubstituicao rewrites the table name throughout
        ' the finished statement.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
            glbSQL = glbSQL & modSELECAO.funSQLSelecao(locNomeTab, dadosSelecaoFuncionario)
            If locNomeTab <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locNomeTab, glbSQL)
            End If
        Else
            glbSQL = glbSQL & " AND ICMovimento.cdLocalContabil "
            ' An inSelecionaExceto of -1 (VB True) turns the lotação list into an exclusion. The
            ' first lotação opens the subquery's WHERE with the period and an IN list, and later
            ' ones are added after commas. Each code is trimmed and wrapped in double quotes.
            If dadosSelecaoFuncionario.inSelecionaExceto = -1 Then
                glbSQL = glbSQL & " NOT "
            End If

            glbSQL = glbSQL & " IN ( sELECT ICLotacaoOrganograma.CDLOCALCONTABIL FROM ICLotacaoOrganograma "

            Dim locCt As Short

            For locCt = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                If locCt = 1 Then
                    glbSQL = glbSQL & "   WHERE ICLotacaoOrganograma.nrAnoExercicio = " & glfNrAnoExercicio
                    glbSQL = glbSQL & " and ICLotacaoOrganograma.nrMesExercicio =" & glfNrMesExercicio
                    glbSQL = glbSQL & "   and ICLotacaoOrganograma.CDLOTACAO IN ("
                Else
                    glbSQL = glbSQL & " , "
                End If
                glbSQL = glbSQL & """" & Trim(dadosSelecaoFuncionario.SelecaoLotacao(locCt)) & """"
            Next
            glbSQL = glbSQL & " ) ) "
        End If

        ' The grouping also uses tpNatureza, which is not selected, so one employee can come back
        ' as several rows. Each row is looked up and added on its own, so the totals still include
        ' every amount.
        glbSQL = glbSQL & " GROUP BY ICMovimento.cdMatricula,ICMovimento.Sqcontrato,cdDespesa,cdFornecedor,cdUnidadeFinanceira,cdObjetoDespesa,cdContaExercicioAPagar,cdBancoCaixa,cdFonteRecurso"
        glbSQL = glbSQL & " ,cdContraFonteRecurso,cdCentroCusto,cdFornecedorRetencao,cdUnidadeGestora,cdConvenio,idEducacao,nrContrato,cdAplicacao"
        glbSQL = glbSQL & " ,cdTCE,inRetificacao,tpNatureza"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locRs) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Function
        End If
        Do Until locRs.EOF
            ' Only rows whose retification flag equals the trimmed partpRetificacao are counted.
            ' Other rows are skipped without a lookup.
            If locRs!inRetificacao = Trim(partpRetificacao) Then
                ' Reads the contract's regime and INSS type for each counted row. This call passes
                ' no recordset, so its result is read through glbSnapShot, which is closed at the
                ' end of each pass.
                glbSQL = "SELECT tpRegimeContrato,tpINSS from FUNCIONARIO tab1,VINCULOEMPREGATICIO tab2 "
                glbSQL = glbSQL & " WHERE tab1.CdVinculoEmpregaticio = tab2.CdVinculoEmpregaticio "
                glbSQL = glbSQL & " AND cdMatricula = " & locRs!cdMatricula
                glbSQL = glbSQL & " AND sqContrato = " & locRs!Sqcontrato
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                    VB6Methods.Screen6.MousePointer = 0
                    Exit Function
                End If

                ' With tpINSS "N", regime "E" adds to retention, regime "C" adds to others, and
                ' any other regime adds nothing. tpINSS "E" always adds to retention, and any
                ' other tpINSS adds to others. Example: rows of 100 (N,E), 50 (N,C), 30 (S,E) and
                ' 20 (N,X) give retention 100 and others 80.
                If glbSnapShot!tpINSS = "N" Then
                    If glbSnapShot!tpRegimeContrato = "E" Then
                        locNrTotalRetencao = locNrTotalRetencao + locRs!vlLotacao
                    ElseIf glbSnapShot!tpRegimeContrato = "C" Then
                        locNrTotalOutros = locNrTotalOutros + locRs!vlLotacao
                    End If
                ElseIf glbSnapShot!tpINSS = "E" Then
                    locNrTotalRetencao = locNrTotalRetencao + locRs!vlLotacao
                Else
                    locNrTotalOutros = locNrTotalOutros + locRs!vlLotacao
                End If
                glbSnapShot.Close()
            End If
            locRs.MoveNext()
        Loop

        locRs.Close()
        funImprime_RPPS_RGPS = locNrTotalRetencao & "|" & locNrTotalOutros
    End Function

    ''' <summary>
    ''' Prints the lotação heading block for one local contábil at the current report position. It
    ''' indents each level and starts new pages as the space left and the unidade gestora require.
    ''' </summary>
    Private Sub subImprimeLotacao(parCdLocalContabil As Short, parMascaraOrganograma As String)

        Dim locRs As DAORecordset
        Dim locCdLotacao As String
        locCdLotacao = ""

        Dim locCdLocalContabil As Short
        locCdLocalContabil = parCdLocalContabil

        Dim inNumColunas As Short
        inNumColunas = 1
        Dim locCabecalhoColunaIImpressoInd As Boolean
        locCabecalhoColunaIImpressoInd = False

        ' Takes one lotação of the local contábil from the highest cdOrganograma of the month.
        ' That MAX covers every lotação of the period, so a local contábil missing from that
        ' organogram returns no row, and locCdLotacao stays empty.
        glbSQL = "SELECT top 1 cdLotacao FROM ICLotacaoOrganograma"
        glbSQL = glbSQL & " WHERE cdLocalContabil = " & locCdLocalContabil
        glbSQL = glbSQL & " AND nrMesExercicio = " & glfNrMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & glfNrAnoExercicio
        glbSQL = glbSQL & " AND cdOrganograma ="
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT MAX(tab2.cdOrganograma)"
        glbSQL = glbSQL & " FROM ICLotacaoOrganograma tab2"
        glbSQL = glbSQL & " WHERE tab2.nrMesExercicio = " & glfNrMesExercicio
        glbSQL = glbSQL & " AND tab2.nrAnoExercicio = " & glfNrAnoExercicio


        glbSQL = glbSQL & " )"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locRs) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If

        If Not locRs.EOF Then
            locCdLotacao = locRs!cdLotacao
        End If

        locRs.Close()

        ' Fetches the lotação and its ancestors by matching prefixes of 6, 9 and 13 characters
        ' plus the full code, so a 16-character code gives up to four rows. This time the
        ' organogram is the latest one that contains this lotação. A code shorter than a prefix
        ' length makes Mid return the whole code.
        glbSQL = "SELECT cdLotacao,nmLotacao,nrNivel FROM ICLotacaoOrganograma"
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & glfNrMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & glfNrAnoExercicio
        glbSQL = glbSQL & " AND (cdLotacao = '" & Mid(locCdLotacao, 1, 6) & "'"
        glbSQL = glbSQL & " OR cdlotacao = '" & Mid(locCdLotacao, 1, 9) & "'"
        glbSQL = glbSQL & " OR cdlotacao = '" & Mid(locCdLotacao, 1, 13) & "'"
        glbSQL = glbSQL & " OR cdlotacao = '" & locCdLotacao & "')"

        glbSQL = glbSQL & " AND cdOrganograma ="
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT MAX(tab2.cdOrganograma)"
        glbSQL = glbSQL & " FROM ICLotacaoOrganograma tab2"
        glbSQL = glbSQL & " WHERE tab2.nrMesExercicio = " & glfNrMesExercicio
        glbSQL = glbSQL & " AND tab2.nrAnoExercicio = " & glfNrAnoExercicio
        glbSQL = glbSQL & " AND tab2.cdlotacao = '" & locCdLotacao & "'"

        glbSQL = glbSQL & " )"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locRs) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If
        Do Until locRs.EOF
            ' A level 7 row prints a rule and the "Local Contábil" title with the local's number
            ' and the row's name. It does not print an indented lotação line.
            If locRs!nrNivel = 7 Then  ' Nível do Órgão

                supMontaLinha(glfLinha, "------------------------------------------------------------------------------------------------------------------------------------", 132, "E", 1)
                supImprimeLinha(glfLinha, "")
                supMontaLinha(glfLinha, "Local Contábil dos Funcionários: " & locCdLocalContabil & "-" & locRs!nmLotacao, 132, "E", 1)
                supImprimeLinha(glfLinha, "")
                supImprimeLinha(glfLinha, "")

            Else
                ' With three or fewer lines left, a new page opens and reprints the column
                ' headings and the calculation type. The six-line check applies only before the
                ' first lotação line, so that line does not start near the foot of a page.
                If glbLinhasRestantes <= 3 Then
                    supNovaPagina()
                    supMontaLinha(glfLinha, "R", 1, "D", 99)
                    supMontaLinha(glfLinha, "Débito", 15, "D", 101)
                    supMontaLinha(glfLinha, "Crédito", 15, "D", 118)
                    supMontaLinha(glfLinha, "Tipo de Cálculo: " & cboTipoCalculo.Text, 50, "E", 1)
                    supImprimeLinha(glfLinha, "")
                    supImprimeLinha(glfLinha, "")
                End If

                If glbLinhasRestantes <= 6 And Not locCabecalhoColunaIImpressoInd Then
                    supNovaPagina()
                    supMontaLinha(glfLinha, "R", 1, "D", 99)
                    supMontaLinha(glfLinha, "Débito", 15, "D", 101)
                    supMontaLinha(glfLinha, "Crédito", 15, "D", 118)
                    supMontaLinha(glfLinha, "Tipo de Cálculo: " & cboTipoCalculo.Text, 50, "E", 1)
                    supImprimeLinha(glfLinha, "")
                    supImprimeLinha(glfLinha, "")
                End If

                locCabecalhoColunaIImpressoInd = True

                ' locCdUnidadeGestora is not local to this method, so its value carries from row
                ' to row and across calls. A new page starts when the first
                ' locTamanhoCampoUnidadeGestora characters of the code differ from the stored
                ' value. An empty stored value never forces a break.
                If locCdUnidadeGestora <> Strings.Left(locRs!cdLotacao, locTamanhoCampoUnidadeGestora) And Trim(locCdUnidadeGestora) <> "" Then
                    supNovaPagina()
                End If
                locCdUnidadeGestora = Strings.Left(locRs!cdLotacao, locTamanhoCampoUnidadeGestora)

                ' Formats the code with parMascaraOrganograma and prints it with the name at
                ' column inNumColunas.
                supMontaLinha(glfLinha, supEditaMascara(locRs!cdLotacao, parMascaraOrganograma) & "-" & LTrim(locRs!nmLotacao), 50, "E", inNumColunas)
                supImprimeLinha(glfLinha, "")
            End If

            ' Every row, level 7 included, shifts the next line two columns right. Lines therefore
            ' print at columns 1, 3, 5 and so on, in the order the query returns them.
            inNumColunas = inNumColunas + 2

            locRs.MoveNext()
        Loop
        locRs.Close()

    End Sub
End Class
