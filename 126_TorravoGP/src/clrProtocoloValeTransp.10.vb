' Builds and prints the transport-voucher protocol report from the form's options and the employee
' selection in dadosSelecaoFuncionario. It may first create a work copy of the employee table and,
' in the simplified layout with a functional indicator, a work table of indicator sequences. It
' then assembles one query over MovimentoTransporte and related tables into Rec2, and opens the
' organisation's lotações into Rec. It walks Rec2 row by row and advances Rec in step to detect
' lotação-level and cargo breaks. It prints one of four layouts and adds up per-level totals, then
' closes the pending breaks, prints the summaries and drops every work table it created.
' PreparaRelatorios shares many module-level glf* fields with the other partial-class print
' routines, so those routines must be called in the order shown.
Imports SULibrary

Partial Public Class clrProtocoloValeTransp
    Inherits SUControlador


    ''' <summary>
    ''' Indicator mode is the simplified layout with chkInFuncional checked and an indicator code
    ''' above 0. This same test recurs throughout and changes the selected columns, the joined
    ''' tables and the ordering. It also bypasses every lotação and cargo break, so pages are
    ''' grouped by indicator sequence instead.
    ''' </summary>
    Private Sub PreparaRelatorios()

        ' Rec holds the lotações of the organograma and is advanced alongside Rec2 to detect level
        ' breaks. Rec2 holds the movement rows that are printed.
        Dim Rec As VBLibrary.DAORecordset
        Dim Rec2 As VBLibrary.DAORecordset
        Dim strTabelaFunc As String
        ' Despite its name, this holds the report code passed to supInicializaRelatorio. It is set
        ' by the layout option further down and stays 0 if no option matches.
        Dim strImprimecargo As Short
        Dim strSQL As String
        ' Both names start empty so that the Finally block and later tests can tell whether the
        ' work tables were created.
        Dim strIndFuncional As String = ""
        Dim strIndFuncionalSequencia As String = ""
        ' Holds the layout label shown in the report header, kept at a fixed width of 12
        ' characters.
        Dim StTam As VBLibrary.VB6FixedString
        StTam = New VBLibrary.VB6FixedString(12)

        Try
            Dim i As Integer
            ' Makes sure lotação or cargo names are printed once even when no page jump or header
            ' flag is raised for the first row.
            Dim TeveQuebra As Boolean = False

            ' Shows the busy pointer. It is set back to 0 on the no-data path and again in
            ' Finally.
            VBLibrary.VB6Methods.Screen6.MousePointer = 11
            glfQtdLinhasIndividual = 1
            glfTotalLinhas = 15
            glfQtdPorPagina = 1


            ' Only-suspended forces include-suspended on. Otherwise the skip logic in the loop
            ' would drop the very rows that the SQL filter on inSuspenso = 'S' selects.
            If ChkSoSuspenso.Value = 1 Then
                chkinSuspensos.Value = 1
            End If
            'Verifica se o organograma está informado na seleção.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                ' With no organograma chosen, the main organograma is used so that every lotação
                ' filter below has a value.
                dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal
            End If
            ' The mask is used later by supEditaMascara when vouchers are grouped by lotação.
            glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' The header level is the larger of the totalisation level and the page-break level.
            ' For example, totalisation 2 and page break 3 give 3, and totalisation 4 and page
            ' break 3 give 4.
            glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao <= dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao)
            ' A level of 0 keeps the mask length 0, and every step that groups by lotação prefix
            ' then tests glfNivelCabecalho > 0 and is skipped.
            glfTamanhoMascara = 0
            If glfNivelCabecalho > 0 Then
                ' The prefix length is the length of the lotação code built for the header level.
                ' It is then used in LEFT(Lotacao.cdlotacao, n) in the query and in Left()
                ' comparisons between Rec and Rec2.
                glfTamanhoMascara = VBLibrary.VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma,
                                                                            glfNivelCabecalho))
            End If


            ' The live Funcionario table is used unless the formatted month strings show an
            ' earlier period, or the cedência or função options are set. In those cases a work
            ' copy is built.
            strTabelaFunc = "Funcionario"
            If (VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") < VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                'Cria Work de Funcionario
                strTabelaFunc = "Work" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6, "000000")

                ' Once the work table exists, every Funcionario reference in the final SQL is
                ' rewritten to it, and it is dropped on the no-data path and in Finally.
                subTabWorkFuncionarioCriacao(strTabelaFunc, dadosSelecaoFuncionario)
            End If

            'criação das workTable para indicador co-participação e indicador de funções
            If (optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0) Then
                ' The sequence table is built empty with the indicator history's columns: the
                ' WHERE on matrícula -1 matches no row unless such a matrícula exists. An early
                ' Exit Sub still reaches Finally, which drops this table.
                strIndFuncionalSequencia = "WorkIndicadorVTX" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6, "000000")
                If Not supCreateRecordset(String.Format("SELECT Top 1 cdMatricula,sqContrato,CdPessoa,cdIndicador,nrSequencia
                        INTO {0}
                        FROM HistoricoIndicadorFuncional WITH(NOLOCK)
                        WHERE cdMatricula = -1", strIndFuncionalSequencia), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Exit Sub
                End If
                ' For a period that ended before the reference month, the indicator movement is
                ' generated for the whole dtAte month. For example, dtAte 15/03/2024 gives
                ' 01/03/2024, plus one month is 01/04/2024, minus one day is 31/03/2024. A True
                ' result from GeraMovimentoIndicador ends the method.
                strIndFuncional = "WorkIndicadorVTY" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6, "000000")
                If VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm") < VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy/mm") Then
                    If GeraMovimentoIndicador(
                        "", strIndFuncional, strTabelaFunc, Val(mskcdIndicadorFuncional.Text), True, ("01/" & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")),
                        VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, ("01/" & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy"))))) Then
                        Exit Sub
                    End If
                Else
                    ' For the current period the generator is called with False and no date range.
                    If GeraMovimentoIndicador(
                        "", strIndFuncional, strTabelaFunc, Val(mskcdIndicadorFuncional.Text), False) Then
                        Exit Sub
                    End If
                End If
                ' Only rows of the chosen indicator are copied into the sequence table that the
                ' main query joins.
                If Not supCreateRecordset(String.Format("INSERT INTO {0}
                        SELECT * FROM {1}
                        WHERE cdIndicador = {2}", strIndFuncionalSequencia, strIndFuncional, Val(mskcdIndicadorFuncional.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Exit Sub
                End If
                ' Finally drops only the sequence table, so the intermediate VTY table is dropped
                ' here right after its rows are copied.
                If Not supCreateRecordset(String.Format("DROP TABLE {0}", strIndFuncional), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            'Seleção dos dados
            strSQL = "Select DISTINCT "
            ' Movement columns feed the print routines, and QtDiasPeriodo of the first row becomes
            ' glfDiasUteis before the loop starts.
            strSQL = strSQL & " MovimentoTransporte.CdMatricula, MovimentoTransporte.SqContrato, MovimentoTransporte.DtRefPeriodo, "
            strSQL = strSQL & " Movimentotransporte.DtRefDesconto, Movimentotransporte.CdEmpresaTransp, Movimentotransporte.CdLinhaTransp,"
            strSQL = strSQL & " Movimentotransporte.CdPeriodoTransp, Movimentotransporte.InSentido,"
            strSQL = strSQL & " Movimentotransporte.VlGasto, Movimentotransporte.VlTarifa,"
            strSQL = strSQL & " Movimentotransporte.QtValesPorDia, Movimentotransporte.QtVales,"
            strSQL = strSQL & " Movimentotransporte.nrCartao, Movimentotransporte.nrVersaoCalculo,"
            strSQL = strSQL & " Movimentotransporte.QtAfastDesc, Movimentotransporte.qtTotal, "
            strSQL = strSQL & " Movimentotransporte.QtDiasPeriodo, Movimentotransporte.QtDiasDescontados,"
            strSQL = strSQL & " Movimentotransporte.QtExtra, Movimentotransporte.QtExtraInformado,"
            strSQL = strSQL & " Movimentotransporte.QtFaltaDesc, Movimentotransporte.QtFeriasDesc,Movimentotransporte.QtFeriadoDesc, "
            strSQL = strSQL & " Movimentotransporte.QtMensal, Movimentotransporte.QtMensalInformado,"
            strSQL = strSQL & " Movimentotransporte.QtDiasInformado, Movimentotransporte.QtDiasCalculado,"

            ' Both suspension fields drive the skip logic in the loop, which compares
            ' dtFimSuspenso with glfDtRef.
            strSQL = strSQL & "FuncionarioLinha.dtFimSuspenso, FuncionarioLinha.inSuspenso,  "

            ' Indicator mode selects the sequence number and its description for paging.
            ' Otherwise, X is the lotação prefix at the header level, or cdLotacaoQuebra from
            ' TMPSELECAOMATRICULAQUEBRA when the organograma code is above 100.
            If (optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0) Then
                strSQL = strSQL & String.Format(" {0}.nrSequencia, ", strIndFuncionalSequencia)
                strSQL = strSQL & " IndicadorFuncionalSequencia.dsSequencia, "
            Else
                If (glfNivelCabecalho > 0) Then
                    strSQL = strSQL & String.Format(" left(Lotacao.cdlotacao, {0}) AS X, ", glfTamanhoMascara)
                ElseIf (dadosSelecaoFuncionario.cdOrganograma > 100) Then
                    strSQL = strSQL & " cdLotacaoQuebra, "
                End If
            End If
            strSQL = strSQL & " Lotacao.cdlotacao, "

            strSQL = strSQL & " Pessoa.CdPessoa, Pessoa.NmFuncionario, "
            If (optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0) Then
                strSQL = strSQL & " Funcionario.CdCargo,  Funcionario.nrCartaoValeTransp "
            Else
                ' Outside indicator mode the organograma and local are also selected.
                strSQL = strSQL & " Funcionario.CdCargo,  Funcionario.nrCartaoValeTransp, Lotacao.cdOrganograma, Funcionario.CdLocal "
            End If
            ' The tables are joined through WHERE conditions rather than JOIN clauses, so each
            ' table added below needs a matching condition.
            strSQL = strSQL & " FROM MovimentoTransporte, Funcionario, Pessoa, FuncionarioLinha, Lotacao "
            If (optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0) Then
                strSQL = strSQL & String.Format(", {0}, indicadorfuncional, IndicadorFuncionalSequencia ", strIndFuncionalSequencia)
            End If
            ' Organograma codes above 100 take lotação from TMPSELECAOMATRICULAQUEBRA instead of
            ' matching Funcionario.CdLocal with Lotacao.cdLocal.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                strSQL = strSQL & ", TMPSELECAOMATRICULAQUEBRA"
            End If
            strSQL = strSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            If (optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0) Then
                ' The parenthesis opened here is closed at the end of the group-indicator
                ' condition, so all seven indicator conditions form one block.
                strSQL = strSQL & String.Format(" AND   ({0}.cdMatricula = Funcionario.cdMatricula ", strIndFuncionalSequencia)
                strSQL = strSQL & String.Format(" and    {0}.sqContrato = Funcionario.sqContrato ", strIndFuncionalSequencia)
                strSQL = strSQL & String.Format(" and    {0}.cdIndicador = {1}", strIndFuncionalSequencia, Val(mskcdIndicadorFuncional.Text))
                strSQL = strSQL & String.Format(" and    IndicadorFuncionalSequencia.cdIndicador = {0}", Val(mskcdIndicadorFuncional.Text))
                strSQL = strSQL & String.Format(" and    {0}.nrSequencia = IndicadorFuncionalSequencia.nrSequencia", strIndFuncionalSequencia)
                strSQL = strSQL & String.Format(" and    indicadorfuncional.cdIndicador = {0}", Val(mskcdIndicadorFuncional.Text))
                strSQL = strSQL & String.Format(" and    indicadorfuncional.cdGrupoIndicador = {0})", Val(mskcdGrupoIndicador.Text))
            End If
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                strSQL = strSQL & " AND Lotacao.cdLotacao = cdLotacaoQuebra"
            Else
                strSQL = strSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal"
            End If
            strSQL = strSQL & " AND   MovimentoTransporte.CdMatricula = Funcionario.CdMatricula"
            strSQL = strSQL & " AND   MovimentoTransporte.SqContrato = Funcionario.SqContrato"
            strSQL = strSQL & " AND   MovimentoTransporte.CdMatricula = FuncionarioLinha.CdMatricula"
            strSQL = strSQL & " AND   MovimentoTransporte.SqContrato = FuncionarioLinha.SqContrato"
            ' Filters on the current suspension flag. The loop still checks the suspension end
            ' date against the reference date.
            If ChkSoSuspenso.Value = 1 Then
                strSQL = strSQL & " AND   FuncionarioLinha.inSuspenso = 'S' "  'Só os suspensos atuais
            End If
            strSQL = strSQL & String.Format(" AND   Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)
            ' Pode acontecer de a seleção existente por cargo
            ' não tenha a lotação que o usuário informou.
            If Not ((optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0)) Then
                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    ' The temp table is filled before the query runs. Its rows are filtered by the
                    ' current user's code and number, which separates them from other sessions'
                    ' rows.
                    GERATMPSELECAOMATRICULAQUEBRA(strTabelaFunc, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario)
                    strSQL = strSQL & " and cdMatriculaTMP = Funcionario.cdMatricula"
                    strSQL = strSQL & " and sqContratoTMP = Funcionario.sqContrato"
                    strSQL = strSQL & " and cdUsuario = " & glbCdUsuario
                    strSQL = strSQL & " and nrUsuario = " & glbNrUsuario
                End If
            End If
            ' The card option keeps only employees that have a card number.
            If OptCartao.Value Then
                strSQL = strSQL & " AND   Funcionario.nrCartaoValeTransp > 0 "
            End If
            ' Adds the employee-selection criteria and refers to strTabelaFunc, which can be the
            ' work table.
            strSQL = strSQL & funSQLSelecao(strTabelaFunc, dadosSelecaoFuncionario)
            strSQL = strSQL & " AND   Funcionario.TpFolha = 'F'"
            strSQL = strSQL & String.Format(" AND   Movimentotransporte.CdPeriodoTransp = {0}", Val(mskCdPeriodoTransp.Text))
            ' The reference period becomes its first day inside # delimiters. For example,
            ' mskDtRef 03/2024 gives 01/03/2024, which formats as #03/01/2024# on a day-first
            ' locale.
            strSQL = strSQL & String.Format(" AND   Movimentotransporte.DtRefPeriodo = #{0}#", VBLibrary.VB6Methods.Format6(String.Concat("01/", mskDtRef.FormattedText), "mm/dd/yyyy"))
            ' The company filter is one parenthesised OR list. With glfInQuebraVale,
            ' glfMatrizLotacao supplies lotação (campo1), company (campo3) and line (campo5).
            ' Otherwise glfMatrizEmpresa supplies company (campo1) and line (campo3). An " OR "
            ' goes before each kept entry except index 1.
            If chkEmpresa.Value = 1 Then
                strSQL = strSQL & " And ("
                If glfInQuebraVale Then
                    For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfMatrizLotacao)
                        If glfMatrizLotacao(i).campo1 <> "" Then
                            If i <> 1 Then
                                strSQL = strSQL & " OR "
                            End If
                            If Val(glfMatrizLotacao(i).campo5) Then
                                ' Single quotes in the lotação code are doubled so that the code
                                ' stays a valid SQL string literal.
                                strSQL = strSQL & String.Format("Lotacao.CdLotacao = '{0}' and MovimentoTransporte.CdEmpresaTransp = {1} and MovimentoTransporte.CdLinhaTransp = {2}", Replace(glfMatrizLotacao(i).campo1, "'", "''"), Val(glfMatrizLotacao(i).campo3), Val(glfMatrizLotacao(i).campo5))
                            Else
                                ' With no line given, the lotação and company condition comes from
                                ' MontaLinhaLotacao.
                                strSQL = strSQL & MontaLinhaLotacao(glfMatrizLotacao(i).campo1, glfMatrizLotacao(i).campo3)
                            End If
                        End If
                    Next i
                Else
                    For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfMatrizEmpresa)
                        If Val(glfMatrizEmpresa(i).campo1) > 0 Then
                            If i <> 1 Then
                                strSQL = strSQL & " OR "
                            End If
                            If Val(glfMatrizEmpresa(i).campo3) > 0 Then
                                ' A company with a line pairs it with a blank lotação code.
                                ' Without a line, MontaLinhaEmpresa builds the condition.
                                strSQL = strSQL & String.Format("Lotacao.CdLotacao = ' ' and MovimentoTransporte.CdEmpresaTransp = {0} and MovimentoTransporte.CdLinhaTransp = {1}", Val(glfMatrizEmpresa(i).campo1), Val(glfMatrizEmpresa(i).campo3))
                            Else
                                strSQL = strSQL & MontaLinhaEmpresa(glfMatrizEmpresa(i).campo1)
                            End If
                        End If
                    Next i
                End If
                strSQL = strSQL & ")"
            End If

            'Faz relacionato para poder verificar perda de vale
            If FraSituacao.Enabled Then
                ' Each checked cause adds an EXISTS test for an event that loses the voucher. The
                ' event counts if it starts in the period, ends in it or has no end, or spans the
                ' whole period. For example, with period 01/03 to 31/03, an absence from 20/02 to
                ' 10/04 matches the spanning branch.
                If chkSoOcorrencia.Value = 1 Then

                    If chkAfastamento.Value = 1 Then
                        strSQL = strSQL & " and exists(SELECT HistoricoAfastamentoIntervalo.cdMatricula FROM HistoricoAfastamentoIntervalo, MotivoAfastamentoIntervalo"
                        strSQL = strSQL & " WHERE (HistoricoAfastamentoIntervalo.cdMatricula = Funcionario.cdMatricula And HistoricoAfastamentoIntervalo.sqContrato = Funcionario.sqContrato)"
                        strSQL = strSQL & String.Format(" and ((dtinicioIntervalo between #{0}# and #{1}#)", VBLibrary.VB6Methods.Format6(lblDtInicioPeriodo.Caption, "mm/dd/yyyy"), VBLibrary.VB6Methods.Format6(lblDtFimPeriodo.Caption, "mm/dd/yyyy"))
                        strSQL = strSQL & String.Format(" or (dtfimIntervalo between #{0}# and #{1}#", VBLibrary.VB6Methods.Format6(lblDtInicioPeriodo.Caption, "mm/dd/yyyy"), VBLibrary.VB6Methods.Format6(lblDtFimPeriodo.Caption, "mm/dd/yyyy"))
                        strSQL = strSQL & " or dtfimIntervalo is null) "
                        strSQL = strSQL & String.Format(" or (dtInicioIntervalo < #{0}#", VBLibrary.VB6Methods.Format6(lblDtInicioPeriodo.Caption, "mm/dd/yyyy"))
                        strSQL = strSQL & String.Format(" and dtFimIntervalo > #{0}#))", VBLibrary.VB6Methods.Format6(lblDtFimPeriodo.Caption, "mm/dd/yyyy"))
                        strSQL = strSQL & " and HistoricoAfastamentoIntervalo.cdAfastamento = MotivoAfastamentoIntervalo.cdAfastamento"
                        strSQL = strSQL & " and MotivoAfastamentoIntervalo.inPerdeValeTransporte = 'S') "
                    End If
                    If chkFalta.Value = 1 Then
                        strSQL = strSQL & " and exists(SELECT  MovimentoFrequencia.cdMatricula FROM MovimentoFrequencia, Ausencia"
                        strSQL = strSQL & " WHERE (MovimentoFrequencia.cdMatricula = Funcionario.cdMatricula And MovimentoFrequencia.sqContrato = Funcionario.sqContrato)"
                        strSQL = strSQL & String.Format(" and ((DtInicio between #{0}# and #{1}#)", VBLibrary.VB6Methods.Format6(lblDtInicioPeriodo.Caption, "mm/dd/yyyy"), VBLibrary.VB6Methods.Format6(lblDtFimPeriodo.Caption, "mm/dd/yyyy"))
                        strSQL = strSQL & String.Format(" or (dtFim between #{0}# and #{1}#", VBLibrary.VB6Methods.Format6(lblDtInicioPeriodo.Caption, "mm/dd/yyyy"), VBLibrary.VB6Methods.Format6(lblDtFimPeriodo.Caption, "mm/dd/yyyy"))
                        strSQL = strSQL & " or dtFim is null) "
                        strSQL = strSQL & String.Format(" or (DtInicio < #{0}#", VBLibrary.VB6Methods.Format6(lblDtInicioPeriodo.Caption, "mm/dd/yyyy"))
                        strSQL = strSQL & String.Format(" and dtFim > #{0}#))", VBLibrary.VB6Methods.Format6(lblDtFimPeriodo.Caption, "mm/dd/yyyy"))
                        strSQL = strSQL & " and MovimentoFrequencia.CdAusencia = Ausencia.CdAusencia"
                        strSQL = strSQL & " and Ausencia.inPerdeValeTransporte = 'S') "
                    End If
                    ' Vacation periods of type R are left out, and each date test uses the period
                    ' labels formatted as mm/dd/yyyy.
                    If chkFerias.Value = 1 Then
                        strSQL = strSQL & " and exists(SELECT PeriodoConcessao.CdMatricula "
                        strSQL = strSQL & " FROM PeriodoConcessao "
                        strSQL = strSQL & " WHERE (PeriodoConcessao.CdMatricula = Funcionario.cdMatricula"
                        strSQL = strSQL & " AND PeriodoConcessao.SqContrato = Funcionario.sqContrato)"
                        strSQL = strSQL & " AND ((PeriodoConcessao.DtInicioConcessao "
                        strSQL = strSQL & String.Format(" Between #{0}# And #{1}#) ", VBLibrary.VB6Methods.Format6(lblDtInicioPeriodo.Caption, "mm/dd/yyyy"), VBLibrary.VB6Methods.Format6(lblDtFimPeriodo.Caption, "mm/dd/yyyy"))
                        strSQL = strSQL & " OR (PeriodoConcessao.DtFimConcessao "
                        strSQL = strSQL & String.Format(" Between #{0}# And #{1}#) ", VBLibrary.VB6Methods.Format6(lblDtInicioPeriodo.Caption, "mm/dd/yyyy"), VBLibrary.VB6Methods.Format6(lblDtFimPeriodo.Caption, "mm/dd/yyyy"))
                        strSQL = strSQL & String.Format(" AND PeriodoConcessao.DtInicioConcessao <= #{0}#", VBLibrary.VB6Methods.Format6(lblDtFimPeriodo.Caption, "mm/dd/yyyy"))
                        strSQL = strSQL & String.Format(" OR (PeriodoConcessao.DtFimConcessao >  #{0}#", VBLibrary.VB6Methods.Format6(lblDtFimPeriodo.Caption, "mm/dd/yyyy"))
                        strSQL = strSQL & String.Format(" AND PeriodoConcessao.DtInicioConcessao <= #{0}#))", VBLibrary.VB6Methods.Format6(lblDtFimPeriodo.Caption, "mm/dd/yyyy"))
                        strSQL = strSQL & " AND InTipoConcessao <> 'R')"
                    End If

                End If
            End If
            ' The ordering must match the break logic of the loop. Rec walks lotações in code
            ' order and is only moved forward until its prefix equals Rec2's, so rows out of
            ' prefix order would not be matched to the right lotação.
            strSQL = strSQL & " ORDER BY "

            If Not ((optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0)) Then
                ' The cargo is placed before or after the lotação prefix according to the chosen
                ' sequence, which matches the cargo and level break calls made in the loop.
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                    strSQL = strSQL & "funcionario.CdCargo,"
                End If
                If glfNivelCabecalho > 0 Then
                    strSQL = strSQL & String.Format(" left(Lotacao.cdlotacao, {0}), ", glfTamanhoMascara)
                End If
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                    strSQL = strSQL & "Funcionario.CdCargo,"
                End If
            End If
            ' Ordering A sorts by employee name, and any other value sorts by matrícula. The
            ' lotação code is a sort key only when there is no header level, because otherwise the
            ' prefix already groups the rows.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                If (optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0) Then
                    strSQL = strSQL & " IndicadorFuncionalSequencia.dsSequencia, "
                End If
                strSQL = strSQL & " Pessoa.NmFuncionario, MovimentoTransporte.cdmatricula, movimentotransporte.SqContrato, "
                If glfNivelCabecalho > 0 Then
                    strSQL = strSQL & " movimentoTransporte.CdEmpresaTransp, movimentoTransporte.CdLinhaTransp, movimentoTransporte.InSentido "
                Else
                    strSQL = strSQL & " Lotacao.CdLotacao, movimentoTransporte.CdEmpresaTransp, movimentoTransporte.CdLinhaTransp, movimentoTransporte.InSentido "
                End If
            Else
                ' In indicator mode the sequence number leads the ordering, so that each sequence
                ' change in the loop starts a new page.
                If (optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0) Then
                    strSQL = strSQL & String.Format(" {0}.nrSequencia, ", strIndFuncionalSequencia)
                End If
                strSQL = strSQL & " movimentotransporte.cdmatricula, movimentotransporte.SqContrato, "
                'se atingiu a quebra de nivel, não imprime a lotação
                If glfNivelCabecalho > 0 Then
                    strSQL = strSQL & " movimentoTransporte.CdEmpresaTransp, movimentoTransporte.CdLinhaTransp, movimentoTransporte.InSentido "
                Else
                    strSQL = strSQL & " Lotacao.CdLotacao, movimentoTransporte.CdEmpresaTransp, movimentoTransporte.CdLinhaTransp, movimentoTransporte.InSentido "
                End If
            End If
            If strTabelaFunc <> "Funcionario" Then
                ' Rewrites the finished SQL so that it reads from the work copy instead of
                ' Funcionario.
                strSQL = subTabWorkFuncionarioSubstituicao(strTabelaFunc, strSQL)
            End If

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Rec2) Then
                Exit Sub
            End If

            ' With no rows, the method warns the user, drops the work table and restores the
            ' pointer before leaving.
            If Rec2.EOF Then
                supSMsgBox("Não existem dados para impressão.", 48)
                Rec2.Close()
                If strTabelaFunc <> "Funcionario" Then
                    subTabWorkFuncionarioDelecao(strTabelaFunc)
                End If
                VBLibrary.VB6Methods.Screen6.MousePointer = 0
                Exit Sub

            End If
            ' Each layout option sets its header label and report code. If more than one option
            ' were true, the last one tested would win.
            If OptConjunto.Value Then
                StTam.Value = "(Conjunto)  "
                If dadosSelecaoFuncionario.inAnalitico = -1 Then
                    strImprimecargo = &H2E
                Else
                    strImprimecargo = &HD
                End If
            End If
            If OptCartao.Value Then
                StTam.Value = "(Conjunto)  "
                strImprimecargo = &HCA
            End If
            If OptIndividual.Value Then
                StTam.Value = "(Individual)"
                strImprimecargo = &HF
            End If
            If optSimplificado.Value Then
                StTam.Value = "Simplificado "
                strImprimecargo = &HB3
            End If

            ' The three summary arrays are cleared and re-dimensioned with first dimension 0 to 7
            ' and an empty second dimension before CarregaEmpresaParaResumo loads the company
            ' headings.
            VBLibrary.VB6ArrayMethods.Erase6(glfResumoLotacao)
            ReDim glfResumoLotacao(7, 0)
            VBLibrary.VB6ArrayMethods.Erase6(glfResumoGeralLotacao)
            ReDim glfResumoGeralLotacao(7, 0)
            VBLibrary.VB6ArrayMethods.Erase6(glfResumoEmpresa)
            ReDim glfResumoEmpresa(7, 0)
            'Montar cabeça para o ResumoEmprga
            CarregaEmpresaParaResumo()
            ' A value of 0 means no indicator sequence has been seen yet. The first row only
            ' records its sequence, and later changes close the previous one.
            glfNrSequenciaAnt = 0

            'Carrega Matriz Lotacao
            strSQL = String.Format("SELECT DISTINCT * FROM Lotacao WHERE Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)
            If glfNivelCabecalho > 0 Then
                strSQL = strSQL & String.Format(" AND Lotacao.nrNivel <= {0}", glfNivelCabecalho)
            Else
                strSQL = strSQL & " AND Lotacao.nrNivel = 1"
            End If

            strSQL = strSQL & " ORDER BY Lotacao.CdLotacao"
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Rec) Then
                Exit Sub
            End If
            ' Without lotações, no level can be tracked, so the report stops. Finally closes Rec2
            ' and drops the work tables.
            If Rec.EOF Then
                Rec.Close()
                supSMsgBox("Não existe Lotação para Classificação.", 48)
                Exit Sub
            End If

            If optSimplificado.Value Then
                ' The simplified layout uses its own report configuration, and its form is tagged
                ' #PROTEGE# before the report starts.
                supParametrosConfiguracaoRelatorio("C", 0, "ProVS@@@.rel", 0, -1, 1)
                frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

                ' Header fields are delimited by <@ and @>. Here they carry the company, the label
                ' with the period, the suspended suffix or padding, the reference month, and a
                ' final blank field.
                If supInicializaRelatorio(strImprimecargo, "<@" & glbNomeEmpresa & "@><@" & StTam.Value & " Período: " & lblDtInicioPeriodo.Caption & " a " & lblDtFimPeriodo.Caption & If(ChkSoSuspenso.Value <> 1, "            ", " - Suspensos") & "@><@" & VBLibrary.VB6Methods.Format6(glfDtRef, "mm/yyyy") & "@><@ @>") = False Then
                    Exit Sub
                End If
            Else
                ' The other layouts send the period start and end as separate header fields, and
                ' they have no trailing blank field.
                If supInicializaRelatorio(strImprimecargo, "<@" & glbNomeEmpresa & "@><@" & StTam.Value & "@><@" & lblDtInicioPeriodo.Caption & "@><@" & lblDtFimPeriodo.Caption & If(ChkSoSuspenso.Value <> 1, "            ", " - Suspensos") & "@><@" & VBLibrary.VB6Methods.Format6(glfDtRef, "mm/yyyy") & "@>") = False Then
                    Exit Sub
                End If
            End If
            'Inicio o Array de Niveis
            If glfNivelCabecalho > 0 Then
                VBLibrary.VB6ArrayMethods.Redim6(glfTabNiveis, 0, glfNivelCabecalho)
            Else
                VBLibrary.VB6ArrayMethods.Redim6(glfTabNiveis, 0, 1)
            End If
            glfTabNiveis(0).Nivel = 0
            glfTabNiveis(0).cdLotacao = ""
            glfTabNiveis(0).nome = ""
            glfTabNiveis(0).ValAtu = 0
            glfTabNiveis(0).valor1 = 0
            glfTabNiveis(0).reglidos = 0
            glfTabNiveis(0).valor3 = 0
            glfCdCargoAnterior = 0
            glfVlrTotalCargo = 0
            glfNrFunc = 0
            glfInQuebrouNivel = 0
            ' Working days come from the first movement row, because Rec2 is still on its first
            ' record here.
            glfDiasUteis = Rec2("QtDiasPeriodo").Value
            glfImprimeCabecalho = 0
            glfSaltarDePagina = 0
            glfInQuebrouNivel = 0
            glbSaltouPagina = 0
            ' Indicator mode does not prime the lotação or cargo break state. It goes straight to
            ' the print loop.
            If (optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0) Then
                GoTo imprimir
            End If
            ' Primes the break state with the first lotação's level, and with the first row's
            ' cargo when grouping by cargo.
            Analisar_Quebra_De_Nivel(Rec!nrNivel.Value, Rec, Rec2)

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                Analisar_Quebra_De_Cargo(Rec2!cdCargo.Value, Rec, Rec2)
            End If
imprimir:
            While Not Rec2.EOF

                ' A full page sets all three flags, so the next row prints a page header and the
                ' lotação or cargo names.
                If glbLinhasRestantes < 1 Then
                    glbSaltouPagina = -1
                    glfImprimeCabecalho = -1
                    glfSaltarDePagina = -1
                End If
                'Somente alteramos a LOTAÇÃO quando alteramos o nome da empresa pois dentro
                'do cabeçalho da empresa existem informações que só se repetem quando o
                'o nome da empresa é alterado com OU o codigo é alterado.
                If Not ((optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0)) Then
                    ' With vouchers grouped by lotação, the row's code is masked and then
                    ' unmasked, which fills glfRetorno. When glfRetorno exceeds glfInQuebraVale,
                    ' ProcuraLotacaoPai is called.
                    If glfInQuebraVale Then
                        glfTeste = supEditaMascara(Rec2!cdLotacao.Value, glfMascara)
                        glfTeste = supTiraMascara(glfTeste, glfRetorno)
                        If glfRetorno > glfInQuebraVale Then
                            ProcuraLotacaoPai()
                        End If
                    Else
                        glfTeste = Space(1)
                    End If
                End If
                ' The suspended mark is kept only for rows flagged S, and it is cleared below when
                ' the suspension has already ended.
                glfInSuspenso = ""
                If Trim(Rec2("inSuspenso").Value) = "S" Then
                    glfInSuspenso = Rec2("inSuspenso").Value
                End If

                'Pula os suspensos
                If BuscaValorFicha("B", "VM", Rec2("cdMatricula").Value, Rec2("Sqcontrato").Value,
                                   glfDtRef, 9, 1, 1011, " ") = 0 Then
                    ' When the ficha lookup returns 0, the row is checked for suspension. Take
                    ' reference 01/05 as an example. A suspended row ending 15/05 is skipped, one
                    ' ending 30/04 is printed without the mark, and one with no valid end date is
                    ' skipped. Skipped rows move to the next record through proximo, so no totals
                    ' change.
                    If chkinSuspensos.Value = 1 Then 'inclui Suspensos.

                    Else 'Não inclui suspensos
                        If Trim(Rec2("inSuspenso").Value) = "S" Then
                            ' Se a data final for maior que o periodo de referência, não imprime
                            If VBLibrary.VB6Methods.IsDate6(Rec2("dtFimSuspenso").Value) Then
                                If DateTime.Compare(VBLibrary.VB6Methods.CDate6(glfDtRef), VBLibrary.VB6Methods.CDate6(Rec2("dtFimSuspenso").Value)) < 0 Then
                                    Rec2.MoveNext()
                                    GoTo proximo
                                Else
                                    glfInSuspenso = ""
                                End If
                            Else
                                Rec2.MoveNext()
                                GoTo proximo
                            End If

                        Else
                            glfInSuspenso = ""
                        End If
                    End If
                End If


                ' Jumping to CONTINUA4 bypasses page and name headings and Rec advancement. The
                ' data routines and the level totals still run, using Rec's current row.
                If chkSomente.Value = 1 Then
                    GoTo CONTINUA4
                    'imprime somente o resumo.
                End If

                'Verifica o numero atual de sequenica do indicador funcional
                If (optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0) Then
                    ' A new sequence closes the previous one with its line, its per-indicator
                    ' summary and a form feed. It then prints the new header. For example, with
                    ' rows in sequences 1, 1, 2, the third row prints the summary of 1 and then
                    ' the header of 2.
                    If glfNrSequenciaAnt <> Rec2("nrSequencia").Value And glfNrSequenciaAnt > 0 Then
                        ImprimeLinhaSimplificado(Rec2)
                        glfCdMatricula = ""
                        ImprimeResumoPorIndicador(glfNrSequenciaAnt)
                        supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(CShort(12)), "")
                        'com o supImprimeLinha(Chr(12), "") o glbSaltouPagina voltou o valor zero
                        glbSaltouPagina = -1

                        glfNrSequenciaAnt = Rec2("nrSequencia").Value
                        ImprimeCabecSimplificado(Rec2)
                        glbSaltouPagina = 0

                    ElseIf glfNrSequenciaAnt = 0 Then
                        glfNrSequenciaAnt = Rec2("nrSequencia").Value
                    End If
                Else
                    ' In the simplified layout without an indicator, a lotação prefix change
                    ' closes the previous block line before Rec moves on.
                    If (optSimplificado.Value) And (chkInFuncional.Value = 0) And (Val(mskcdIndicadorFuncional.Text) = 0) Then
                        If Left(Rec!cdLotacao.Value, glfTamanhoMascara) <> Left(Rec2!cdLotacao.Value, glfTamanhoMascara) Then
                            ImprimeLinhaSimplificado(Rec2)
                            glfCdMatricula = ""
                        End If
                    End If
                    ' When cargo groups come before lotação, a new cargo rewinds Rec and restarts
                    ' level breaks at level 1, so that lotação headings repeat under each cargo.
                    If glfCdCargoAnterior <> Rec2("cdCargo").Value Then
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                            Rec.MoveFirst()
                            Analisar_Quebra_De_Nivel(1, Rec, Rec2)
                        End If
                    End If
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        Analisar_Quebra_De_Cargo(Rec2!cdCargo.Value, Rec, Rec2)
                    End If
                    ' Moves Rec forward until its prefix equals the row's, running level-break
                    ' analysis for each lotação passed. For example, with a prefix length of 4 and
                    ' a row in 0102, Rec moves from 0101 to 0102. A header level of 0 stops the
                    ' loop at once.
                    Do Until (Left(Rec!cdLotacao.Value, glfTamanhoMascara) = Left(Rec2!cdLotacao.Value, glfTamanhoMascara)) Or (glfNivelCabecalho = 0)
                        Rec.MoveNext()
                        If Not Rec.EOF Then
                            Analisar_Quebra_De_Nivel(Rec!nrNivel.Value, Rec, Rec2)
                        End If
                    Loop
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                        Analisar_Quebra_De_Cargo(Rec2!cdCargo.Value, Rec, Rec2)
                    End If
TESTE:
                    ' A page break requested by the level analysis issues a form feed and then
                    ' asks for a header.
                    If glfNivelCabecalho > 0 Then
                        If glfSaltarDePagina Then
                            supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(CShort(12)), "")
                            'com o supImprimeLinha(Chr(12), "") o glbSaltouPagina voltou o valor zero
                            glbSaltouPagina = -1

                            glfSaltarDePagina = 0
                            glfImprimeCabecalho = -1
                        End If
                    End If
                End If

                ' The conjunto layout prints its page header only in the analytic variant.
                If OptConjunto.Value Then
                    If dadosSelecaoFuncionario.inAnalitico = -1 Then
                        If glbSaltouPagina Then
                            ImprimeCabecConjunto()
                            glbSaltouPagina = 0
                        End If
                    End If
                End If

                ' Both header routines leave glfImprimeCabecalho set, so the lotação or cargo
                ' names follow the header.
                If OptIndividual.Value Then
                    If glbSaltouPagina Then
                        ImprimeCabecIndividual()
                        glbSaltouPagina = 0
                        glfImprimeCabecalho = -1
                    End If
                End If
                If optSimplificado.Value Then
                    If glbSaltouPagina Then
                        ImprimeCabecSimplificado(Rec2)
                        glbSaltouPagina = 0
                        glfImprimeCabecalho = -1
                    End If
                End If

CONTINUA:
                ' Cancelling skips the remaining rows, but the closing lines, summaries and report
                ' finalisation still run.
                If glbRelatorioCancelado Then
                    GoTo fimcancelar
                End If
                ' After a page jump or a header request, a blank line and then the cargo or
                ' lotação names print in the order set by the selection. TeveQuebra is then set so
                ' that the first-row fallback below does not repeat them.
                If Not ((optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0)) Then
                    If glbSaltouPagina Or glfImprimeCabecalho Then
                        glfImprimeCabecalho = 0
                        If glbSaltouPagina Then
                            glbSaltouPagina = 0
                            supImprimeLinha("", "")
                        End If

                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                ImprimeNomeLotacoes(glfNivelCabecalho)
                            Else
                                ImprimeNomeCargo(Rec2!cdCargo.Value)
                                ImprimeNomeLotacoes(glfNivelCabecalho)
                            End If
                        Else
                            ImprimeNomeLotacoes(glfNivelCabecalho)
                        End If
                        TeveQuebra = True
                    Else
                        ' Fallback for the first printed row when no flag was raised. It prints
                        ' the cargo name if a cargo break happened, otherwise the lotação names if
                        ' lotação comes before cargo. Without cargo grouping, it prints the
                        ' lotação names.
                        If Not TeveQuebra Then
                            TeveQuebra = True
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                If glfQuebrouCargo Then
                                    ImprimeNomeCargo(Rec2!cdCargo.Value)
                                Else
                                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                        ImprimeNomeLotacoes(glfNivelCabecalho)
                                    End If
                                End If
                            Else
                                ImprimeNomeLotacoes(glfNivelCabecalho)
                            End If
                        End If
                    End If
                End If
CONTINUA4:
                'Impressão Conjunto - com relacionamento
                If OptConjunto.Value Then
                    If dadosSelecaoFuncionario.inAnalitico = -1 Then
                        ImprimeDadosAnalitico(Rec2)
                    Else
                        ImprimeDadosSintetico(Rec2)
                    End If
                End If

                'Ficha cartão
                If OptCartao.Value Then
                    ImprimeDadosSinteticoCartao(Rec2)
                End If

                'Impressão Individual
                If OptIndividual.Value Then
                    ImprimeDadosAnalitico(Rec2)
                End If
                'Impressão Simplificado
                If optSimplificado.Value Then
                    ImprimeDadosSimplificado(Rec2)
                End If
                ' Outside indicator mode, totals build up at the current Rec level: vouchers from
                ' glfValesMes, spending from VlGasto, the employee count from glfNrFunc, and a row
                ' counter. These feed the level-break totals.
                If Not ((optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0)) Then
                    If glfInQuebraVale Then
                        glfTeste = supTiraMascara(Rec2!cdLotacao.Value, glfRetorno)
                    Else
                        glfTeste = Space(1)
                    End If
                    glfTabNiveis(Rec!nrNivel.Value).ValAtu += glfValesMes
                    'calculo
                    glfTabNiveis(Rec!nrNivel.Value).valor1 += Rec2!VlGasto.Value
                    glfTabNiveis(Rec!nrNivel.Value).reglidos = glfNrFunc
                    glfTabNiveis(Rec!nrNivel.Value).valor3 += 1
                    glfVlrTotalCargo += 1
                End If
                glfImprimeTotal = -1
                ' Rows skipped for suspension reach proximo after their own MoveNext, so this line
                ' only serves printed rows.
                Rec2.MoveNext()
proximo:
            End While

fimcancelar:
            ' inAnalitico is -1 for analytic, so Not gives 0 and the synthetic closing line prints
            ' only for the other values.
            If Not dadosSelecaoFuncionario.inAnalitico Then
                ImprimeLinhaSintetico(Rec2)

            End If
            If OptCartao.Value Then
                ImprimeLinhaSinteticoCartao()

            End If
            If optSimplificado.Value Then
                ImprimeLinhaSimplificado(Rec2)

            End If

            ' After the last row, pending breaks close in this order. With cargo grouping it runs
            ' level 1, then cargo 0, then level 0. Without it, only level 0 runs.
            If Not ((optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0)) Then
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    Analisar_Quebra_De_Nivel(1, Rec, Rec2)
                    Analisar_Quebra_De_Cargo(0, Rec, Rec2)
                    Analisar_Quebra_De_Nivel(0, Rec, Rec2)
                Else
                    Analisar_Quebra_De_Nivel(0, Rec, Rec2)
                End If
            End If
            ' Indicator mode prints the summary of the last sequence and then calls the routine
            ' once more with an empty string.
            If (optSimplificado.Value) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0) Then
                ImprimeResumoPorIndicador(glfNrSequenciaAnt)
                ImprimeResumoPorIndicador("")
            Else
                If chkImprimeresumo.Value = 1 Then
                    ' The last lotação code is edited with the voucher mask, and a result of 0 or
                    ' blank becomes a single space before the per-level general summary.
                    If glfNivelCabecalho > 0 Then
                        glfTeste = supEditaMascara(glfTeste, glfMascaraVale)
                        If glfTeste = "0" Or Trim(glfTeste) = "" Then
                            glfTeste = " "
                        End If
                    End If
                    ImprimeResumoGeralPorNivel(glfTeste)
                End If
            End If
            ' The company summary follows the same checkbox in every mode, including indicator
            ' mode.
            If chkImprimeresumo.Value = 1 Then
                ImprimeResumoEmpresa()
            End If
            supFinalizaRelatorio()
        Finally
            ' Cleanup runs on every exit path, including early Exit Sub and exceptions. Recordsets
            ' are closed first, then the work tables are dropped.
            If Not Rec2 Is Nothing Then
                Rec2.Close()
            End If
            If Not Rec Is Nothing Then
                Rec.Close()
            End If
            ' Each drop has its own Try, so a failure dropping one table does not stop the other
            ' drop or replace an exception already in flight.
            Try
                If Not String.IsNullOrWhiteSpace(strTabelaFunc) Then
                    If strTabelaFunc <> "Funcionario" Then
                        subTabWorkFuncionarioDelecao(strTabelaFunc)
                    End If
                End If
            Catch ex As Exception

            End Try
            Try
                If strIndFuncionalSequencia <> "" Then
                    supCreateRecordset("Drop Table " & strIndFuncionalSequencia, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                End If
            Catch ex As Exception

            End Try
            ' Restores the normal pointer, and in the desktop environment returns focus to the
            ' form.
            VBLibrary.VB6Methods.Screen6.MousePointer = 0
            If supAmbienteDesktop() Then
                Me.Form.SetFocus()
            End If
        End Try
    End Sub

End Class
