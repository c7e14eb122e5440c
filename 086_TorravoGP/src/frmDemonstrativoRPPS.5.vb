' Loads the verba totals behind the RPPS contribution statement into three collections and prints
' the report header. subIncluiTempIncidemRPPS, subIncluiTempNAOIncidemRPPS and
' subIncluiTempDescontosLegaisRPPS each build SQL over FichaFinanceira joined to the work table in
' locTabelaWorkVerifica. They filter by organograma, by the competence in glfDtCompetencia, by the
' situation passed in, by the optional fund code and by funSQLSelecao, and fill
' glfVerbasIncidentes, glfVerbasNaoIncidentes and glfVerbasDescLegais respectively. Incidence and
' discount lists come from glfParametrosVerbas, and the ItemData of cboTipoCalculo decides which
' calculation types take part, so both the work table and the parameters must be loaded before any
' of these runs. subImprimeCabecalho writes the header lines through the shared print routines.
Option Explicit On

Imports SUConstantes
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUARQ
Imports SULibrary.clsExecutaSQL
Imports GPDAO.daoGPCalculo
Imports Torravo.GPDominio
Imports GP.Comum.modComum
Imports VBLibrary
Imports VBLibrary.modVB6
Imports Torravo.GP.modRescisao
Imports Torravo.GP.modTermo
Imports GP.Comum
Imports Torravo.GP.modTelas
Imports Torravo.GP.modFegureira
Imports SULibrary

Partial Public Class frmDemonstrativoRPPS
    Inherits frmBase

    ''' <summary>
    ''' Collects incident verbas into a temporary table with one SELECT INTO over a UNION ALL of up
    ''' to three blocks, then reloads glfVerbasIncidentes with per-verba sums read from that table
    ''' and drops it. The combo's ItemData picks the blocks: 0 takes the payroll, vacation and 13th
    ''' blocks; 9 takes payroll and vacation; 6 takes only the 13th block.
    ''' </summary>
    Private Sub subIncluiTempIncidemRPPS(ByVal parnmTabelaTemporaria As String, ByVal parinSituacaoFuncional As SituacaoFuncional)

        Dim stSQL As String
        Dim strTabela As String
        Dim DataFinal As Date
        Dim DataInicial As Date

        ' Month end is derived by taking day 01 of the month typed in mskDtDe, adding one month
        ' and stepping back one day, so a 30-day month yields day 30; the parse depends on CDate
        ' reading the leading 01 as the day.
        DataFinal = DateAdd("D", -1, DateAdd("M", 1, CDate("01/" & mskDtDe.FormattedText)))
        DataInicial = CDate("01/" & mskDtDe.FormattedText)

        On Error GoTo Trata_Erro
        ' The name joins the user code with the seconds since midnight formatted to six digits, so
        ' two runs by the same user get distinct tables unless they start within the same second.
        strTabela = "WorkRPPS" & glbCdUsuario & Format(DateAndTime.Timer, "000000")
        ' Inclusão 
        stSQL = "Select * into " & strTabela & " From ("

        '--------------- Desmembra as verbas incidentes e não incidentes de INSS      
        'Periodo Aquisitivo de Ferias e 
        'Folha seleciona as verbas normais e 13 normal sem segundo sem desconto de média
        ' ************************* SElECAO PARA VERBAS NORMAIS
        If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 9 Then
            ' Block 1 (CampoOrdenacao 1) takes verbas whose incidence code is in the payroll base
            ' list; every block selects the same six columns in the same order, which UNION ALL
            ' requires.
            stSQL = stSQL & " SELECT "
            stSQL = stSQL & " 1 as CampoOrdenacao, "
            stSQL = stSQL & " tpCalculo, "
            stSQL = stSQL & " Verba.cdVerba as cdVerba, Verba.dsAbreviada, "
            stSQL = stSQL & " FichaFinanceira.vlMensal , FICHAFINANCEIRA.cdMatricula "

            ' Tables are joined with commas, so each link between them lives in the WHERE clause;
            ' removing one of those conditions turns the query into a cross product.
            stSQL = stSQL & " FROM  FichaFinanceira, Verba , verbaIncidencia, Funcionario, Pessoa, lotacao, " & locTabelaWorkVerifica & " as TempPrincipal"

            stSQL = stSQL & " WHERE Lotacao.CdLocal = Funcionario.CdLocal " & _
                            " AND Funcionario.CdMatricula = FichaFinanceira.CdMatricula " & _
                            " AND Funcionario.sqcontrato = FichaFinanceira.Sqcontrato "
            stSQL = stSQL & " AND funcionario.cdPessoa = Pessoa.cdPessoa "
            stSQL = stSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & " "

            stSQL = stSQL & " AND FichaFinanceira.dtCompetencia =  " & funSQLAjustaData(glfDtCompetencia)
            stSQL = stSQL & " AND FichaFinanceira.sqHabilitacao > 0 "
            stSQL = stSQL & " AND TempPrincipal.CdMatricula = Funcionario.CdMatricula  "
            stSQL = stSQL & " AND TempPrincipal.sqcontrato = Funcionario.Sqcontrato "
            ' Only employees flagged in the work table as contributing to the fund are kept.
            stSQL = stSQL & " AND TempPrincipal.InContribuiFundoPrev <> False "

            stSQL = stSQL & " AND Funcionario.InSituacaoFuncional IN (" & parinSituacaoFuncional & ") "
            stSQL = stSQL & " AND Funcionario.CdMatricula = FichaFinanceira.CdMatricula  "
            stSQL = stSQL & " AND Funcionario.sqcontrato = FichaFinanceira.Sqcontrato "

            ' Val yields 0 for blank or non-numeric text, so the fund filter is added only when a
            ' positive fund code was typed.
            If Val(mskcdFundoPrevidencia.Text) > 0 Then
                stSQL = stSQL & " AND TempPrincipal.cdFundoPrevidencia = " & Val(mskcdFundoPrevidencia.Text) & "  "
            End If

            ' funSQLSelecao appends the employee-selection criteria; when the selection table is
            ' not Funcionario, the SQL built so far is passed through
            ' subTabWorkFuncionarioSubstituicao and replaced by its result, so conditions appended
            ' after this point do not go through that call.
            stSQL = stSQL & funSQLSelecao(parnmTabelaTemporaria, dadosSelecaoFuncionario)

            If parnmTabelaTemporaria <> "Funcionario" Then
                stSQL = subTabWorkFuncionarioSubstituicao(parnmTabelaTemporaria, stSQL)
            End If

            stSQL = stSQL & " and "
            ' Types 9 and 1 are both taken; the aggregation after the table is filled discards the
            ' type 1 rows of any verba that also has a row of another type.
            stSQL = stSQL & " (FichaFinanceira.tpCalculo in (9,1))"
            stSQL = stSQL & " AND   FichaFinanceira.sqHabilitacao > 0"
            stSQL = stSQL & " AND   FichaFinanceira.cdVerba = Verba.CdVerba"
            stSQL = stSQL & " AND   FichaFinanceira.dtCompetencia =  " & funSQLAjustaData(glfDtCompetencia)
            ' The payroll base incidence codes are read from the Cdverbabasefolha field of
            ' glfParametrosVerbas and joined with commas into the IN list.
            stSQL = stSQL & " AND VerbaIncidencia.cdIncidencia in (" & glfParametrosVerbas.FieldByName("Cdverbabasefolha").Join(",") & ") "

            stSQL = stSQL & " AND   verbaIncidencia.cdVerba = Verba.cdVerba"
            stSQL = stSQL & " AND   FichaFinanceira.cdVerba =  verbaIncidencia.cdverba "
            'exceção de aviso indenizado SPSNET988
            stSQL = stSQL & " AND  (Verba.tpCategoria = 'P' or (Verba.TpCategoria = 'V' and FichaFinanceira.inRetificacao = 'C'))"

            ' Block 2 (CampoOrdenacao 2) repeats the same joins and filters as block 1 but matches
            ' the vacation base incidence list.
            stSQL = stSQL & " UNION ALL "
            'SELEÇÃO DAS VERBAS DE FERIAS
            stSQL = stSQL & " SELECT "
            stSQL = stSQL & " 2 as CampoOrdenacao, "
            stSQL = stSQL & " tpCalculo, "
            stSQL = stSQL & " Verba.cdVerba as cdVerba, Verba.dsAbreviada, "
            stSQL = stSQL & " FichaFinanceira.vlMensal , FICHAFINANCEIRA.cdMatricula "
            stSQL = stSQL & " FROM  FichaFinanceira, Verba , verbaIncidencia, Funcionario, Pessoa, lotacao, " & locTabelaWorkVerifica & " as TempPrincipal"

            stSQL = stSQL & " WHERE Lotacao.CdLocal = Funcionario.CdLocal " & _
                            " AND Funcionario.CdMatricula = FichaFinanceira.CdMatricula " & _
                            " AND Funcionario.sqcontrato = FichaFinanceira.Sqcontrato "
            stSQL = stSQL & " AND funcionario.cdPessoa = Pessoa.cdPessoa "
            stSQL = stSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & " "

            stSQL = stSQL & " AND FichaFinanceira.dtCompetencia =  " & funSQLAjustaData(glfDtCompetencia)

            stSQL = stSQL & " AND FichaFinanceira.sqHabilitacao > 0 "
            stSQL = stSQL & " AND TempPrincipal.CdMatricula = Funcionario.CdMatricula  "
            stSQL = stSQL & " AND TempPrincipal.sqcontrato = Funcionario.Sqcontrato "
            stSQL = stSQL & " AND TempPrincipal.InContribuiFundoPrev <> False "

            stSQL = stSQL & " AND Funcionario.InSituacaoFuncional IN (" & parinSituacaoFuncional & ") "
            stSQL = stSQL & " AND Funcionario.CdMatricula = FichaFinanceira.CdMatricula  "
            stSQL = stSQL & " AND Funcionario.sqcontrato = FichaFinanceira.Sqcontrato "

            If Val(mskcdFundoPrevidencia.Text) > 0 Then
                stSQL = stSQL & " AND TempPrincipal.cdFundoPrevidencia = " & Val(mskcdFundoPrevidencia.Text) & "  "
            End If

            stSQL = stSQL & funSQLSelecao(parnmTabelaTemporaria, dadosSelecaoFuncionario)

            If parnmTabelaTemporaria <> "Funcionario" Then
                stSQL = subTabWorkFuncionarioSubstituicao(parnmTabelaTemporaria, stSQL)
            End If

            stSQL = stSQL & " AND (FichaFinanceira.tpCalculo in (9,1))"
            stSQL = stSQL & " AND   FichaFinanceira.sqHabilitacao > 0"
            stSQL = stSQL & " AND   FichaFinanceira.cdVerba = Verba.CdVerba"
            stSQL = stSQL & " AND   FichaFinanceira.dtCompetencia =  " & funSQLAjustaData(glfDtCompetencia)
            stSQL = stSQL & " AND VerbaIncidencia.cdIncidencia in (" & glfParametrosVerbas.FieldByName("Cdverbabaseferias").Join(",") & ") "
            'essa consideração é para que não ultrapasse a coluna na verba de rescisão, pois o tipo de calculo da verbas de aviso no "valores automáticos" sempre busca de 5003 - Aviso Prévio indenizado.
            stSQL = stSQL & " AND   verbaIncidencia.cdVerba = Verba.cdVerba"
            stSQL = stSQL & " AND   FichaFinanceira.cdVerba =  verbaIncidencia.cdverba "
            'exceção de aviso indenizado SPSNET988
            stSQL = stSQL & " AND  (Verba.tpCategoria = 'P' or (Verba.TpCategoria = 'V' and FichaFinanceira.inRetificacao = 'C'))"

            ' The connecting UNION ALL is added only for ItemData 0, because only then does the
            ' 13th block follow; with 9 the derived table ends after block 2.
            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Then
                stSQL = stSQL & " UNION ALL "
            End If
        End If

        'Seleciona a verba de 13º Salário 
        If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 6 Then
            ' Block 3 (CampoOrdenacao 3) matches the 13th-salary base incidence list.
            stSQL = stSQL & " SELECT "
            stSQL = stSQL & " 3 as CampoOrdenacao, "
            stSQL = stSQL & " tpCalculo, "
            stSQL = stSQL & " Verba.cdVerba as cdVerba, Verba.dsAbreviada, "
            stSQL = stSQL & " FichaFinanceira.vlMensal , FICHAFINANCEIRA.cdMatricula "
            stSQL = stSQL & " FROM  FichaFinanceira, Verba , verbaIncidencia, Funcionario, Pessoa, lotacao, " & locTabelaWorkVerifica & " as TempPrincipal"

            stSQL = stSQL & " WHERE Lotacao.CdLocal = Funcionario.CdLocal " & _
                    " AND Funcionario.CdMatricula = FichaFinanceira.CdMatricula " & _
                    " AND Funcionario.sqcontrato = FichaFinanceira.Sqcontrato "
            stSQL = stSQL & " AND funcionario.cdPessoa = Pessoa.cdPessoa "
            stSQL = stSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & " "

            stSQL = stSQL & " AND FichaFinanceira.dtCompetencia =  " & funSQLAjustaData(glfDtCompetencia)
            stSQL = stSQL & " AND FichaFinanceira.sqHabilitacao > 0 "
            stSQL = stSQL & " AND TempPrincipal.CdMatricula = Funcionario.CdMatricula  "
            stSQL = stSQL & " AND TempPrincipal.sqcontrato = Funcionario.Sqcontrato "
            stSQL = stSQL & " AND TempPrincipal.InContribuiFundoPrev <> False "

            stSQL = stSQL & " AND Funcionario.InSituacaoFuncional IN (" & parinSituacaoFuncional & ") "
            stSQL = stSQL & " AND Funcionario.CdMatricula = FichaFinanceira.CdMatricula  "
            stSQL = stSQL & " AND Funcionario.sqcontrato = FichaFinanceira.Sqcontrato "

            If Val(mskcdFundoPrevidencia.Text) > 0 Then
                stSQL = stSQL & " AND TempPrincipal.cdFundoPrevidencia = " & Val(mskcdFundoPrevidencia.Text) & "  "
            End If

            stSQL = stSQL & funSQLSelecao(parnmTabelaTemporaria, dadosSelecaoFuncionario)

            If parnmTabelaTemporaria <> "Funcionario" Then
                stSQL = subTabWorkFuncionarioSubstituicao(parnmTabelaTemporaria, stSQL)
            End If

            ' Types 6 and 1 are taken here, so a verba with both a type 6 and a type 1 row keeps
            ' only its type 6 values in the later aggregation.
            stSQL = stSQL & " and (FichaFinanceira.tpCalculo in (6,1))"
            stSQL = stSQL & " AND   FichaFinanceira.sqHabilitacao > 0"
            stSQL = stSQL & " AND   FichaFinanceira.cdVerba = Verba.CdVerba"
            stSQL = stSQL & " AND   FichaFinanceira.dtCompetencia =  " & funSQLAjustaData(glfDtCompetencia)
            stSQL = stSQL & " AND VerbaIncidencia.cdIncidencia in (" & glfParametrosVerbas.FieldByName("Cdverbabase13slr").Join(",") & ") "

            stSQL = stSQL & " AND   verbaIncidencia.cdVerba = Verba.cdVerba"
            stSQL = stSQL & " AND   FichaFinanceira.cdVerba =  verbaIncidencia.cdverba "
            'exceção de aviso indenizado SPSNET988
            stSQL = stSQL & " AND  (Verba.tpCategoria = 'P' or (Verba.TpCategoria = 'V' and FichaFinanceira.inRetificacao = 'C'))"
        End If
        ' Closes the derived table opened after SELECT INTO; the derived table needs an alias to
        ' be accepted.
        stSQL = stSQL & " ) as query"

        ' Totals per verba are read back: rows of any type other than 1 are all kept, and type 1
        ' rows are kept only for verbas with no row of another type. Example: verba A with a type
        ' 9 row of 500 and a type 1 row of 300 sums to 500; verba B with only a type 1 row of 50
        ' sums to 50.
        If supExecutaSQL(stSQL, , glbDatabaseEmpresaODBC) Then
            stSQL = "Select CDVERBA,"
            stSQL = stSQL & " DSABREVIADA,"
            stSQL = stSQL & " SUM(vlMensal) As vlMensal"
            stSQL = stSQL & " From"
            stSQL = stSQL & " ("
            stSQL = stSQL & " Select tpcalculo,CDVERBA, DSABREVIADA, vlMensal"
            stSQL = stSQL & " From " & strTabela
            stSQL = stSQL & " Where tpCalculo <> 1"
            stSQL = stSQL & " UNION ALL "
            stSQL = stSQL & " Select tpcalculo,CDVERBA, DSABREVIADA, vlMensal"
            stSQL = stSQL & " From " & strTabela
            stSQL = stSQL & " Where tpCalculo = 1"
            stSQL = stSQL & " And CDVERBA not IN"
            ' The outer table name qualifies cdVerba so the W2 alias is compared against the
            ' current outer row, making this a correlated subquery.
            stSQL = stSQL & " (Select CDVERBA From " & strTabela & " W2"
            stSQL = stSQL & " Where w2.cdVerba = " & strTabela & ".cdVerba"
            stSQL = stSQL & " And TPCALCULO <> 1)"
            stSQL = stSQL & " ) as Query"
            stSQL = stSQL & " GROUP BY cdVerba,"
            stSQL = stSQL & " DsAbreviada"
            ' The collection is emptied before loading so totals from a previous run do not
            ' remain.
            glfVerbasIncidentes.DeleteAll()
            CarregaSQL_GPEmpresa(stSQL, glfVerbasIncidentes)

            ' The temporary table is dropped once its rows are loaded; whatever the drop returns,
            ' the method leaves before reaching the error handler.
            stSQL = "Drop Table " & strTabela
            If supExecutaSQL(stSQL, 128, glbDatabaseEmpresaODBC) Then
                Exit Sub
            End If
            Exit Sub
        End If

Trata_Erro:
        ' Reached on any runtime error after On Error, and also by falling through when the create
        ' statement reports failure.
        supSMsgBox(supRetornaErroTraduzido(Err), MB_OK + MB_ICONERROR)
    End Sub
    ''' <summary>
    ''' Loads glfVerbasNaoIncidentes with the per-verba sum of every verba in the competence that is
    ''' outside the chosen incidence base lists, for the same employee filter as the incident load,
    ''' querying directly without a temporary table.
    ''' </summary>
    Private Sub subIncluiTempNAOIncidemRPPS(ByVal parnmTabelaTemporaria As String, ByVal parinSituacaoFuncional As SituacaoFuncional)

        Dim stSQL As String
        Dim DataFinal As Date
        Dim DataInicial As Date

        DataFinal = DateAdd("D", -1, DateAdd("M", 1, CDate("01/" & mskDtDe.FormattedText)))
        DataInicial = CDate("01/" & mskDtDe.FormattedText)

        Try
            stSQL = "SELECT "
            stSQL = stSQL & "Verba.cdVerba as cdVerba, Verba.dsAbreviada, "
            stSQL = stSQL & "SUM(FichaFinanceira.vlMensal) AS vlMensal "
            stSQL = stSQL & " FROM  FichaFinanceira, Verba , Funcionario, Pessoa, lotacao, " & locTabelaWorkVerifica & " as TempPrincipal"
            stSQL = stSQL & " WHERE Lotacao.CdLocal = Funcionario.CdLocal  "
            stSQL = stSQL & " AND funcionario.cdPessoa = Pessoa.cdPessoa "
            stSQL = stSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & " "
            stSQL = stSQL & " AND TempPrincipal.CdMatricula = Funcionario.CdMatricula  "
            stSQL = stSQL & " AND TempPrincipal.sqcontrato = Funcionario.Sqcontrato "
            stSQL = stSQL & " AND TempPrincipal.InContribuiFundoPrev <> False "
            stSQL = stSQL & " AND Funcionario.InSituacaoFuncional IN (" & parinSituacaoFuncional & ") "
            stSQL = stSQL & " AND FichaFinanceira.dtCompetencia =  " & funSQLAjustaData(glfDtCompetencia)
            stSQL = stSQL & " AND FichaFinanceira.CdMatricula = Funcionario.CdMatricula "
            stSQL = stSQL & " AND FichaFinanceira.Sqcontrato  = Funcionario.sqcontrato "
            stSQL = stSQL & " AND FichaFinanceira.sqHabilitacao > 0 "
            If Val(mskcdFundoPrevidencia.Text) > 0 Then
                stSQL = stSQL & " AND TempPrincipal.cdFundoPrevidencia = " & Val(mskcdFundoPrevidencia.Text) & "  "
            End If

            stSQL = stSQL & funSQLSelecao(parnmTabelaTemporaria, dadosSelecaoFuncionario)
            If parnmTabelaTemporaria <> "Funcionario" Then
                stSQL = subTabWorkFuncionarioSubstituicao(parnmTabelaTemporaria, stSQL)
            End If

            ' This AND opens a group that the three closing parentheses after the FF9 subquery
            ' end: the selected calculation types, OR type 1 under the NOT EXISTS guard.
            stSQL = stSQL & " AND ("
            ' ItemData 6 and 0 use the list in glfTiposCalculoSelecionados; any other value
            ' restricts the main filter to type 9.
            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 6 Then
                stSQL = stSQL & " FichaFinanceira.tpCalculo in  (" & glfTiposCalculoSelecionados & ") "
            ElseIf cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Then
                ' When the combo is 0 and the list starts with 3, the leading 3 is replaced by a
                ' scalar subquery returning 3 only for an employee who has a type 3 row of verba
                ' 1245 with zero value in the same competence, and no value otherwise; Mid$ keeps
                ' the rest. Example: "3,6" becomes "(subquery),6", so type 3 rows are kept only
                ' for such employees.
                If Strings.Left(glfTiposCalculoSelecionados, 1) = "3" Then
                    stSQL = stSQL & " FichaFinanceira.tpCalculo in  ("
                    stSQL = stSQL & " (select coalesce(ff.tpCalculo,0) as tpCalculo from fichafinanceira ff "
                    stSQL = stSQL & " where ff.cdMatricula = FICHAFINANCEIRA.cdMatricula and ff.sqContrato = FICHAFINANCEIRA.sqContrato and ff.dtCompetencia = FICHAFINANCEIRA.dtCompetencia "
                    stSQL = stSQL & "     and ff.tpCalculo = 3 and ff.cdVerba = 1245 and vlMensal = 0 )"
                    stSQL = stSQL & Mid$(glfTiposCalculoSelecionados, 2) & ") "
                Else
                    stSQL = stSQL & " FichaFinanceira.tpCalculo in  (" & glfTiposCalculoSelecionados & ") "
                End If
            Else
                stSQL = stSQL & " FichaFinanceira.tpCalculo in (9) "
            End If
            stSQL = stSQL & " OR (FichaFinanceira.tpCalculo = 1 "  'Se for simulacao de rescisão ou rescisão
            stSQL = stSQL & "     AND NOT exists"               ' ...e não tiver fichafinanceira nem um outro tipo de calculo (3 ou 6)
            stSQL = stSQL & "         ("                        ' ...exceto se for descontos legais sobre lançamentos por fora
            stSQL = stSQL & "            Select count(*) From FichaFinanceira FF9"
            stSQL = stSQL & "              Where FF9.cdMatricula = Fichafinanceira.cdMatricula"
            stSQL = stSQL & "                and FF9.sqContrato = Fichafinanceira.sqContrato"
            stSQL = stSQL & "                and FF9.dtCompetencia = Fichafinanceira.dtCompetencia"
            stSQL = stSQL & "                and FF9.cdVerba = Fichafinanceira.cdVerba"
            stSQL = stSQL & "                and FF9.inRetificacao = Fichafinanceira.inRetificacao"
            ' The FF9 subquery uses the same type list as the main filter, but without the
            ' leading-3 substitution.
            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 6 Then
                stSQL = stSQL & " and FF9.tpCalculo in  (" & glfTiposCalculoSelecionados & ") "
            ElseIf cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Then
                stSQL = stSQL & " and FF9.tpCalculo in  (" & glfTiposCalculoSelecionados & ") "
            Else
                stSQL = stSQL & " and FF9.tpCalculo in (9) "
            End If
            stSQL = stSQL & "     )))"
            stSQL = stSQL & " AND   FichaFinanceira.sqHabilitacao > 0"
            stSQL = stSQL & " AND   FichaFinanceira.cdVerba = Verba.CdVerba"
            'Retira as verbas incidentes de INSS do cálculo da base de qualquer desconto
            stSQL = stSQL & " AND   FichaFinanceira.cdVerba Not In "
            stSQL = stSQL & "("
            stSQL = stSQL & "SELECT cdVerba FROM VerbaIncidencia "
            stSQL = stSQL & "WHERE VerbaIncidencia.cdIncidencia in ("
            ' glbItemSelect is reset and used to assemble the incidence codes; each list is
            ' appended followed by ", " and the last two characters are cut afterwards. Example:
            ' payroll list "1,2" and vacation list "3" give "1,2, 3, ", trimmed to "1,2, 3".
            glbItemSelect = ""
            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 _
                Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 9 Then
                glbItemSelect = glbItemSelect & glfParametrosVerbas.FieldByName("cdverbaBaseFolha").Join(",") & ", "
                glbItemSelect = glbItemSelect & glfParametrosVerbas.FieldByName("cdverbaBaseFerias").Join(",") & ", "
            End If
            '13ºSLR
            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 _
                Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 6 Then
                glbItemSelect = glbItemSelect & glfParametrosVerbas.FieldByName("cdverbaBase13Slr").Join(",") & ", "
            End If

            glbItemSelect = Strings.Left(glbItemSelect, Len(glbItemSelect) - 2)
            stSQL = stSQL & glbItemSelect
            ' Incidence rows with cdTipomedia 3 are left out of the exclusion list, so a verba
            ' linked to the bases only through such rows is still counted as non-incident.
            stSQL = stSQL & ") " & " and cdTipomedia <> 3" & " "
            stSQL = stSQL & ") "
            stSQL = stSQL & " AND  (Verba.tpCategoria = 'P' or (Verba.TpCategoria = 'V' and FichaFinanceira.inRetificacao = 'C'))"
            ' Sums per verba across all matching employees; rows come out ordered by verba code.
            stSQL = stSQL & " GROUP BY Verba.cdVerba, Verba.dsAbreviada "
            stSQL = stSQL & " ORDER BY cdVerba"
            ' Emptied first so rows from a previous run do not remain alongside the new load.
            glfVerbasNaoIncidentes.DeleteAll()
            CarregaSQL_GPEmpresa(stSQL, glfVerbasNaoIncidentes)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_OK + MB_ICONERROR)
        End Try
    End Sub

    ''' <summary>
    ''' Loads glfVerbasDescLegais with per-verba sums of the verbas configured in
    ''' ParamVerbasDescontosLegaisRPPS, for the same employee filter as the other loads.
    ''' </summary>
    Private Sub subIncluiTempDescontosLegaisRPPS(ByVal parnmTabelaTemporaria As String, ByVal parinSituacaoFuncional As SituacaoFuncional)

        Dim stSQL As String
        Dim DataFinal As Date
        Dim DataInicial As Date

        DataFinal = DateAdd("D", -1, DateAdd("M", 1, CDate("01/" & mskDtDe.FormattedText)))
        DataInicial = CDate("01/" & mskDtDe.FormattedText)

        Try
            ' The collection is cleared before the count check, so an empty parameter list leaves
            ' it empty rather than holding the previous run's rows.
            glfVerbasDescLegais.DeleteAll()
            If glfParametrosVerbas.FieldByName("ParamVerbasDescontosLegaisRPPS").AsObject.Count <> 0 Then
                stSQL = "SELECT FichaFinanceira.cdVerba as CdVerba, "
                stSQL = stSQL & " Verba.DsAbreviada, "
                stSQL = stSQL & " SUM(vlMensal) as vlMensal "
                stSQL = stSQL & " FROM  FichaFinanceira, Verba, Funcionario, Pessoa, lotacao, " & locTabelaWorkVerifica & " as TempPrincipal"
                stSQL = stSQL & " WHERE Lotacao.CdLocal = Funcionario.CdLocal " & _
                            " AND Funcionario.CdMatricula = FichaFinanceira.CdMatricula " & _
                            " AND Funcionario.sqcontrato = FichaFinanceira.Sqcontrato "
                stSQL = stSQL & " AND funcionario.cdPessoa = Pessoa.cdPessoa "
                stSQL = stSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & " "
                stSQL = stSQL & " AND FichaFinanceira.dtCompetencia =  " & funSQLAjustaData(glfDtCompetencia)
                stSQL = stSQL & " AND FichaFinanceira.sqHabilitacao > 0 "
                stSQL = stSQL & " AND TempPrincipal.CdMatricula = Funcionario.CdMatricula  "
                stSQL = stSQL & " AND TempPrincipal.sqcontrato = Funcionario.Sqcontrato "
                stSQL = stSQL & " AND TempPrincipal.InContribuiFundoPrev <> False "

                stSQL = stSQL & " AND Funcionario.InSituacaoFuncional IN (" & parinSituacaoFuncional & ") "
                stSQL = stSQL & " AND Funcionario.CdMatricula = FichaFinanceira.CdMatricula  "
                stSQL = stSQL & " AND Funcionario.sqcontrato = FichaFinanceira.Sqcontrato "

                If Val(mskcdFundoPrevidencia.Text) > 0 Then
                    stSQL = stSQL & " AND TempPrincipal.cdFundoPrevidencia = " & Val(mskcdFundoPrevidencia.Text) & "  "
                End If
                stSQL = stSQL & funSQLSelecao(parnmTabelaTemporaria, dadosSelecaoFuncionario)
                If parnmTabelaTemporaria <> "Funcionario" Then
                    stSQL = subTabWorkFuncionarioSubstituicao(parnmTabelaTemporaria, stSQL)
                End If

                ' Selected types are always taken; unless the list is exactly "6", type 1 rows are
                ' also taken for employees having a HistoricoRescisao row with InPagtoJuntoFolha
                ' N. A list such as "3,6" still gets the type 1 branch because the whole string is
                ' compared.
                stSQL = stSQL & " AND (FichaFinanceira.tpCalculo in (" & glfTiposCalculoSelecionados & ") "
                If glfTiposCalculoSelecionados <> "6" Then
                    stSQL = stSQL & " OR (FichaFinanceira.tpCalculo = 1 AND EXISTS (SELECT 1 FROM HISTORICORESCISAO H WHERE H.CdMatricula = FichaFinanceira.cdMatricula AND H.SqContrato = FichaFinanceira.sqContrato AND H.InPagtoJuntoFolha = 'N'))"
                End If
                stSQL = stSQL & ")"
                stSQL = stSQL & " AND   FichaFinanceira.sqHabilitacao > 0"
                stSQL = stSQL & " AND   FichaFinanceira.cdVerba = Verba.CdVerba"
                ' The verba filter comes from the cdVerba field of the nested parameter collection
                ' joined with commas; the Count check above ensures the list has at least one
                ' entry.
                stSQL = stSQL & " AND   FichaFinanceira.cdVerba in ("
                stSQL = stSQL & glfParametrosVerbas.FieldByName("ParamVerbasDescontosLegaisRPPS").AsObject.FieldByName("cdVerba").Join(",")
                stSQL = stSQL & ") "
                stSQL = stSQL & " GROUP BY FichaFinanceira.cdVerba, Verba.dsAbreviada "
                stSQL = stSQL & " ORDER BY cdVerba "
                CarregaSQL_GPEmpresa(stSQL, glfVerbasDescLegais)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_OK + MB_ICONERROR)
        End Try

    End Sub

    ''' <summary>
    ''' Prints the header block: the fund line, a blank line, a title naming the contributor
    ''' situation and the column captions, the last two built in locLinha at 132 columns with option
    ''' E.
    ''' </summary>
    Private Sub subImprimeCabecalho(ByVal parTipoContribuinte As SituacaoFuncional)
        Try
            Dim stLinha As String

            stLinha = "Fundo de Previdência: " & mskcdFundoPrevidencia.Text & " - " & mskcdFundoPrevidencia.Description
            supImprimeLinha(stLinha)
            stLinha = ""
            supImprimeLinha(stLinha)

            ' funDsSituacaoFuncional supplies the text for the situation passed in, so the title
            ' states which contributor group the following detail lines belong to.
            supMontaLinha(locLinha, "----------------------------------- Relação de Contribuintes RPPS (" & funDsSituacaoFuncional(parTipoContribuinte) & ") --------------------------------------------------------", 132, "E")
            supImprimeLinha(locLinha)

            supMontaLinha(locLinha, "  Matrícula  Nome                              Admissão S.Fam  Cargo                 Total Proventos      Base RPPS    Contrib.RPPS ", 132, "E")
            supImprimeLinha(locLinha)

            ' locLinha is printed twice more with no new supMontaLinha call, so these lines carry
            ' whatever locLinha holds after the captions were printed.
            supImprimeLinha(locLinha)
            supImprimeLinha(locLinha)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MB_OK + MB_ICONERROR)
        End Try
    End Sub

End Class
