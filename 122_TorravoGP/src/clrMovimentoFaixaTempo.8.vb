' Prints a report of each selected employee's HistoricoFaixaTempo periods and their concessions,
' grouped by lotação levels and optionally by cargo. ImprimeRelatorio first settles the
' organograma and the lotação prefix length, and may build a work table of selected employees. It
' then opens two recordsets sorted the same way: snpFuncionario for employees and
' snpControleQuebra for lotações. As it walks the employees, it moves the lotação cursor forward
' and calls Analisar_Quebra_De_Nivel and Analisar_Quebra_De_Cargo so group breaks fire in order.
' Class-level fields such as locTabNiveis, locLinha, locSaltarDePagina, locImprimeCabecalho and
' locQuebrouCargo carry state between these routines.
Imports SULibrary

Partial Public Class clrMovimentoFaixaTempo
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Builds and runs all the queries itself and prints line by line through supMontaLinha and
    ''' supImprimeLinha. Any early exit after a work table is created should still reach the cleanup
    ''' at the end.
    ''' </summary>
    Private Sub ImprimeRelatorio()
        Dim locWork As Object

        ' A zero organograma is replaced by BuscaOrganogramaPrincipal. The value is written back
        ' into dadosSelecaoFuncionario, so every later query and GERATMPSELECAOMATRICULAQUEBRA use
        ' it.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        locMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
        ' The header level is the deeper of the totalization level and the page-jump level. For
        ' example, totalization 2 and page jump 3 give 3.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        ' LocTamanhoMascara is the length of the lotação code Monta_Lotacao builds down to the
        ' header level. It stays 0 when there is no header level, and the ORDER BY prefix and the
        ' cursor-advance loop are then skipped.
        LocTamanhoMascara = 0

        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = VBLibrary.VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Verificar se foi selecionada alguma da opcoes 
        ' de selecao da work, se for selecionada cria-se 
        ' uma work contendo o conjunto de funcionario 
        ' selecionados.
        locWork = "Funcionario"
        ' The month/year comparison gives a Boolean (True is -1), which is Or-ed with the
        ' inCedencia and inFuncao flags. Any nonzero result, such as an end date in a different
        ' month from glbDtRef, sends the selection through a work table.
        If (((VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao) <> 0) Then
            ' The work table name is "Work" followed by the timer value formatted to six digits.
            ' locWork stays "Funcionario" otherwise, and later steps test for that value.
            locWork = "Work" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locWork, dadosSelecaoFuncionario, False, False, False)
        End If

        glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.NmFuncionario,"
        glbSQL = glbSQL & "Funcionario.CdMatricula, Funcionario.SqContrato, "
        glbSQL = glbSQL & " Funcionario.CdLocal, CdCargo, Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao "
        ' Para ordenacao por lotacao qnd ocorrer quebra de organograma
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' Organograma codes above 100 take lotação from TMPSELECAOMATRICULAQUEBRA through
            ' cdLotacaoQuebra instead of joining on CdLocal. The extra column, table and join must
            ' all be added together for the SQL to stay valid.
            glbSQL = glbSQL & ", cdLotacaoQuebra "
        End If
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
        End If
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            glbSQL = glbSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
        End If

        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma


        ' ---------- Selecao funcionario
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' Fills the temporary table that the query reads. It must run before
            ' supCreateRecordset opens snpFuncionario.
            GERATMPSELECAOMATRICULAQUEBRA(CStr(locWork), dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        '--> Condição para verificar se através do código da lotação, foi identificado lotação 
        '--> de determinado nome selecionada.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' Rows in the temporary table are keyed by user (glbCdUsuario and glbNrUsuario). Only
            ' this user's selection is joined.
            glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
            glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"
            glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario
        End If

        ' When both name and matricula boxes are empty, the general selection criteria apply.
        ' Otherwise the report covers one contract, taken from glfcdMatricula and glfsqContrato,
        ' not from the text boxes.
        If CStr(txtNmFuncionario.Text) = "" And CStr(txtCdMatricula.Text) = "" Then
            glbSQL = glbSQL & funSQLSelecao(CStr(locWork), dadosSelecaoFuncionario)
        Else
            glbSQL = glbSQL & " AND (Funcionario.cdMatricula = " & glfcdMatricula
            glbSQL = glbSQL & " AND Funcionario.sqContrato = " & glfsqContrato & ")"
        End If
        ' ---------- Selecao Funcionario

        glbSQL = glbSQL & " ORDER BY "
        If locNivelCabecalho > 0 Then
            ' Sorting first by the lotação prefix puts employees in the same order as
            ' snpControleQuebra, which is ordered by CdLotacao. The loop below only moves that
            ' cursor forward, so the two orders must match.
            glbSQL = glbSQL & " left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
        End If

        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Pessoa.NmFuncionario"
        Else
            glbSQL = glbSQL & " Funcionario.cdmatricula, Funcionario.SqContrato "
        End If

        If locWork <> "Funcionario" Then
            ' Rewrites the finished SQL so it refers to the work table instead of Funcionario.
            glbSQL = subTabWorkFuncionarioSubstituicao(CStr(locWork), glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNoUpdate, glbPlataforma, snpFuncionario) Then Exit Sub

        ' On an empty selection, the method closes the recordset, drops any work table and
        ' restores the cursor before leaving.
        If snpFuncionario.EOF = True Then
            supSMsgBox("Não foram selecionados registros.", vbExclamation)
            snpFuncionario.Close()
            If locWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(locWork)
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The lotação rows act as the break cursor. They are limited to levels down to the header
        ' level when one exists, and are ordered by code to match the employee sort.
        glbSQL = "SELECT * FROM Lotacao WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
        End If

        glbSQL = glbSQL & " ORDER BY Lotacao.CdLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNoUpdate, glbPlataforma, snpControleQuebra) Then Exit Sub

        ' Local Codigo que imprime o Miolo do Relatorio
        ' Incializacao do relatorio
        If snpControleQuebra.EOF = True Then
            ' With no lotações, nothing is printed, and execution continues to the common cleanup
            ' below.
            snpControleQuebra.Close()
            supSMsgBox("Não existe Lotação para classificação.", vbExclamation)
        ElseIf supInicializaRelatorio(169, "<@" & glbNomeEmpresa & "@><@" & VBLibrary.VB6Methods.Format6(Now, "mm/yyyy", 0, 0) & "@>", Nothing) Then

            ' Incializacao das variaveis de quebra.
            If locNivelCabecalho > 0 Then
                ' locTabNiveis runs from index 0 to the header level. Index 0 is "Total Geral".
                ' With no header level, the array still has indexes 0 and 1, because the counter
                ' at 247 indexes by the control row's nrNivel.
                VBLibrary.VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
            Else
                VBLibrary.VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
            End If

            locTabNiveis(0).Nivel = 0
            locTabNiveis(0).cdLotacao = ""
            locTabNiveis(0).nome = "Total Geral"
            locTabNiveis(0).ValAtu = 0
            locTabNiveis(0).reglidos = 0


            ' Reset so the first employee's cargo is seen as a change.
            locCdCargoAnterior = 0
            locVlrTotalCargo = 0


            ' Preparando a primeira linha de quebra.
            locLinha = VBLibrary.VB6Methods.String6(132, " ")

            ' Forcando a verificação de quebra de lotacao para o nivel 1.
            Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                ' Seeds the cargo break from the first employee when cargo grouping is on.
                Analisar_Quebra_De_Cargo(CShort(snpFuncionario("cdCargo").Value))
            End If

            While Not snpFuncionario.EOF
                ' When cargo comes first and the cargo changes, the lotação sequence starts over
                ' for the new cargo. The cursor rewinds and a level-1 break is analysed.
                If (locCdCargoAnterior <> snpFuncionario("cdCargo").Value) AndAlso ((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0) Then
                    snpControleQuebra.MoveFirst()
                    Analisar_Quebra_De_Nivel(1)
                End If

                ' When lotação comes first, cargo is checked before the lotação cursor moves.
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                    Analisar_Quebra_De_Cargo(CShort(snpFuncionario("cdCargo").Value))
                End If

                ' Passando para o proximo nivel.
                Do Until Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(snpFuncionario("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0
                    snpControleQuebra.MoveNext()
                    Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))
                Loop

                ' Se teve salto de pagina e o organograma trabalhado possui niveis 
                ' para cabecalho , entao quebra de pagina e imprime novo cabecalho
                ' totalizações, cargo e novos complementos de lotacao nova página
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                    ' When cargo comes first, the cargo break is checked after the lotação cursor
                    ' is aligned.
                    Analisar_Quebra_De_Cargo(CShort(snpFuncionario("cdCargo").Value))
                End If
                If locNivelCabecalho > 0 Then
                    ' A pending page jump prints a form feed (Chr 12). It then marks the page as
                    ' jumped and asks for the header block below.
                    If locSaltarDePagina <> 0 Then
                        supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(12S), "")
                        glbSaltouPagina = True
                        locSaltarDePagina = 0
                        locImprimeCabecalho = True
                    End If
                End If

                ' Verifica se através da tecla ESC foi cancelada a impressao 
                ' caso nao tenha sido pressionada continua rotina de impressao
                If glbRelatorioCancelado = True Then Exit While

                ' Verificacao de Salto de Pagina
                If glbSaltouPagina Or locImprimeCabecalho Then
                    ' Two blank lines separate groups on the same page. After a real page jump
                    ' they are left out. The group names printed then depend on whether lotação or
                    ' cargo comes first.
                    locImprimeCabecalho = False
                    If glbSaltouPagina = False Then
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                    End If

                    ' impressao do nome dos complementos de lotacao.
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                        If dadosSelecaoFuncionario.inSeqLotacaoCargo <> 0 Then
                            ImprimeNomeLotacoes(locNivelCabecalho)
                        Else
                            ImprimeNomeCargo(CShort(snpFuncionario("cdCargo").Value), BuscaDescricao("Cargo", CStr(snpFuncionario("cdCargo").Value), "cdCargo", "dsCargo", ""))
                            ImprimeNomeLotacoes(locNivelCabecalho)
                        End If
                    Else
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    End If
                Else
                    ' With no new header, only a cargo change prints the cargo name.
                    If locQuebrouCargo <> 0 Then
                        ImprimeNomeCargo(CShort(snpFuncionario("cdCargo").Value), BuscaDescricao("Cargo", CStr(snpFuncionario("cdCargo").Value), "cdCargo", "dsCargo", ""))
                    End If
                End If

                ' Alterações do historico haverá
                ' 1a - na situação que poderá ser escolhido o tipo de faltas
                ' 2a - poderá ser escolhido determinado afastamento 
                '      como por exemplo só "recebidas" ou somente "descontadas" 

                glbSQL = "SELECT HistoricoFaixaTempo.*, FaixaTempo.dsFaixa FROM HistoricoFaixaTempo, FaixaTempo"
                ' One query per employee contract, joined to FaixaTempo for the band description.
                glbSQL = glbSQL & " WHERE cdMatricula =" & snpFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " AND sqContrato =" & snpFuncionario("Sqcontrato").Value
                glbSQL = glbSQL & " AND FaixaTempo.cdFaixa = HistoricoFaixaTempo.cdFaixa"

                ' The first selected situation option filters by 'A', 'F', 'C' or 'P'. With none
                ' selected, all situations are listed.
                If OptInSituacaoPeriodo_000.Value Then
                    glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='A'"
                ElseIf OptInSituacaoPeriodo_001.Value Then
                    glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='F'"
                ElseIf OptInSituacaoPeriodo_002.Value Then
                    glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='C'"
                ElseIf OptInSituacaoPeriodo_003.Value Then
                    glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='P'"
                End If

                ' Val gives 0 for blank or non-numeric text, and then every band is listed.
                If Val(mskcdFaixaTempo.Text) > 0 Then
                    glbSQL = glbSQL & " AND HistoricoFaixaTempo.cdFaixa =" & CLng(Val(mskcdFaixaTempo.Text))
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNoUpdate, glbPlataforma, snpRelatorio) Then Exit Sub

                ' locprivez makes the column headings print once per employee, before that
                ' employee's first history row.
                locprivez = True

                If Not snpRelatorio.EOF Then

                    ' Employees with no matching history print nothing at all, not even their name
                    ' line.
                    locLinha = VBLibrary.VB6Methods.String6(132, "-")
                    supImprimeLinha(locLinha, "")

                    supMontaLinha(locLinha, "Matrícula: " & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("Sqcontrato").Value & " - " & snpFuncionario("nmFuncionario").Value, 80, "E", 1)
                    supImprimeLinha(locLinha, "")

                    ' Only employees with at least one history row are counted. The count goes to
                    ' the current lotação level's entry and to the cargo total.
                    locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
                    locVlrTotalCargo += 1

                    While Not snpRelatorio.EOF

                        ' Verifica se através da tecla ESC foi cancelada a impressao 
                        ' caso nao tenha sido pressionada continua rotina de impressao
                        If glbRelatorioCancelado = True Then Exit While

                        ' Verificacao de Salto de Pagina
                        If glbSaltouPagina Or locImprimeCabecalho Then
                            ' Repeats the header and group-name logic inside the history loop,
                            ' because a page can end between rows of one employee.
                            locImprimeCabecalho = 0

                            If glbSaltouPagina = False Then
                                supImprimeLinha("", "")
                                supImprimeLinha("", "")
                            End If

                            ' impressao do nome dos complementos de lotacao.
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                                If dadosSelecaoFuncionario.inSeqLotacaoCargo <> 0 Then
                                    ImprimeNomeLotacoes(locNivelCabecalho)
                                Else
                                    ImprimeNomeCargo(CShort(snpControleQuebra("cdCargo").Value), BuscaDescricao("Cargo", CStr(snpFuncionario("cdCargo").Value), "cdCargo", "dsCargo", ""))
                                    ImprimeNomeLotacoes(locNivelCabecalho)
                                End If
                            Else
                                ImprimeNomeLotacoes(locNivelCabecalho)
                            End If
                        Else
                            If locQuebrouCargo <> 0 Then
                                ImprimeNomeCargo(CShort(snpControleQuebra("cdCargo").Value), BuscaDescricao("Cargo", CStr(snpFuncionario("cdCargo").Value), "cdCargo", "dsCargo", ""))
                            End If
                        End If
                        supImprimeLinha(locLinha, "")

                        ' The band code is padded to three digits. For example, 7 prints as "007-"
                        ' followed by dsFaixa.
                        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("cdFaixa").Value, "000", 0, 0) & "-" & snpRelatorio("dsFaixa").Value, 80, "E", 1)
                        supImprimeLinha(locLinha, "")

                        If locprivez Then
                            ' The heading columns line up with the value positions set in the
                            ' lines that follow. Changing a start column here means changing the
                            ' matching value too.
                            supMontaLinha(locLinha, "Iníc.Período", 12, "E", 1)
                            supMontaLinha(locLinha, "Fim Período", 11, "E", 14)
                            supMontaLinha(locLinha, "Fim Extensão", 12, "E", 26)
                            supMontaLinha(locLinha, "Iníc.Suspens.", 13, "E", 39)
                            supMontaLinha(locLinha, "Data Fech.", 10, "E", 54)

                            supMontaLinha(locLinha, "Falt.", 5, "E", 76)
                            supMontaLinha(locLinha, "Portaria", 20, "E", 82)
                            supMontaLinha(locLinha, "Iníc. Pag.", 10, "E", 103)
                            supMontaLinha(locLinha, "Retorno", 7, "E", 114)
                            supMontaLinha(locLinha, "Liç.", 4, "E", 122)
                            supMontaLinha(locLinha, "Conc.", 5, "E", 127)

                            supImprimeLinha(locLinha, "")

                            locprivez = False
                        End If

                        supMontaLinha(locLinha, snpRelatorio("dtInicioPeriodo").Value, 10, "E", 3)
                        supMontaLinha(locLinha, snpRelatorio("dtFimPeriodo").Value, 10, "E", 15)
                        supMontaLinha(locLinha, snpRelatorio("dtFimExtencao").Value, 10, "E", 28)
                        supMontaLinha(locLinha, snpRelatorio("DtInicioSuspensao").Value, 10, "E", 42)
                        supMontaLinha(locLinha, snpRelatorio("DtFechamento").Value, 10, "E", 54)

                        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("nrDiasFaltaAfastPeriodo").Value, "000", 0, 0), 3, "E", 78)
                        supMontaLinha(locLinha, snpRelatorio("nrPortaria").Value, 20, "E", 82)
                        supMontaLinha(locLinha, snpRelatorio("dtInicioPgto").Value, 10, "E", 103)


                        ' Any inRetorno other than "D" prints "Período".
                        supMontaLinha(locLinha, If(snpRelatorio("inRetorno").Value = "D", "Dias", "Período"), 7, "E", 114)
                        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("nrDiasLicenca").Value, "000", 0, 0), 3, "E", 123)
                        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("nrDiasConcedidos").Value, "000", 0, 0), 3, "E", 129)

                        supImprimeLinha(locLinha, "")

                        ' Concessions are matched on contract, band and the period's start date
                        ' only. The date is formatted mm/dd/yyyy between # delimiters.
                        glbSQL = "SELECT * FROM HistoricoFaixaTempoConcessao"
                        glbSQL = glbSQL & " WHERE cdMatricula =" & snpFuncionario("cdMatricula").Value
                        glbSQL = glbSQL & " AND sqContrato =" & snpFuncionario("Sqcontrato").Value
                        glbSQL = glbSQL & " AND cdFaixa =" & snpRelatorio("cdFaixa").Value

                        ' # 16265 passa apenas a data inicial - a data fim foi desagrupada
                        glbSQL = glbSQL & " AND dtInicioPeriodo =#" & VBLibrary.VB6Methods.Format6(snpRelatorio("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNoUpdate, glbPlataforma, snpWork) Then Exit Sub

                        ' The concessions sub-heading prints only when at least one concession
                        ' exists.
                        If Not snpWork.EOF Then
                            supMontaLinha(locLinha, "Iníc.Concessão", 14, "E", 1)
                            supMontaLinha(locLinha, "Fim Concessão", 13, "E", 16)
                            supMontaLinha(locLinha, "Forma Concessão", 15, "E", 30)
                            supMontaLinha(locLinha, "Interrupção Concessão", 21, "E", 47)
                            supMontaLinha(locLinha, "Num. Dias Interrupção", 21, "E", 69)
                            supImprimeLinha(locLinha, "")

                        End If
                        While Not snpWork.EOF
                            supMontaLinha(locLinha, snpWork("dtInicioConcessao").Value, 10, "E", 5)
                            supMontaLinha(locLinha, snpWork("dtFimConcessao").Value, 10, "E", 19)
                            ' inFormaConcessao "B" prints "Abono Pecuniário"; any other value
                            ' prints "Afastamento".
                            supMontaLinha(locLinha, If(snpWork("inFormaConcessao").Value = "B", "Abono Pecuniário", "Afastamento"), 16, "E", 30)
                            supMontaLinha(locLinha, snpWork("DT_INTERRLIC").Value, 10, "E", 58)
                            ' Interruption days are zero-padded to three digits, like the other
                            ' day counts.
                            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpWork("NR_DIAS_INTERRLIC").Value, "000", 0, 0), 3, "E", 79)

                            supImprimeLinha(locLinha, "")

                            snpWork.MoveNext()
                        End While

                        ' snpWork is reopened for each history row and closed after it.
                        ' snpRelatorio is closed once per employee below, even when it was empty.
                        snpWork.Close()
                        snpRelatorio.MoveNext()
                    End While
                End If

                snpRelatorio.Close()

                snpFuncionario.MoveNext()
            End While

            ' After the last employee, the remaining groups are closed. With cargo grouping this
            ' runs level 1, cargo 0, then level 0. Level 0 matches the "Total Geral" entry at
            ' index 0.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                Analisar_Quebra_De_Nivel(1)
                Analisar_Quebra_De_Cargo(0)
                Analisar_Quebra_De_Nivel(0)
            Else
                Analisar_Quebra_De_Nivel(0)
            End If

            ' Finaliza relatorio
            supFinalizaRelatorio(Nothing)

            ' The form is cleared only after a report was actually produced.
            supLimpaForm(Me.Form)
        End If

        ' Both main recordsets are closed whether or not the body ran.
        snpControleQuebra.Close()

        snpFuncionario.Close()

        If locWork <> "Funcionario" Then
            ' Drops the work table created for this run, using the same name built from the timer.
            subTabWorkFuncionarioDelecao(CStr(locWork))
        End If

        ' Restores the normal mouse pointer that was set to the hourglass at the start.
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub
End Class
