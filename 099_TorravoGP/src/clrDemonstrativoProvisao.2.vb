Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Partial Public Class clrDemonstrativoProvisao
    Inherits SUControlador

    ''' <summary>
    ''' Report entry point. It reads every selection option from dadosSelecaoFuncionario and the
    ''' month from mskDtDe, prints through the sup* report helpers, and drops any work table it
    ''' created before returning on the normal and empty-result paths.
    ''' </summary>
    Sub sbbButtonBar_Imprime()

        ' snpTemp holds the 13th-salary provision rows and snpTemp2 holds the vacation provision
        ' rows of the current employee; both are reopened on every pass of the employee loop.
        Dim snpTemp As DAORecordset
        Dim snpTemp2 As DAORecordset

        ' locContAchados is a Short that receives True, which is stored as -1. A later test of the
        ' form "Not locContAchados" therefore works bitwise: Not 0 gives -1 (true) and Not -1
        ' gives 0 (false).
        Dim locContAchados As Short
        Dim contaux As Integer
        Dim I As Short
        Dim locLinhaAux As String
        ' locDtTransf receives the provision date when the employee moved to service 'L' in the
        ' provision month. The IsDate6 tests on it then replace acquired amounts with a mútuo line
        ' and a zero balance, and divert totals into separate slots.
        Dim locDtTransf As String
        locDtTransf = ""

        ' The loop polls this flag after DoEvents6, so a cancel raised while events are processed
        ' stops the employee loop at the next check.
        glbRelatorioCancelado = False

        ' Installation setting that decides, further down, whether the vacation base column adds
        ' vlBaseFerias to the one-third base or shows only the one-third value.
        locInConsMesFerias = zzzLeituraInstalacaoProvisaoFerias

        'se não foi informado organograma utiliza o principal
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        ' locMascara is kept in a class field for the other report routines; it is derived from
        ' the same organogram code that filters Lotacao below.
        locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        locNivelCabecalho = 0

        ' The header depth is the larger of the totalisation level and the page-break level. For
        ' example, totalisation 2 with page break 3 gives locNivelCabecalho = 3, so both kinds of
        ' break can be detected from the same lotação prefix.
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        LocTamanhoMascara = 0

        If locNivelCabecalho > 0 Then
            ' LocTamanhoMascara is the length of the lotação code built down to the header level.
            ' If that code is 5 characters long, an employee belongs to a break row when the first
            ' 5 characters of both lotação codes agree. When the level is 0 the length stays 0 and
            ' no prefix matching is done.
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        Dim locTabelaWork As Object
        Dim NaoImprimiu As Boolean

        ' locTabelaWork is kept as "Funcionario" unless a work copy is needed. A copy is needed
        ' when the selected month differs from the month of glbDtRef, or when the cedência or
        ' função option is on.
        locTabelaWork = "Funcionario"

        If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The work table name is unique per run because it carries the Timer6 value padded to
            ' six digits. For example, a value of 3725 gives "Work003725".
            locTabelaWork = "Work" & Format6(Timer6, "000000")

            ' The work table created here has to be removed by subTabWorkFuncionarioDelecao. The
            ' empty-result paths and the final cleanup block each do this when the name differs
            ' from "Funcionario".
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' The select list is built piece by piece. Any field read later through
        ' snpFuncionario!name must appear here, which is why the TemAdto13s and
        ' VlAdto13sTransferido reads are guarded by the same chkAdto13Slr test.
        locSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, dtTransfDestino, inServicoDestino, "
        locSQL = locSQL & " Pessoa.nmFuncionario, Lotacao.cdLotacao,"

        If chkAdto13Slr.Value = 1 Then
            ' TemAdto13s is a correlated subquery that returns the employee's cdMatricula when any
            ' FichaFinanceira entry in the calendar year of dtDe uses a verba mapped from origin
            ' codes 1136 or 1137. It returns nothing otherwise, so it serves only as a presence
            ' marker.
            locSQL = locSQL & "(Select top 1 cdMatricula from FichaFinanceira"
            locSQL = locSQL & " where FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
            locSQL = locSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"
            ' Access date literals are month-first. For a dtDe in 2024 this yields "between
            ' #01/01/2024# and #12/31/2024#", which covers the whole calendar year of the selected
            ' month.
            locSQL = locSQL & " and dtCompetencia between #01/01/" & Year(dadosSelecaoFuncionario.dtDe) & "# and #" & Format6("31/12/" & Year(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy") & "#"
            locSQL = locSQL & " and cdverba in(Select cdVerbaDestino from VinculoEmpregaticioVerba where cdVerbaOrigem in(1136,1137)) "
            locSQL = locSQL & ") as TemAdto13s, "

            ' VlAdto13sTransferido likewise returns cdMatricula, not an amount. It does so when a
            ' type 'A' 13th installment exists dated in the year of the outgoing transfer but in
            ' an earlier month, with the transfer in dtDe's year and inServicoOrigem 'L' or 'A'.
            locSQL = locSQL & "(Select top 1 cdMatricula from Periodo13sParcelas "
            locSQL = locSQL & " where Periodo13sParcelas.cdMatricula = Funcionario.cdMatricula"
            locSQL = locSQL & " and Periodo13sParcelas.sqContrato = Funcionario.sqContrato"
            locSQL = locSQL & " and year(Funcionario.dtTransfOrigem) = " & Year(dadosSelecaoFuncionario.dtDe)
            locSQL = locSQL & " and (inServicoOrigem = 'L' or inServicoOrigem = 'A') "
            locSQL = locSQL & " and year(dtParcela) = year(dtTransfOrigem) "
            locSQL = locSQL & " and month(dtParcela) < month(dtTransfOrigem) "
            locSQL = locSQL & " and tp13Salario = 'A'"
            locSQL = locSQL & ") as VlAdto13sTransferido, "
        End If

        locSQL = locSQL & " Funcionario.CdCargo, Funcionario.CdLocal, Funcionario.CdVinculoEmpregaticio, dtAdmissao, dtRescisao"

        ' When cdOrganograma is above 100 the lotação is matched through cdLotacaoQuebra from
        ' TMPSELECAOMATRICULAQUEBRA. Otherwise it is matched through Funcionario.cdLocal. The
        ' extra select column, table and join conditions below all depend on this same test.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSQL = locSQL & ", cdLotacaoQuebra "
        End If

        locSQL = locSQL & " FROM Funcionario, Pessoa, Lotacao"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSQL = locSQL & " , TMPSELECAOMATRICULAQUEBRA "
        End If

        locSQL = locSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
        locSQL = locSQL & " AND   Lotacao.cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma
        ' An employee is kept when there is no outgoing transfer, when inServicoOrigem is 'A', or
        ' when the service is 'L' and the transfer date is on or before dtDe. A transfer on 15
        ' March with 'L' is included for dtDe 1 April and excluded for dtDe 1 March.
        locSQL = locSQL & " AND   (dtTransfOrigem is null or inServicoOrigem = 'A' or (#" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# >= dtTransfOrigem"
        locSQL = locSQL & " AND    inServicoOrigem = 'L'))"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSQL = locSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            locSQL = locSQL & " AND   Lotacao.CdLocal = Funcionario.cdLocal "
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' The temporary break table is filled from the work table before the main query runs,
            ' because that query joins it; reordering these steps would select from an unfilled
            ' table.
            Call GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' Rows of the temporary table are restricted to the current glbCdUsuario and
            ' glbNrUsuario, so only this user's selection joins the employees.
            locSQL = locSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
            locSQL = locSQL & " AND sqContratoTMP = Funcionario.sqContrato"
            locSQL = locSQL & " AND cdUsuario =" & glbCdUsuario
            locSQL = locSQL & " AND nrUsuario =" & glbNrUsuario
        End If

        ' funSQLSelecao appends the remaining filters from dadosSelecaoFuncionario, such as dates,
        ' vinculo and cargo ranges, referring to locTabelaWork.
        locSQL = locSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
            locSQL = locSQL & "Funcionario.CdCargo,"
        End If

        ' Sorting by lotação code first keeps each lotação group contiguous, which the
        ' forward-only walk of snpControleQuebra relies on. Cargo is then inserted for the
        ' lotação-then-cargo sequence, and the order ends with name ("A") or with matricula and
        ' contract.
        locSQL = locSQL & " order by "

        If locNivelCabecalho > 0 Then
            locSQL = locSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
        End If

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
            locSQL = locSQL & "Funcionario.CdCargo,"
        End If

        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            locSQL = locSQL & "Pessoa.nmFuncionario, Funcionario.cdMatricula,Funcionario.sqContrato "
        Else
            locSQL = locSQL & "Funcionario.cdMatricula,Funcionario.sqContrato "
        End If

        ' When a work table is in use, the finished SQL is rewritten so that its Funcionario
        ' references point at the work table.
        If locTabelaWork <> "Funcionario" Then
            locSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, locSQL)
        End If

        ' snpFuncionario is a class field, so the break and header routines can read the current
        ' employee from it.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFuncionario) Then Exit Sub

        ' No employees means nothing is printed: the user is told, the progress panel and cancel
        ' button are hidden, the work table is dropped and the cursor is restored before leaving.
        If snpFuncionario.EOF Then

            supSMsgBox("Não existem dados para impressão.", vbExclamation)
            snpFuncionario.Close()
            pnlExecucao.Visible = False
            cmdCancela.Visible = False

            If locTabelaWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(locTabelaWork)
            End If

            Screen6.MousePointer = 0
            Exit Sub
        End If

        ' snpControleQuebra lists the organogram's lotações, limited to the header depth and
        ' ordered by code. That is the same order as the employees, so it only ever has to move
        ' forward.
        glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
        End If

        glbSQL = glbSQL & " order by Lotacao.CdLotacao"

        ' Having no lotação rows is handled like having no employees, except that both recordsets
        ' are closed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpControleQuebra) Then Exit Sub

        If snpControleQuebra.EOF Then
            supSMsgBox("Não existem dados de Lotação para impressão.", vbExclamation)
            snpFuncionario.Close()
            snpControleQuebra.Close()
            pnlExecucao.Visible = False
            cmdCancela.Visible = False

            If locTabelaWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(locTabelaWork)
            End If

            Screen6.MousePointer = 0
            Exit Sub
        End If

        Call supParametrosConfiguracaoRelatorio("C", 0, "Provi@@@.rel", -1, -1, 1)

        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

        ' supInicializaRelatorio receives width 179 and the title and column-heading segments,
        ' each delimited by "<@" and "@>". If initialisation fails, control jumps to
        ' LBLFIMIMPRIME, which closes snpFuncionario and drops the work table.
        If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Demonstrativo da Provisão" & _
                                            Space(25) & " @><@" & _
                                            Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") & _
                                            "@><@  Matr./Contr Nome" & Space(28) & "  Admissão    Demissão  " & _
                                            "Transferência @>") Then GoTo LBLFIMIMPRIME

        ' locLinha is the 132-character print buffer. Each supMontaLinha call writes a value into
        ' it with a width, an alignment flag and a starting column, and ImprimeDetalhe sends it to
        ' the report.
        locLinha = Space(132)

        ' The totals arrays run from 0 to the header level. Because the lotação query keeps
        ' nrNivel <= locNivelCabecalho, every snpControleQuebra!nrNivel used as an index fits.
        ' With no header level they are sized 0..1.
        If locNivelCabecalho > 0 Then
            Redim6(LocTabNiveis13, 0, locNivelCabecalho)
            Redim6(LocTabNiveisFe, 0, locNivelCabecalho)
        Else
            Redim6(LocTabNiveis13, 0, 1)
            Redim6(LocTabNiveisFe, 0, 1)
        End If

        ' Slot 0 of LocTabNiveis13 carries the grand total, labelled "Total Geral - ".
        LocTabNiveis13(0).Nivel = 0
        LocTabNiveis13(0).cdLotacao = ""
        LocTabNiveis13(0).nome = "Total Geral - "
        LocTabNiveis13(0).reglidos = 0
        LocTabNiveis13(0).valor1 = 0
        LocTabNiveis13(0).valor2 = 0
        LocTabNiveis13(0).valor3 = 0
        LocTabNiveis13(0).valor4 = 0
        LocTabNiveis13(0).valor5 = 0

        For I = 1 To 18
            LocTabNiveis13(0).Valor(I) = 0
            'inicialização das variaveis que seram utilizados para efeito de quebra
        Next I

        ' Slot 0 of LocTabNiveisFe is the vacation grand total. It gets the same initial values as
        ' the 13th-salary one, but with an empty name.
        LocTabNiveisFe(0).Nivel = 0
        LocTabNiveisFe(0).cdLotacao = ""
        LocTabNiveisFe(0).nome = ""
        LocTabNiveisFe(0).reglidos = 0
        LocTabNiveisFe(0).valor1 = 0
        LocTabNiveisFe(0).valor2 = 0
        LocTabNiveisFe(0).valor3 = 0
        LocTabNiveisFe(0).valor4 = 0
        LocTabNiveisFe(0).valor5 = 0

        For I = 1 To 18
            LocTabNiveisFe(0).Valor(I) = 0
            'inicialização das variaveis que seram utilizados para efeito de quebra
        Next I

        ' Break state is reset before the first employee. locCdCargoAnterior = 0 makes the first
        ' cargo comparison differ, and locImprimeCabecalho forces the section header for the first
        ' employee.
        locCdCargoAnterior = 0
        locVlrTotalCargo = 0
        locImprimeCabecalho = True
        locSaltarDePagina = 0
        pnlExecucao.Visible = True
        cmdCancela.Visible = True

        ' Priming calls made with the first lotação row's level and, when cargo breaks are on, the
        ' first employee's cargo, before any detail is printed.
        Call Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel)

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Call Analisar_Quebra_De_Cargo(snpFuncionario!cdCargo)
        End If

        While snpFuncionario.EOF = False
            ' DoEvents6 lets the form handle clicks, such as the cancel button, while the report
            ' runs.
            DoEvents6()

            If glbRelatorioCancelado = True Then
                Exit While
            End If

            'Seleção para calculos
            '--------------------------------------------------------------------
            '-acesso a provisao do 13
            glbSQL = "Select * from Periodo13sAquisicaoProvisao"
            ' The provision month is the first day of the month typed in mskDtDe. For example,
            ' "04/2024" becomes "01/04/2024" and is sent as #04/01/2024#; the vacation query below
            ' uses the same date.
            glbSQL = glbSQL & " where cdMatricula = " & snpFuncionario!cdMatricula
            glbSQL = glbSQL & "   and sqContrato = " & snpFuncionario!Sqcontrato
            glbSQL = glbSQL & "   and dtProvisao =#" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy") & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpTemp) Then Exit Sub

            '--------------------------------------------------------------------
            '-- acesso a provisao de ferias
            glbSQL = "Select * from PeriodoAquisicaoProvisao"
            glbSQL = glbSQL & " where cdMatricula = " & snpFuncionario!cdMatricula
            glbSQL = glbSQL & "   and sqContrato = " & snpFuncionario!Sqcontrato
            glbSQL = glbSQL & "   and dtProvisao =#" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy") & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpTemp2) Then Exit Sub

            ' In the cargo-then-lotação sequence the lotação codes start over inside each cargo. A
            ' cargo change therefore rewinds snpControleQuebra to its first row and issues a level
            ' 1 break before the forward walk starts again.
            If locCdCargoAnterior <> snpFuncionario!cdCargo Then
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                    snpControleQuebra.MoveFirst()
                    Call Analisar_Quebra_De_Nivel(1)
                End If
            End If

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                Call Analisar_Quebra_De_Cargo(snpFuncionario!cdCargo)
            End If

            ' Advances the lotação cursor until its first LocTamanhoMascara characters match the
            ' employee's lotação, calling the level break with each new row's level. With
            ' locNivelCabecalho 0 the condition is true at once and the cursor never moves.
            While Not (Left(snpControleQuebra!cdLotacao, LocTamanhoMascara) = Left(snpFuncionario!cdLotacao, LocTamanhoMascara) Or locNivelCabecalho = 0)
                snpControleQuebra.MoveNext()
                Call Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel)
            End While

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                Call Analisar_Quebra_De_Cargo(snpFuncionario!cdCargo)
            End If

            If glbRelatorioCancelado = True Then
                Exit While
            End If

            If glbSaltouPagina Or locImprimeCabecalho Then
                ' A new section needs room for locNivelCabecalho + 3 lines. For example, at header
                ' level 2 a form feed (Chr6(12)) is printed when fewer than 5 lines remain.
                If locImprimeCabecalho And glbLinhasRestantes < (locNivelCabecalho + 3) Then
                    Call supImprimeLinha(Chr6(12))
                End If

                If glbSaltouPagina Then
                    Call Cabecalho()
                End If
            End If

            ' A page jump requested through locSaltarDePagina is done here with a form feed. The
            ' request is cleared, and glbSaltouPagina plus locImprimeCabecalho are set so the
            ' section names are printed again below.
            If locNivelCabecalho > 0 Then
                If locSaltarDePagina Then
                    Call supImprimeLinha(Chr6(12))
                    glbSaltouPagina = True
                    locSaltarDePagina = 0
                    locImprimeCabecalho = True
                End If
            End If

            If glbSaltouPagina Or locImprimeCabecalho Then

                locImprimeCabecalho = False

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        ' Lotação (and, in the cargo-first sequence, cargo) names are printed only
                        ' when the employee has at least one 13th-salary or vacation provision
                        ' row, so employees with no provision open no empty section.
                        If snpTemp.RecordCount > 0 Or snpTemp2.RecordCount > 0 Then
                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                        End If
                    Else
                        If snpTemp.RecordCount > 0 Or snpTemp2.RecordCount > 0 Then
                            Call ImprimeNomeCargo(snpFuncionario!cdCargo, BuscaDescricao("Cargo", snpFuncionario!cdCargo, "cdCargo", "dsCargo"))
                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                        End If
                    End If
                Else
                    If snpTemp.RecordCount > 0 Or snpTemp2.RecordCount > 0 Then Call ImprimeNomeLotacoes(locNivelCabecalho)
                End If
            Else
                ' Without a new page or section, only a cargo change flagged in locQuebrouCargo
                ' adds the cargo heading.
                If locQuebrouCargo Then Call ImprimeNomeCargo(snpFuncionario!cdCargo, BuscaDescricao("Cargo", snpFuncionario!cdCargo, "cdCargo", "dsCargo"))
            End If

            ' locContAchados records that the employee's identity line was printed and counted in
            ' reglidos, so the vacation section below does not do it again.
            locContAchados = 0

            If Not snpTemp.EOF Then

                If dadosSelecaoFuncionario.inAnalitico Then
                    Call supMontaLinha(locLinha, Format6(snpFuncionario!cdMatricula, "@@@@@@-@") & "/" & Format6(snpFuncionario!Sqcontrato, "00"), 11, "D", 3)
                    Call supMontaLinha(locLinha, snpFuncionario!nmFuncionario, 30, "E", 15)
                    Call supMontaLinha(locLinha, snpFuncionario!dtAdmissao, 10, "E", 46)

                    ' Both dates are formatted as "yyyy/mm" so that string order is chronological.
                    ' "2024/04" >= "2024/03" prints a March dismissal on an April report, while a
                    ' dismissal in May is left out.
                    If Format6("01/" & mskDtDe.FormattedText, "yyyy/mm") >= Format6(snpFuncionario!dtRescisao, "yyyy/mm") Then
                        Call supMontaLinha(locLinha, snpFuncionario!dtRescisao, 10, "E", 56)
                    End If

                    'Incluido para imprimir as transferencias que tenham ocorrido dentro do
                    'mes da processamento, as transferencia temporárias não serão listadas
                    glbSQL = "SELECT dtTransferencia, cdFilialTransf, cdLocalTransf FROM HistoricoLotacao "
                    glbSQL = glbSQL & " WHERE cdMatricula = " & snpFuncionario!cdMatricula
                    glbSQL = glbSQL & " AND   sqContrato = " & snpFuncionario!Sqcontrato
                    glbSQL = glbSQL & " and   CdLocalTransf <> 0"
                    glbSQL = glbSQL & " AND   dtTransferencia = #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy") & "#"
                    ' Looks for a transfer dated exactly on the first day of the provision month
                    ' that has a non-zero destination local and a type other than "E"; its date is
                    ' printed in the Transferência column.
                    glbSQL = glbSQL & " AND   tpTransferencia <> ""E"" "

                    ' Called without a target recordset, supCreateRecordset leaves its result in
                    ' glbSnapShot, which is read and closed right after.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

                    'Achou transferencia
                    If Not glbSnapShot.EOF Then
                        Call supMontaLinha(locLinha, glbSnapShot!DtTransferencia, 10, "E", 70)
                    End If

                    glbSnapShot.Close()

                    Call ImprimeDetalhe(locLinha)
                End If

                ' The employee is counted once at the current lotação level, whether or not the
                ' analytic detail is printed.
                LocTabNiveis13(snpControleQuebra!nrNivel).reglidos = LocTabNiveis13(snpControleQuebra!nrNivel).reglidos + 1

                locContAchados = True
            End If

            While Not snpTemp.EOF
                locDtTransf = ""
                NaoImprimiu = False

                ' A destination transfer in the same month and year as the provision row, with
                ' inServicoDestino "L", marks this row as a transfer-month row through
                ' locDtTransf.
                If IsDate6(snpFuncionario!dtTransfDestino) Then
                    If Format6(snpFuncionario!dtTransfDestino, "mm/yyyy") = Format6(snpTemp!dtProvisao, "mm/yyyy") And snpFuncionario!inServicoDestino = "L" Then
                        locDtTransf = snpTemp!dtProvisao
                    End If
                End If

                If dadosSelecaoFuncionario.inAnalitico Then

                    locLinhaAux = ""
                    ' An empty buffer is printed first, as a blank separator line before each
                    ' 13th-salary block.
                    Call ImprimeDetalhe(locLinhaAux)

                    Call supMontaLinha(locLinha, "13.Sal:", 7, "E", 7)
                    Call supMontaLinha(locLinha, snpTemp!dtInicioPeriodo, 10, "E", 21)
                    Call supMontaLinha(locLinha, snpTemp!dtFimPeriodo, 10, "E", 32)
                    Call supMontaLinha(locLinha, snpTemp!nrAvosPeriodo, 2, "E", 48)
                    Call supMontaLinha(locLinha, snpTemp!nrAvosTrabalhados, 2, "E", 54)
                    Call supMontaLinha(locLinha, snpTemp!nrAvosComplemento, 2, "E", 60)
                    Call supMontaLinha(locLinha, snpTemp!nrAvosPerdidos, 4, "E", 68)
                    Call supMontaLinha(locLinha, snpTemp!nrAvosAbonados, 2, "E", 73)
                    Call supMontaLinha(locLinha, Format6(snpTemp!vlBase13s, "####,##0.00"), 12, "D", 80)
                    Call supMontaLinha(locLinha, Format6(snpTemp!vlBase13sMedia, "####,##0.00"), 12, "D", 93)
                    Call ImprimeDetalhe(locLinha)

                    ' The dashed groups frame the three value blocks used by every following line:
                    ' the Ant fields at columns 18-44, the Adq fields at 57-83 and the Mes fields
                    ' at 96-121, each showing value, FGTS and INSS.
                    Call supMontaLinha(locLinha, "*---------------------------------*   *----------------------------------*   *---------------------------------*", 112, "E", 21)
                    Call ImprimeDetalhe(locLinha)

                    Call supMontaLinha(locLinha, "Prov.13s:", 9, "E", 9)
                    Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabAnt, "######,##0.00"), 13, "D", 18)
                    Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabAntFGTS, "###,##0.00"), 11, "D", 32)
                    Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabAntINSS, "###,##0.00"), 12, "D", 44)
                    Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabAdq, "######,##0.00"), 13, "D", 57)
                    Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabAdqFGTS, "###,##0.00"), 11, "D", 71)
                    Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabAdqINSS, "###,##0.00"), 12, "D", 83)
                    Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabMes, "#####,##0.00"), 12, "D", 96)
                    Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabMesFGTS, "###,##0.00"), 11, "D", 109)
                    Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabMesINSS, "###,##0.00"), 12, "D", 121)
                    Call ImprimeDetalhe(locLinha)

                    ' NaoImprimiu is set True whenever a mútuo, payment or acquired-loss line is
                    ' printed, and only then is the SALDO line added.
                    If IsDate6(locDtTransf) Then
                        NaoImprimiu = True
                        Call supMontaLinha(locLinha, "Mútuo13s:", 9, "E", 9)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabAdq, "######,##0.00"), 13, "D", 57)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabAdqFGTS, "###,##0.00"), 11, "D", 71)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabAdqINSS, "###,##0.00"), 12, "D", 83)
                        Call ImprimeDetalhe(locLinha)
                    End If

                    If snpTemp!vlProv13sPagoAnt <> 0 Or snpTemp!vlProv13sPagoAdq <> 0 Or snpTemp!vlProv13sPagoMes <> 0 _
                        Or snpTemp!vlProv13sPagoAntFGTS <> 0 Or snpTemp!vlProv13sPagoAntINSS <> 0 _
                        Or snpTemp!vlProv13sPagoAdqFGTS <> 0 Or snpTemp!vlProv13sPagoAdqINSS <> 0 _
                        Or snpTemp!vlProv13sPagoMesFGTS <> 0 Or snpTemp!vlProv13sPagoMesINSS <> 0 Then
                        NaoImprimiu = True
                        Call supMontaLinha(locLinha, "Pgto 13s:", 9, "E", 9)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPagoAnt, "######,##0.00"), 13, "D", 18)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPagoAntFGTS, "###,##0.00"), 11, "D", 32)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPagoAntINSS, "###,##0.00"), 12, "D", 44)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPagoAdq, "######,##0.00"), 13, "D", 57)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPagoAdqFGTS, "###,##0.00"), 11, "D", 71)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPagoAdqINSS, "###,##0.00"), 12, "D", 83)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPagoMes, "#####,##0.00"), 12, "D", 96)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPagoMesFGTS, "###,##0.00"), 11, "D", 109)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPagoMesINSS, "###,##0.00"), 12, "D", 121)

                        Call ImprimeDetalhe(locLinha)
                    End If

                    ' The loss line always shows the Ant losses. The Adq and Mes losses appear
                    ' only when there was no transfer in the month, and only then does this line
                    ' enable the balance.
                    If snpTemp!vlProv13sPerdAnt <> 0 Or snpTemp!vlProv13sPerdAdq <> 0 Or snpTemp!vlProv13sPerdMes <> 0 _
                        Or snpTemp!vlProv13sPerdAntFGTS <> 0 Or snpTemp!vlProv13sPerdAntINSS <> 0 _
                        Or snpTemp!vlProv13sPerdAdqFGTS <> 0 Or snpTemp!vlProv13sPerdAdqINSS <> 0 _
                        Or snpTemp!vlProv13sPerdMesFGTS <> 0 Or snpTemp!vlProv13sPerdMesINSS <> 0 Then

                        Call supMontaLinha(locLinha, "Perd 13s:", 9, "E", 9)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPerdAnt, "######,##0.00"), 13, "D", 18)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPerdAntFGTS, "###,##0.00"), 11, "D", 32)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPerdAntINSS, "###,##0.00"), 12, "D", 44)

                        If Not IsDate6(locDtTransf) Then
                            NaoImprimiu = True
                            Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPerdAdq, "######,##0.00"), 13, "D", 57)
                            Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPerdAdqFGTS, "###,##0.00"), 11, "D", 71)
                            Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPerdAdqINSS, "###,##0.00"), 12, "D", 83)
                            Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPerdMes, "#####,##0.00"), 12, "D", 96)
                            Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPerdMesFGTS, "###,##0.00"), 11, "D", 109)
                            Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sPerdMesINSS, "###,##0.00"), 12, "D", 121)
                        End If

                        Call ImprimeDetalhe(locLinha)
                    End If

                    If NaoImprimiu = True Then
                        Call supMontaLinha(locLinha, "SALDO =>:", 9, "E", 9)

                        ' When the dismissal falls in the report month, the Ant balance is printed
                        ' as zero in the value and FGTS columns.
                        If Format6("01/" & mskDtDe.FormattedText, "yyyy/mm") = Format6(snpFuncionario!dtRescisao, "yyyy/mm") Then
                            Call supMontaLinha(locLinha, Format6(0, "######,##0.00"), 13, "D", 18)
                            Call supMontaLinha(locLinha, Format6(0, "###,##0.00"), 11, "D", 32)
                        Else
                            ' Ant balance = provision − (paid + lost). For example, 1,000.00 −
                            ' (300.00 + 50.00) prints 650.00; the FGTS and INSS columns use their
                            ' own paid and lost fields.
                            Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabAnt - (snpTemp!vlProv13sPagoAnt + snpTemp!vlProv13sPerdAnt), "######,##0.00"), 13, "D", 18)
                            Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabAntFGTS - (snpTemp!vlProv13sPagoAntFGTS + snpTemp!vlProv13sPerdAntFGTS), "###,##0.00"), 11, "D", 32)
                            Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabAntINSS - (snpTemp!vlProv13sPagoAntINSS + snpTemp!vlProv13sPerdAntINSS), "###,##0.00"), 12, "D", 44)
                        End If

                        If IsDate6(locDtTransf) Then
                            Call supMontaLinha(locLinha, Format6(0, "######,##0.00"), 13, "D", 57)
                        Else
                            ' The Adq balance adds the adjustment: 800.00 + 20.00 − (100.00 +
                            ' 0.00) prints 720.00. In a transfer month it is forced to zero
                            ' because the amount was shown as mútuo.
                            Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabAdq + snpTemp!vlAjusteProv13s - (snpTemp!vlProv13sPagoAdq + snpTemp!vlProv13sPerdAdq), "######,##0.00"), 13, "D", 57)
                        End If

                        ' In a transfer month the Adq FGTS balance is printed as zero and the Adq
                        ' INSS column is left untouched; otherwise both are computed like the
                        ' value balance.
                        If IsDate6(locDtTransf) Then
                            Call supMontaLinha(locLinha, Format6(0, "###,##0.00"), 12, "D", 71)
                        Else
                            Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabAdqFGTS + snpTemp!vlAjusteProv13sFGTS - (snpTemp!vlProv13sPagoAdqFGTS + snpTemp!vlProv13sPerdAdqFGTS), "###,##0.00"), 12, "D", 71)
                            Call supMontaLinha(locLinha, Format6(snpTemp!vlProv13sTrabAdqINSS + snpTemp!vlAjusteProv13sINSS - (snpTemp!vlProv13sPagoAdqINSS + snpTemp!vlProv13sPerdAdqINSS), "###,##0.00"), 12, "D", 83)
                        End If

                        Call ImprimeDetalhe(locLinha)
                    End If

                    ' The adjustment line appears only when at least one of the three adjustment
                    ' amounts is non-zero, and it uses the Mes columns.
                    If snpTemp!vlAjusteProv13s <> 0 Or snpTemp!vlAjusteProv13sFGTS <> 0 Or snpTemp!vlAjusteProv13sINSS <> 0 Then

                        Call supMontaLinha(locLinha, "Ajuste  :", 9, "E", 9)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlAjusteProv13s, "#####,##0.00"), 12, "D", 96)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlAjusteProv13sFGTS, "###,##0.00"), 11, "D", 109)
                        Call supMontaLinha(locLinha, Format6(snpTemp!vlAjusteProv13sINSS, "###,##0.00"), 12, "D", 121)
                        Call ImprimeDetalhe(locLinha)
                    End If
                End If

                ' Totals are summed whether or not detail is printed, into the slot of the current
                ' lotação level. Indices 1/2/23 hold Ant value/FGTS/INSS and 3/4/24 hold the Adq
                ' ones; the vacation block below uses the same layout in LocTabNiveisFe.
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(1) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(1) + snpTemp!vlProv13sTrabAnt
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(2) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(2) + snpTemp!vlProv13sTrabAntFGTS
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(23) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(23) + snpTemp!vlProv13sTrabAntINSS

                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(3) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(3) + snpTemp!vlProv13sTrabAdq
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(4) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(4) + snpTemp!vlProv13sTrabAdqFGTS
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(24) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(24) + snpTemp!vlProv13sTrabAdqINSS

                ' Month provisions are split by sign. A positive vlProv13sTrabMes goes to Valor(5)
                ' and a negative one to ValAnt further down, so reversals are totalled apart from
                ' new provision.
                If snpTemp!vlProv13sTrabMes > 0 Then
                    LocTabNiveis13(snpControleQuebra!nrNivel).Valor(5) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(5) + snpTemp!vlProv13sTrabMes
                End If

                ' FGTS and INSS of the month are added to 6/25 only when their sum is positive.
                ' With FGTS −10.00 and INSS 30.00 the sum is 20.00, so both are added, and the
                ' −10.00 is also added to ValAtuFGTS below.
                If snpTemp!vlProv13sTrabMesFGTS + snpTemp!vlProv13sTrabMesINSS > 0 Then
                    LocTabNiveis13(snpControleQuebra!nrNivel).Valor(6) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(6) + snpTemp!vlProv13sTrabMesFGTS
                    LocTabNiveis13(snpControleQuebra!nrNivel).Valor(25) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(25) + snpTemp!vlProv13sTrabMesINSS
                End If

                'aqui começa todo o processo de somatorios cumulativos
                If Not IsDate6(locDtTransf) Then
                    ' valor3 sums the Adq balance, with the adjustment included, exactly as
                    ' printed on the SALDO line. In a transfer month the gross Adq amount goes to
                    ' Valor(21) instead.
                    LocTabNiveis13(snpControleQuebra!nrNivel).valor3 = LocTabNiveis13(snpControleQuebra!nrNivel).valor3 + (snpTemp!vlProv13sTrabAdq + snpTemp!vlAjusteProv13s - (snpTemp!vlProv13sPagoAdq + snpTemp!vlProv13sPerdAdq))
                Else
                    LocTabNiveis13(snpControleQuebra!nrNivel).Valor(21) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(21) + snpTemp!vlProv13sTrabAdq
                End If

                If Not IsDate6(locDtTransf) Then
                    ' valor4 keeps one combined FGTS-plus-INSS Adq balance. In a transfer month
                    ' the gross FGTS and INSS go to Valor(22) and Valor(26).
                    LocTabNiveis13(snpControleQuebra!nrNivel).valor4 = LocTabNiveis13(snpControleQuebra!nrNivel).valor4 + ((snpTemp!vlProv13sTrabAdqFGTS + snpTemp!vlAjusteProv13sFGTS + snpTemp!vlProv13sTrabAdqINSS + snpTemp!vlAjusteProv13sINSS) - (snpTemp!vlProv13sPagoAdqFGTS + snpTemp!vlProv13sPagoAdqINSS + snpTemp!vlProv13sPerdAdqFGTS + snpTemp!vlProv13sPerdAdqINSS))
                Else
                    LocTabNiveis13(snpControleQuebra!nrNivel).Valor(22) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(22) + snpTemp!vlProv13sTrabAdqFGTS
                    LocTabNiveis13(snpControleQuebra!nrNivel).Valor(26) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(26) + snpTemp!vlProv13sTrabAdqINSS
                End If

                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(7) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(7) + (snpTemp!vlProv13sPagoAnt + snpTemp!vlProv13sPagoAntINSS)
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(8) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(8) + snpTemp!vlProv13sPagoAntFGTS
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(27) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(27) + snpTemp!vlProv13sPagoAntINSS

                ' Paid amounts: 9/10/28 hold the Adq value/FGTS/INSS and 11/12/29 the Mes ones.
                ' Losses follow as 13/14/30 Ant, 15/16/31 Adq and 17/18/32 Mes.
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(9) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(9) + snpTemp!vlProv13sPagoAdq
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(10) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(10) + snpTemp!vlProv13sPagoAdqFGTS
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(28) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(28) + snpTemp!vlProv13sPagoAdqINSS

                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(11) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(11) + snpTemp!vlProv13sPagoMes
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(12) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(12) + snpTemp!vlProv13sPagoMesFGTS
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(29) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(29) + snpTemp!vlProv13sPagoMesINSS

                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(13) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(13) + snpTemp!vlProv13sPerdAnt
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(14) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(14) + snpTemp!vlProv13sPerdAntFGTS
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(30) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(30) + snpTemp!vlProv13sPerdAntINSS

                ' Adq losses are totalled only outside a transfer month, which matches the loss
                ' line printing them only in that case.
                If Not IsDate6(locDtTransf) Then
                    LocTabNiveis13(snpControleQuebra!nrNivel).Valor(15) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(15) + snpTemp!vlProv13sPerdAdq
                    LocTabNiveis13(snpControleQuebra!nrNivel).Valor(16) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(16) + snpTemp!vlProv13sPerdAdqFGTS
                    LocTabNiveis13(snpControleQuebra!nrNivel).Valor(31) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(31) + snpTemp!vlProv13sPerdAdqINSS
                End If

                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(17) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(17) + snpTemp!vlProv13sPerdMes
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(18) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(18) + snpTemp!vlProv13sPerdMesFGTS
                LocTabNiveis13(snpControleQuebra!nrNivel).Valor(32) = LocTabNiveis13(snpControleQuebra!nrNivel).Valor(32) + snpTemp!vlProv13sPerdMesINSS

                ' The adjustment value, FGTS and INSS are summed into valor1, valor2 and valor5.
                LocTabNiveis13(snpControleQuebra!nrNivel).valor1 = LocTabNiveis13(snpControleQuebra!nrNivel).valor1 + snpTemp!vlAjusteProv13s
                LocTabNiveis13(snpControleQuebra!nrNivel).valor2 = LocTabNiveis13(snpControleQuebra!nrNivel).valor2 + snpTemp!vlAjusteProv13sFGTS
                LocTabNiveis13(snpControleQuebra!nrNivel).valor5 = LocTabNiveis13(snpControleQuebra!nrNivel).valor5 + snpTemp!vlAjusteProv13sINSS

                If snpTemp!vlProv13sTrabMes < 0 Then
                    LocTabNiveis13(snpControleQuebra!nrNivel).ValAnt = LocTabNiveis13(snpControleQuebra!nrNivel).ValAnt + snpTemp!vlProv13sTrabMes
                End If

                If snpTemp!vlProv13sTrabMesFGTS < 0 Then
                    LocTabNiveis13(snpControleQuebra!nrNivel).ValAtuFGTS = LocTabNiveis13(snpControleQuebra!nrNivel).ValAtuFGTS + snpTemp!vlProv13sTrabMesFGTS
                End If

                If snpTemp!vlProv13sTrabMesINSS < 0 Then
                    LocTabNiveis13(snpControleQuebra!nrNivel).ValAtuPrev = LocTabNiveis13(snpControleQuebra!nrNivel).ValAtuPrev + snpTemp!vlProv13sTrabMesINSS
                End If

                snpTemp.MoveNext()
            End While

            '*******************************************************
            'Montagem array adto13s transferidos
            If chkAdto13Slr.Value = 1 And snpTemp.RecordCount > 0 Then
                'verifica se existe lançamentos de adto 13s.
                If snpFuncionario!TemAdto13s > 0 Or snpFuncionario!VlAdto13sTransferido > 0 Then
                    ' LocAdto13s is cleared to a single unused slot 0 before Leitura13sPagtos
                    ' fills entries from index 1. This runs only when the checkbox is on, the
                    ' employee has a 13th-salary provision row, and one of the two presence
                    ' markers came back.
                    ReDim LocAdto13s(0)
                    Call Leitura13sPagtos(snpFuncionario!cdMatricula, snpFuncionario!Sqcontrato, snpFuncionario!cdVinculoEmpregaticio, dadosSelecaoFuncionario.dtDe, snpFuncionario!VlAdto13sTransferido)
                    If UBound6(LocAdto13s) > 0 Then
                        glbParametro = "Adto 13s:"
                        ' The "Adto 13s:" label is printed only on the first entry because
                        ' glbParametro is cleared after use. Each entry's amounts are also added
                        ' to Valor(19) and Valor(20) at the current level.
                        For x = 1 To UBound6(LocAdto13s)
                            Call supMontaLinha(locLinha, glbParametro, 16, "E", 16)
                            glbParametro = ""
                            Call supMontaLinha(locLinha, Format6(LocAdto13s(x).campo1, "mm/yyyy"), 7, "D", 35)
                            Call supMontaLinha(locLinha, Format6(LocAdto13s(x).campo2, "#####,##0.00"), 12, "D", 107)
                            Call supMontaLinha(locLinha, Format6(LocAdto13s(x).campo3, "###,##0.00"), 10, "D", 121)
                            Call ImprimeDetalhe(locLinha)
                            LocTabNiveis13(snpControleQuebra!nrNivel).Valor(19) += CDbl(LocAdto13s(x).campo2)
                            LocTabNiveis13(snpControleQuebra!nrNivel).Valor(20) += CDbl(LocAdto13s(x).campo3)
                        Next
                    End If
                End If
            End If

            ' An employee with vacation rows but no 13th-salary rows gets the identity line here,
            ' at slightly different columns, and is counted once at the current level.
            If Not snpTemp2.EOF Then
                If Not locContAchados Then
                    If dadosSelecaoFuncionario.inAnalitico Then
                        Call supMontaLinha(locLinha, Format6(snpFuncionario!cdMatricula, "@@@@@@-@") & "/" & Format6(snpFuncionario!Sqcontrato, "00"), 11, "D", 8)
                        Call supMontaLinha(locLinha, snpFuncionario!nmFuncionario, 30, "E", 20)
                        Call supMontaLinha(locLinha, snpFuncionario!dtAdmissao, 10, "E", 51)

                        If Format6("01/" & mskDtDe.FormattedText, "yyyy/mm") >= Format6(snpFuncionario!dtRescisao, "yyyy/mm") Then Call supMontaLinha(locLinha, snpFuncionario!dtRescisao, 10, "E", 62)

                        Call ImprimeDetalhe(locLinha)
                    End If

                    LocTabNiveis13(snpControleQuebra!nrNivel).reglidos = LocTabNiveis13(snpControleQuebra!nrNivel).reglidos + 1
                    locContAchados = True
                End If
            End If

            ' Anything still in the buffer, such as the identity line just built, is printed
            ' before the vacation blocks start.
            If Trim(locLinha) <> "" Then Call ImprimeDetalhe(locLinha)

            While Not snpTemp2.EOF

                locDtTransf = ""
                NaoImprimiu = False

                If IsDate6(snpFuncionario!dtTransfDestino) Then
                    If Format6(snpFuncionario!dtTransfDestino, "mm/yyyy") = Format6(snpTemp2!dtProvisao, "mm/yyyy") And snpFuncionario!inServicoDestino = "L" Then
                        locDtTransf = snpTemp2!dtProvisao
                    End If
                End If

                'tratamento se comprar Ferias no processando depois não lista.
                If (snpTemp2!vlProvFerAdq > 0 And snpTemp2!vlProvFerAdq = snpTemp2!vlProvFerPerdAdq And snpTemp2!vlProvFerPerdAdq = snpTemp2!vlProvFerPerdAnt) Then
                Else

                    ' A vacation row is skipped entirely, neither printed nor totalled, when
                    ' vlProvFerAdq is positive and equal to both vlProvFerPerdAdq and
                    ' vlProvFerPerdAnt. For example, 500/500/500 is skipped, while 500/500/0 is
                    ' listed.
                    If dadosSelecaoFuncionario.inAnalitico Then
                        locLinhaAux = ""
                        Call ImprimeDetalhe(locLinhaAux)
                        Call supMontaLinha(locLinha, "Férias:", 7, "E", 7)
                        Call supMontaLinha(locLinha, snpTemp2!dtInicioPeriodo, 10, "E", 21)
                        Call supMontaLinha(locLinha, snpTemp2!dtFimPeriodo, 10, "E", 32)
                        Call supMontaLinha(locLinha, snpTemp2!NrDiasFeriasDireito, 2, "E", 48)
                        ' Acquired days are truncated to two decimals before printing, and the
                        ' lost-day and abonado-day columns each add the absence and leave counts.
                        Call supMontaLinha(locLinha, TruncaDecimal(snpTemp2!NrDiasAdquiridos, 2), 5, "E", 54)
                        Call supMontaLinha(locLinha, snpTemp2!nrDiasPerdAusencia + snpTemp2!nrDiasPerdAfastamento, 5, "E", 68)
                        Call supMontaLinha(locLinha, snpTemp2!nrDiasPerdAusenAbonado + snpTemp2!nrDiasPerdAfastAbonado, 5, "E", 70)

                        ' With the installation setting at 0 the base column shows vlBaseFerias
                        ' plus vlBaseFerias1Terco; with any other value it shows the one-third
                        ' amount only.
                        If locInConsMesFerias = 0 Then
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlBaseFerias + snpTemp2!vlBaseFerias1Terco, "####,##0.00"), 12, "D", 80)
                        Else
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlBaseFerias1Terco, "####,##0.00"), 12, "D", 80)
                        End If

                        Call supMontaLinha(locLinha, Format6(snpTemp2!vlBaseFeriasMedia + snpTemp2!vlBaseMedia1Terco, "####,##0.00"), 11, "D", 93)
                        Call ImprimeDetalhe(locLinha)

                        Call supMontaLinha(locLinha, "*---------------------------------*   *----------------------------------*   *---------------------------------*", 112, "E", 21)
                        Call ImprimeDetalhe(locLinha)

                        Call supMontaLinha(locLinha, "Prov.Fer:", 9, "E", 9)
                        Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerAnt, "######,##0.00"), 13, "D", 18)
                        Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerAntFGTS, "###,##0.00"), 11, "D", 32)
                        Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerAntINSS, "###,##0.00"), 12, "D", 44)
                        Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerAdq, "######,##0.00"), 13, "D", 57)
                        Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerAdqFGTS, "###,##0.00"), 11, "D", 71)
                        Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerAdqINSS, "###,##0.00"), 12, "D", 83)
                        Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerMes, "#####,##0.00"), 12, "D", 96)
                        Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerMesFGTS, "###,##0.00"), 11, "D", 109)
                        Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerMesINSS, "###,##0.00"), 12, "D", 121)
                        Call ImprimeDetalhe(locLinha)


                        ' In a transfer month the Adq vacation amounts are shown on a "MútuoFer:"
                        ' line, and the Adq balance printed further down becomes zero.
                        If IsDate6(locDtTransf) Then
                            NaoImprimiu = True
                            Call supMontaLinha(locLinha, "MútuoFer:", 9, "E", 9)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerAdq, "######,##0.00"), 13, "D", 57)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerAdqFGTS, "###,##0.00"), 11, "D", 71)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerAdqINSS, "###,##0.00"), 12, "D", 83)
                            Call ImprimeDetalhe(locLinha)
                        End If


                        If snpTemp2!vlProvFerPagoAnt <> 0 Or snpTemp2!vlProvFerPagoAdq <> 0 Or snpTemp2!vlProvFerPagoMes <> 0 Or snpTemp2!vlProvFerPagoAdqFGTS <> 0 Or snpTemp2!vlProvFerPagoAdqINSS <> 0 Then

                            NaoImprimiu = True
                            Call supMontaLinha(locLinha, "Pgto Fer:", 9, "E", 9)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPagoAnt, "######,##0.00"), 13, "D", 18)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPagoAntFGTS, "###,##0.00"), 11, "D", 32)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPagoAntINSS, "###,##0.00"), 12, "D", 44)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPagoAdq, "######,##0.00"), 13, "D", 57)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPagoAdqFGTS, "###,##0.00"), 11, "D", 71)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPagoAdqINSS, "###,##0.00"), 12, "D", 83)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPagoMes, "#####,##0.00"), 12, "D", 96)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPagoMesFGTS, "###,##0.00"), 11, "D", 109)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPagoMesINSS, "###,##0.00"), 12, "D", 121)
                            Call ImprimeDetalhe(locLinha)
                        End If


                        ' The vacation loss line is controlled by the value fields only. As with
                        ' the 13th salary, its Adq and Mes part is filled, and the balance
                        ' enabled, only outside a transfer month.
                        If snpTemp2!vlProvFerPerdAnt <> 0 Or snpTemp2!vlProvFerPerdAdq <> 0 Or snpTemp2!vlProvFerPerdMes <> 0 Then

                            Call supMontaLinha(locLinha, "Perd Fer:", 9, "E", 9)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPerdAnt, "######,##0.00"), 13, "D", 18)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPerdAntFGTS, "###,##0.00"), 11, "D", 32)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPerdAntINSS, "###,##0.00"), 12, "D", 44)

                            If Not IsDate6(locDtTransf) Then
                                NaoImprimiu = True
                                Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPerdAdq, "######,##0.00"), 13, "D", 57)
                                Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPerdAdqFGTS, "###,##0.00"), 11, "D", 71)
                                Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPerdAdqINSS, "###,##0.00"), 12, "D", 83)
                                Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPerdMes, "#####,##0.00"), 12, "D", 96)
                                Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPerdMesFGTS, "###,##0.00"), 11, "D", 109)
                                Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerPerdMesINSS, "###,##0.00"), 12, "D", 121)
                            End If

                            Call ImprimeDetalhe(locLinha)
                        End If


                        ' The vacation balance follows the same rules as the 13th-salary one: Ant
                        ' is zeroed in the dismissal month, and Adq is zeroed in a transfer month.
                        If NaoImprimiu = True Then
                            Call supMontaLinha(locLinha, "SALDO =>:", 9, "E", 9)

                            If Format6("01/" & mskDtDe.FormattedText, "yyyy/mm") = Format6(snpFuncionario!dtRescisao, "yyyy/mm") Then
                                Call supMontaLinha(locLinha, Format6(0, "######,##0.00"), 13, "D", 18)
                                Call supMontaLinha(locLinha, Format6(0, "###,##0.00"), 11, "D", 32)
                            Else
                                Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerAnt - (snpTemp2!vlProvFerPagoAnt + snpTemp2!vlProvFerPerdAnt), "######,##0.00"), 13, "D", 18)
                                Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerAntFGTS - (snpTemp2!vlProvFerPagoAntFGTS + snpTemp2!vlProvFerPerdAntFGTS), "###,##0.00"), 11, "D", 32)
                                Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerAntINSS - (snpTemp2!vlProvFerPagoAntINSS + snpTemp2!vlProvFerPerdAntINSS), "###,##0.00"), 12, "D", 44)
                            End If

                            If IsDate6(locDtTransf) Then
                                Call supMontaLinha(locLinha, Format6(0, "######,##0.00"), 13, "D", 57)
                            Else
                                Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerAdq + snpTemp2!vlAjusteProvFer - (snpTemp2!vlProvFerPagoAdq + snpTemp2!vlProvFerPerdAdq), "######,##0.00"), 13, "D", 57)
                            End If


                            If IsDate6(locDtTransf) Then
                                Call supMontaLinha(locLinha, Format6(0, "###,##0.00"), 11, "D", 71)
                            Else
                                Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerAdqFGTS + snpTemp2!vlAjusteProvFerFGTS - (snpTemp2!vlProvFerPagoAdqFGTS + snpTemp2!vlProvFerPerdAdqFGTS), "###,##0.00"), 11, "D", 71)
                                Call supMontaLinha(locLinha, Format6(snpTemp2!vlProvFerAdqINSS + snpTemp2!vlAjusteProvFerINSS - (snpTemp2!vlProvFerPagoAdqINSS + snpTemp2!vlProvFerPerdAdqINSS), "###,##0.00"), 12, "D", 83)
                            End If

                            Call ImprimeDetalhe(locLinha)
                        End If

                        If snpTemp2!vlAjusteProvFer <> 0 Or snpTemp2!vlAjusteProvFerFGTS <> 0 Or snpTemp2!vlAjusteProvFerINSS <> 0 Then

                            Call supMontaLinha(locLinha, "Ajuste  :", 9, "E", 9)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlAjusteProvFer, "#####,##0.00"), 12, "D", 96)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlAjusteProvFerFGTS, "###,##0.00"), 11, "D", 109)
                            Call supMontaLinha(locLinha, Format6(snpTemp2!vlAjusteProvFerINSS, "###,##0.00"), 12, "D", 121)
                            Call ImprimeDetalhe(locLinha)
                        End If

                    End If

                    ' The vacation totals mirror the 13th-salary slots in LocTabNiveisFe,
                    ' including the sign split of month amounts and the transfer-month diversion
                    ' into Valor(21), Valor(22) and Valor(26).
                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(1) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(1) + snpTemp2!vlProvFerAnt
                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(2) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(2) + snpTemp2!vlProvFerAntFGTS
                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(23) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(23) + snpTemp2!vlProvFerAntINSS

                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(3) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(3) + snpTemp2!vlProvFerAdq
                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(4) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(4) + snpTemp2!vlProvFerAdqFGTS
                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(24) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(24) + snpTemp2!vlProvFerAdqINSS

                    If snpTemp2!vlProvFerMes > 0 Then
                        LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(5) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(5) + snpTemp2!vlProvFerMes
                    End If

                    If snpTemp2!vlProvFerMesFGTS + snpTemp2!vlProvFerMesINSS > 0 Then
                        LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(6) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(6) + snpTemp2!vlProvFerMesFGTS
                        LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(25) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(25) + snpTemp2!vlProvFerMesINSS
                    End If

                    'aqui começa todo o processo de somatorios cumulativos
                    If Not IsDate6(locDtTransf) Then
                        LocTabNiveisFe(snpControleQuebra!nrNivel).valor3 = LocTabNiveisFe(snpControleQuebra!nrNivel).valor3 + ((snpTemp2!vlProvFerAdq + snpTemp2!vlAjusteProvFer) - (snpTemp2!vlProvFerPagoAdq + snpTemp2!vlProvFerPerdAdq))
                    Else
                        LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(21) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(21) + snpTemp2!vlProvFerAdq
                    End If

                    If Not IsDate6(locDtTransf) Then
                        LocTabNiveisFe(snpControleQuebra!nrNivel).valor4 = LocTabNiveisFe(snpControleQuebra!nrNivel).valor4 + ((snpTemp2!vlProvFerAdqFGTS + snpTemp2!vlAjusteProvFerFGTS + snpTemp2!vlProvFerAdqINSS + snpTemp2!vlAjusteProvFerINSS) - (snpTemp2!vlProvFerPagoAdqFGTS + snpTemp2!vlProvFerPagoAdqINSS + snpTemp2!vlProvFerPerdAdqFGTS + snpTemp2!vlProvFerPerdAdqINSS))
                    Else
                        LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(22) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(22) + snpTemp2!vlProvFerAdqFGTS
                        LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(26) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(26) + snpTemp2!vlProvFerAdqINSS
                    End If

                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(7) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(7) + snpTemp2!vlProvFerPagoAnt
                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(8) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(8) + snpTemp2!vlProvFerPagoAntFGTS
                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(27) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(27) + snpTemp2!vlProvFerPagoAntINSS

                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(9) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(9) + snpTemp2!vlProvFerPagoAdq
                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(10) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(10) + snpTemp2!vlProvFerPagoAdqFGTS
                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(28) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(28) + snpTemp2!vlProvFerPagoAdqINSS

                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(11) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(11) + snpTemp2!vlProvFerPagoMes
                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(12) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(12) + snpTemp2!vlProvFerPagoMesFGTS
                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(29) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(29) + snpTemp2!vlProvFerPagoMesINSS

                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(13) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(13) + snpTemp2!vlProvFerPerdAnt
                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(14) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(14) + snpTemp2!vlProvFerPerdAntFGTS
                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(30) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(30) + snpTemp2!vlProvFerPerdAntINSS

                    If Not IsDate6(locDtTransf) Then
                        LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(15) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(15) + snpTemp2!vlProvFerPerdAdq
                        LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(16) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(16) + snpTemp2!vlProvFerPerdAdqFGTS
                        LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(31) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(31) + snpTemp2!vlProvFerPerdAdqINSS
                    End If

                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(17) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(17) + snpTemp2!vlProvFerPerdMes
                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(18) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(18) + snpTemp2!vlProvFerPerdMesFGTS
                    LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(32) = LocTabNiveisFe(snpControleQuebra!nrNivel).Valor(32) + snpTemp2!vlProvFerPerdMesINSS

                    LocTabNiveisFe(snpControleQuebra!nrNivel).valor1 = LocTabNiveisFe(snpControleQuebra!nrNivel).valor1 + snpTemp2!vlAjusteProvFer
                    LocTabNiveisFe(snpControleQuebra!nrNivel).valor2 = LocTabNiveisFe(snpControleQuebra!nrNivel).valor2 + snpTemp2!vlAjusteProvFerFGTS
                    LocTabNiveisFe(snpControleQuebra!nrNivel).valor5 = LocTabNiveisFe(snpControleQuebra!nrNivel).valor5 + snpTemp2!vlAjusteProvFerINSS

                    If snpTemp2!vlProvFerMes < 0 Then
                        LocTabNiveisFe(snpControleQuebra!nrNivel).ValAnt = LocTabNiveisFe(snpControleQuebra!nrNivel).ValAnt + snpTemp2!vlProvFerMes
                    End If

                    If snpTemp2!vlProvFerMesFGTS < 0 Then
                        LocTabNiveisFe(snpControleQuebra!nrNivel).ValAtuFGTS = LocTabNiveisFe(snpControleQuebra!nrNivel).ValAtuFGTS + snpTemp2!vlProvFerMesFGTS
                    End If

                    If snpTemp2!vlProvFerMesINSS < 0 Then
                        LocTabNiveisFe(snpControleQuebra!nrNivel).ValAtuPrev = LocTabNiveisFe(snpControleQuebra!nrNivel).ValAtuPrev + snpTemp2!vlProvFerMesINSS
                    End If
                End If
                ' MoveNext sits outside the skip test, so skipped vacation rows still advance the
                ' loop.
                snpTemp2.MoveNext()
            End While

            snpTemp2.Close()

            ' Prints the buffer once more after the vacation section when the employee was
            ' identified in this pass and the report is analytic.
            If locContAchados Then
                If dadosSelecaoFuncionario.inAnalitico Then
                    Call ImprimeDetalhe(locLinha)
                End If

            End If

            contaux = contaux + 1
            ' Progress shows the current matricula/contract and the count out of the recordset's
            ' RecordCount.
            pnlExecucao.Caption = "Matr. = " & snpFuncionario!cdMatricula & "/" & snpFuncionario!Sqcontrato & " " & contaux & " de " & snpFuncionario.RecordCount
            locImprimeTotal = True
            snpFuncionario.MoveNext()
        End While

        ' After the last employee, the level 1 break and, when cargo breaks are on, a cargo break
        ' with 0 are issued, followed by level 0, which is the grand-total slot.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Call Analisar_Quebra_De_Nivel(1)
            Call Analisar_Quebra_De_Cargo(0)
            Call Analisar_Quebra_De_Nivel(0)
        Else
            Call Analisar_Quebra_De_Nivel(1)
            Call Analisar_Quebra_De_Nivel(0)
        End If

        ' A cancelled run is still finalised, so pages printed before the cancel are closed
        ' normally.
        If glbRelatorioCancelado = True Then
            supSMsgBox("Processo de geração cancelado.", vbInformation)
        End If

        Call supFinalizaRelatorio()

        ' Errors during cleanup are ignored, so a recordset that is already closed or a failing
        ' table drop does not stop the remaining steps. The jump from a failed initialisation
        ' lands after the snpControleQuebra close.
        On Error Resume Next

        snpControleQuebra.Close()
LBLFIMIMPRIME:
        snpFuncionario.Close()

        pnlExecucao.Visible = False
        cmdCancela.Visible = False

        If locTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        On Error GoTo 0

        ' Restores the default mouse pointer last, once the panel is hidden and any work table is
        ' dropped.
        Screen6.MousePointer = 0
    End Sub
End Class
