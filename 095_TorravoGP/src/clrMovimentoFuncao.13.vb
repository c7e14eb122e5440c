' Prints the function-movement report and supplies three helpers: a budgeted-vacancy check for a
' position, a lookup of an organogram's deepest level, and a step that loads one employee contract
' into the S-2200 layout object. The report builds a temporary movement table named in
' locNomeTabela. It joins that table with Funcionario, Pessoa and Lotacao, then walks the result
' in step with a second, lotação-ordered recordset, snpControleQuebra. The two must advance
' together because the level and position break helpers (Analisar_Quebra_De_Nivel,
' Analisar_Quebra_De_Cargo) and the header printers share state with this routine: locTabNiveis,
' locCdCargoAnterior, locSaltarDePagina, locQuebrouCargo and locImprimeCabecalho. Most SQL text is
' passed through the shared glbSQL string.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports Torravo.GP.ObjetosComuns

Partial Public Class clrMovimentoFuncao
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Wraps the S-2200 lookup in a three-step progress window; the Finally block destroys the
    ''' window even when the lookup throws.
    ''' </summary>
    Private Sub EnviaeSocial(parCdMatricula As Integer, parSqContrato As Integer)
        Dim layS2200 As Torravo.GP.clseSocialLayoutS2200

        Try
            modComum.InstanciaProgressoCria("Aguarde...", 3, False, "Gerando informações para o eSocial...", "", "", "", False)

            'S-2200 - Admissão e Alteração de Contratos de Trabalho

            layS2200 = New Torravo.GP.clseSocialLayoutS2200

            ' The filter is a raw SQL fragment built from both keys. For example, matrícula 1234
            ' and contract 1 give " cdMatricula = 1234 AND sqContrato = 1".
            layS2200.ObtemFuncionario("", 0, " cdMatricula = " & parCdMatricula & " AND sqContrato = " & parSqContrato)

        Finally
            modComum.InstanciaProgressoDestroi()
        End Try


    End Sub
    ''' <summary>
    ''' Returns "0" when vacancy control is off or the position still fits. Otherwise it returns the
    ''' control flag's text followed by a CR-separated message. Example: flag 1, 5 budgeted, 4
    ''' occupied and 1 pending movement give 4+1+1 = 6 &gt; 5, so the result starts with "1Número de
    ''' vagas excedido".
    ''' </summary>
    Private Function ConsiteVagasOcupadasCargo(pcdMatricula As Double, pSqContrato As Short, pcdCargo As Short) As String
        Dim inControleVagasGlobal As Short
        Dim QuantidadeVagas As Integer
        Dim mensagem As String
        ' A zero company-level inControlaVagas turns the whole check off and leaves the result at
        ' "0".
        inControleVagasGlobal = BuscaInformacaoTabela("GP", "Empresa", "", "inControlaVagas")

        mensagem = "0"
        If inControleVagasGlobal <> 0 Then

            Dim QuantidadeVagasOcupadas As Integer

            ' Budgeted vacancies for the position at the reference date, asked with the "<="
            ' comparison.
            QuantidadeVagas = QuadroVagas.RetornaQuantidadeVagas(pcdCargo, glbDtRef, "<=")

            QuantidadeVagasOcupadas = QuadroVagas.RetornaQuantidadeVagasOcupadas(pcdCargo, glbDtRef, 0, 0)

            ' Adds the position's function movements from glbDtRef to the last day of that month,
            ' passing this matrícula and contract along.
            QuantidadeVagasOcupadas = QuantidadeVagasOcupadas + QuadroVagas.RetornaQuantidadeMovimentoFuncao(pcdCargo, glbDtRef, VB6Methods.Format6(RetornaUltimoDiaMes(VB6Methods.CDate6(glbDtRef)), "dd/mm/yyyy", 0, 0), "", pcdMatricula, pSqContrato)

            ' The extra one counts the assignment being validated now.
            QuantidadeVagasOcupadas = QuantidadeVagasOcupadas + 1

            ' The test is strictly greater, so filling exactly the budgeted number still passes.
            If QuantidadeVagasOcupadas > QuantidadeVagas Then
                mensagem = CStr(inControleVagasGlobal) + "Número de vagas excedido para o cargo " + CStr(pcdCargo) + Chr(13) + "Vagas Orçadas = " + CStr(QuantidadeVagas) + Chr(13) + "Vagas Ocupadas = " + CStr(QuantidadeVagasOcupadas) + Chr(13)
            End If

        End If

        ConsiteVagasOcupadasCargo = mensagem

    End Function
    ''' <summary>
    ''' Orders the organogram's levels descending and takes the first row, so the result is the
    ''' highest cdNivel. It returns 0 when there are no levels or the query fails.
    ''' </summary>
    Public Function FunUltimoNivel(ParOrganograma As Short) As Short
        FunUltimoNivel = 0

        glbSQL = "SELECT cdNivel FROM Nivel where cdOrganograma = " & ParOrganograma
        glbSQL = glbSQL & " ORDER BY cdNivel DESC"

        ' Uses the shared snpWork recordset, which is closed only when the query succeeded.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpWork) Then

            If snpWork.EOF = False Then
                FunUltimoNivel = snpWork("cdNivel").Value
            End If

            snpWork.Close()

        End If
    End Function
    ''' <summary>
    ''' Report entry point. With no single employee set, it asks for a selection and for the break
    ''' options. It then queries movements, prints a contract line and a movement line for each
    ''' employee contract, and flushes level and position totals. Finally it drops the temporary
    ''' table and resets the form.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim snpRecordset As VBLibrary.DAORecordset
        ' 132-character line buffer; every print line is assembled in it by column position,
        ' matching the 132-dash separators.
        Dim RctGlb_Parea As New VBLibrary.VB6FixedString(132)
        Dim contrAnterior As Short
        Dim cdMatAnterior As String = ""
        Dim snpCargo As Object
        Dim OrdemRegistro As Object
        Dim inConsideraQuebraLotacaoControle As Short

        Try

            ' Monta o nome da TABELA quando desativar o comando de SaveSetting
            locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            ' SELECAO
            If glbCdMatricula = "" Or glbSqContrato = 0 Then
                ' The button bar stays disabled while the selection dialog runs and is re-enabled
                ' once options are set.
                sbbButtonBar.Enabled = False

                ' -1 is VB True; the "S"/"N" flags below choose which parts the selection form
                ' shows.
                dadosSelecaoFuncionario.inopcaoQuebra = -1
                dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
                dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
                dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
                dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

                GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
                ' The selection is shown again until its end date falls in the reference month.
                ' Only month/year are compared, so any day of that month is accepted.
                While VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
                    supSMsgBox("Data Menor que a Data de Referência.", 48)
                    dadosSelecaoFuncionario.dtDe = glbDtRef
                    GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
                End While

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' An organogram of 0 means none was picked, so the main organogram is used.
                If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                    dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
                End If

                ' ALTERAR PARA BUSCAR MASCARAS JUNTO COM NIVEIS
                LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

                ' 08-06-2001 - Para nao dar erro quando não houver Niveis de Controle
                locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
                ' Mask length stays 0 when there is no header or totalisation level. The
                ' lotação-matching loop below is also guarded by locNivelCabecalho, so a zero
                ' length never drives it.
                LocTamanhoMascara = 0
                If locNivelCabecalho > 0 Then
                    ' The mask length is the length of a lotação code cut at the header level. It
                    ' is later used with Left to compare codes only down to that level.
                    LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
                End If

                ' "Funcionario" means no work table; any other value is the name of a work table
                ' built for the selection.
                OrdemRegistro = "Funcionario"

                If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                    ' The name is "Work" plus the timer's seconds since midnight, formatted to six
                    ' digits; for example, 3723 seconds gives Work003723.
                    OrdemRegistro = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

                    ' Trata Selecao da Matricula
                    subTabWorkFuncionarioCriacao(OrdemRegistro, dadosSelecaoFuncionario, False, False, False)

                End If

                ' 0 joins Lotacao through the employee's own cdLocal; -1 joins through the
                ' movement table's cdLocal.
                inConsideraQuebraLotacaoControle = 0

                ' The question is asked only when there are header levels to break on.
                If locNivelCabecalho > 0 Then
                    'verifico se deve considerar a quebra por lotação de controle.
                    If supFMsgBox("Considerar quebra pela Lotação do Movimento de Contrato?", vbYesNo + vbQuestion, 0) = vbYes Then
                        inConsideraQuebraLotacaoControle = -1
                    End If

                End If

                sbbButtonBar.Enabled = True


            End If

            'Finalização da situação
            '===============================

            ' Trata Matriculas Selecionadas
            If Not CriaTabelaTemp() Then Exit Sub

            ' 10-08/2001
            ' Como a certidao pode ter mais de um movimento para cada funcao
            ' porisso tem o nome da tabela para o tempFUncao acaba tendo o mesmo nome da chave que não podemos usar prefixos, por causa
            ' da concatenacao com a tabela substituicao que usa select *
            glbSQL = "SELECT " & locNomeTabela & ".* , Pessoa.Nmfuncionario, Funcionario.CdLocal as local,"
            ' 10-08/2001 - se não incluir esses campos a consulta de substituição da erro, pois usa *
            glbSQL = glbSQL & " Funcionario.cdCargo, Funcionario.cdEstruturaSalarial as EstruturaSalarial, Funcionario.cdGrupoFaixaSalarial as GrupoFaixaSalarial, Funcionario.nrSequenciaFaixa as SequenciaFaixa, lotacao.cdLotacao "

            ' For a single-employee report with header levels, the truncated lotação code is added
            ' as column x.
            If glbCdMatricula <> "" Or glbSqContrato > 0 Then
                If locNivelCabecalho > 0 Then
                    glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
                End If
            End If

            ' Joins are written as comma-separated tables with their conditions in the WHERE
            ' clause.
            glbSQL = glbSQL & " FROM Funcionario, Pessoa, lotacao, " & locNomeTabela

            glbSQL = glbSQL & " where  Funcionario.SqContrato = " & locNomeTabela & ".SqContrato"
            glbSQL = glbSQL & " AND  Funcionario.CdMatricula = " & locNomeTabela & ".CdMatricula"
            glbSQL = glbSQL & " AND  Funcionario.CdPessoa = Pessoa.CdPessoa"

            ' Chooses whether the lotação (and so the page and level breaks) comes from the
            ' movement row or from the employee's current record.
            If inConsideraQuebraLotacaoControle <> 0 Then
                glbSQL = glbSQL & " AND  " & locNomeTabela & ".cdLocal = Lotacao.cdLocal"
            Else
                glbSQL = glbSQL & " AND  Funcionario.cdLocal = Lotacao.cdLocal"
            End If

            ' 08-04-2004 Trata joins do Funcionario com as tabelas usadas na selecao de funcionario
            '            e inclusao dos campos na tabela work funcionario
            ' 11-04-2000 TRata para que funcione mesmo sem Níveis de Totalização
            glbSQL = glbSQL & " AND  lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            ' Only organogram codes above 100 call GERATMPSELECAOMATRICULAQUEBRA for the current
            ' work table name.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                GERATMPSELECAOMATRICULAQUEBRA(CStr(OrdemRegistro), dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            ' A single employee is filtered by its keys, with CLng turning the matrícula text into
            ' a number. Otherwise funSQLSelecao appends the criteria from the selection form.
            If glbCdMatricula <> "" Or glbSqContrato > 0 Then
                glbSQL = glbSQL & " AND  Funcionario.SqContrato = " & glbSqContrato
                glbSQL = glbSQL & " AND  Funcionario.CdMatricula = " & CLng(glbCdMatricula)
            Else
                glbSQL = glbSQL & funSQLSelecao(CStr(OrdemRegistro), dadosSelecaoFuncionario)
            End If


            ' 20-11-2001 Alteracoes devido ao bug da ordenação de funcao
            ' mantendo a ordenação original(cargo, lotacao....)
            glbSQL = glbSQL & " ORDER BY "

            ' Group ordering applies only to multi-employee reports. A single employee gets only
            ' the movement ordering that follows.
            If glbCdMatricula = "" Or glbSqContrato = 0 Then
                ' The flags hold -1/0, so And acts as a logical test. Position comes before
                ' lotação in the position-then-lotação sequence.
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                    ' 07-02-2002 - Pega todos os cargos caso Sequencia Cargo Lotação = 0
                    glbSQL = glbSQL & "funcionario.CdCargo,"
                End If

                If locNivelCabecalho > 0 Then
                    ' Sorting by lotação keeps rows in the same order as the lotação control
                    ' recordset, which the matching loop relies on.
                    glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
                End If

                ' In the lotação-then-position sequence, position is sorted after lotação instead.
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                    ' 07-02-2002 - Pega todos os cargos caso Sequencia Cargo Lotação = 0
                    glbSQL = glbSQL & "Funcionario.CdCargo,"
                End If

                ' "A" orders by employee name before the keys; otherwise rows are ordered by
                ' matrícula and contract.
                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.CdMatricula, Funcionario.SqContrato, "
                Else
                    glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato, "
                End If
            End If

            ' Within each contract, the latest start date comes first. This tail also ends the
            ' clause, so every branch above leaves a trailing comma for it.
            glbSQL = glbSQL & locNomeTabela & ".dtInicio DESC, " & locNomeTabela & ".CdFuncao;"

            ' Trata Substituições
            If (glbCdMatricula = "" Or glbSqContrato <= 0) AndAlso OrdemRegistro <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(CStr(OrdemRegistro), glbSQL)
            End If


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpRecordset) Then Exit Sub

            If snpRecordset.EOF Then
                supSMsgBox("Nenhum registro selecionado.", 48)

            Else
                ' The control recordset holds every lotação of the organogram, limited to the
                ' header depth and ordered by code, so it can be advanced in step with the main
                ' rows.
                glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

                If locNivelCabecalho > 0 Then
                    glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
                End If

                glbSQL = glbSQL & " order by Lotacao.CdLotacao"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpControleQuebra) Then Exit Sub
                If snpControleQuebra.EOF Then
                    supSMsgBox("Não existe Lotação para classificação.", 48)
                Else
                    cdMatAnterior = ""

                    ' If the report cannot start, printing is skipped and control jumps to the
                    ' cleanup that closes the recordset and drops the table.
                    If Not supInicializaRelatorio(71, "<@" & glbNomeEmpresa & "@><@" & glbDtRef & "@>", Nothing) Then GoTo topo_arquivo

                    ' Imprime Dados da Empresa
                    RctGlb_Parea.Value = Space(132)
                    ' Break state shared with the Analisar_Quebra_* and Imprime* helpers is reset
                    ' before the first row.
                    locIndNivel = 0
                    locCdCargoAnterior = 0
                    locVlrTotalCargo = 0
                    locSaltarDePagina = 0
                    locQuebrouCargo = 0

                    If locNivelCabecalho > 0 Then
                        ' Index 0 holds the grand total and indexes 1..n one entry per level.
                        ' Without header levels the array is still sized 0..1.
                        VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
                    Else
                        VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
                    End If

                    locTabNiveis(0).Nivel = 0
                    locTabNiveis(0).cdLotacao = ""
                    locTabNiveis(0).nome = "Total Geral"
                    locTabNiveis(0).ValAtu = 0
                    locTabNiveis(0).reglidos = 0
                    ' Preenche Tabela de Niveis e Totais com os dados do 1o Nivel
                    Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

                    ' With position breaks, the first row's position header is printed before the
                    ' loop.
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                        ImprimeNomeCargo(snpRecordset("cdCargo").Value, LeituraCargo(snpRecordset("cdCargo").Value))
                    End If

                    Do While snpRecordset.EOF = False
                        If glbRelatorioCancelado Then Exit Do
                        ' Mudou Matricula/Contrato
                        If cdMatAnterior <> snpRecordset("cdMatricula").Value & "" Or contrAnterior <> snpRecordset("Sqcontrato").Value Then
                            cdMatAnterior = snpRecordset("cdMatricula").Value
                            contrAnterior = snpRecordset("Sqcontrato").Value

                            If glbRelatorioCancelado Then Exit Do

                            ' se mudou cargo --> procura novamente a lotacao equivalente na tabela de lotacao
                            If locCdCargoAnterior <> snpRecordset("cdCargo").Value Then
                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                                    ' 14-11-2002
                                    ' PESSOAL nao deve se achar culpado,o índice da tabela lotacao não estava correto.
                                    snpControleQuebra.MoveFirst()
                                    Analisar_Quebra_De_Nivel(1)
                                End If
                            End If

                            ' Busca outros niveis de totalização no cadastro de Lotação
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                Analisar_Quebra_De_Cargo(snpRecordset("cdCargo").Value)
                            End If

                            'Procura Lotação  - apenas pela mascara
                            Do While Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) <> Left(snpRecordset("cdLotacao").Value, LocTamanhoMascara) And Not locNivelCabecalho = 0
                                snpControleQuebra.MoveNext()

                                ' Preenche Tabela de Niveis e Totais com os dados do Nivel
                                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                            Loop


                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                                Analisar_Quebra_De_Cargo(snpRecordset("cdCargo").Value)
                            End If

                            ' A level break may request a new page; form feed (Chr 12) is printed
                            ' and the header is flagged for reprinting.
                            If locNivelCabecalho > 0 Then
                                If locSaltarDePagina Then
                                    Dim chr12 As String = VB6VariantMethods.Chr6(CShort(12))
                                    supImprimeLinha(chr12, "")
                                    glbSaltouPagina = True
                                    locSaltarDePagina = False
                                    locImprimeCabecalho = True
                                End If
                            End If

                            If glbRelatorioCancelado Then Exit Do

                            If glbSaltouPagina Or locImprimeCabecalho Then
                                locImprimeCabecalho = False

                                ' Without a page break, two blank lines separate the new header
                                ' from the previous block.
                                If glbSaltouPagina = False Then
                                    Dim chrVazio As String = ""
                                    supImprimeLinha(chrVazio, "")
                                    chrVazio = ""
                                    supImprimeLinha(chrVazio, "")
                                End If

                                ' Header content depends on the break mode: lotação names alone,
                                ' position plus lotações, or a dashed rule when there is a single
                                ' header level.
                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                                    If dadosSelecaoFuncionario.inSeqLotacaoCargo <> 0 Then
                                        If locNivelCabecalho = 1 Then
                                            Dim auxLinhaEstrela As String
                                            auxLinhaEstrela = VB6Methods.String6(132, "-")
                                            supImprimeLinha(auxLinhaEstrela, "NEGRITO")
                                        End If
                                        ImprimeNomeLotacoes(locNivelCabecalho)
                                    Else
                                        ImprimeNomeCargo(snpRecordset("cdCargo").Value, LeituraCargo(snpRecordset("cdCargo").Value))
                                        ImprimeNomeLotacoes(locNivelCabecalho)
                                    End If
                                Else
                                    If locNivelCabecalho = 1 Then
                                        Dim auxLinhaEstrela As String
                                        auxLinhaEstrela = VB6Methods.String6(132, "-")
                                        supImprimeLinha(auxLinhaEstrela, "NEGRITO")
                                    End If
                                    ImprimeNomeLotacoes(locNivelCabecalho)
                                End If
                                ' 14-11-2002
                                '14/11/2001 - Imprime nome do cargo quando mudar
                            ElseIf locQuebrouCargo Then
                                ImprimeNomeCargo(snpRecordset("cdCargo").Value, LeituraCargo(snpRecordset("cdCargo").Value))
                            End If

                            ' The width and start column come from the numeric arguments.
                            ' "@@@@@@-@" puts the last digit after a dash, so 1234567 becomes
                            ' "123456-7", followed by "/" and the contract.
                            supMontaLinha(RctGlb_Parea, VB6Methods.Format6(snpRecordset("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRecordset("Sqcontrato").Value, 11, "D", 1)
                            supMontaLinha(RctGlb_Parea, snpRecordset("nmFuncionario").Value, 30, "E", 13)
                            'Acrescentei este espaco em 07/06/2012
                            Dim auxLinha As String
                            ' The buffer text goes through a String variable and is written back
                            ' afterwards, so the buffer keeps whatever supImprimeLinha leaves in
                            ' it.
                            With RctGlb_Parea
                                auxLinha = .Value
                                supImprimeLinha(auxLinha, "")
                                .Value = auxLinha
                            End With
                            ' The "Contrato:" line shows the employee's current data: local,
                            ' position from BuscaInformacaoFuncionario, and the salary band of the
                            ' Funcionario aliases.
                            supMontaLinha(RctGlb_Parea, "          Contrato:", 19, "E", 1)

                            supMontaLinha(RctGlb_Parea, BuscaLotacao(snpRecordset("Local").Value), 20, "E", 21)

                            snpCargo = BuscaInformacaoFuncionario(snpRecordset("cdMatricula").Value, snpRecordset("Sqcontrato").Value, "cdcargo")
                            supMontaLinha(RctGlb_Parea, VB6Methods.Format6(snpCargo, "000", 0, 0) & "-" & Mid(ProcuraCargo(snpCargo, snpRecordset("EstruturaSalarial").Value, snpRecordset("GrupoFaixaSalarial").Value, snpRecordset("SequenciaFaixa").Value, False), 1, 30), 34, "E", 42)

                            ' Both supRetiraRetorno calls consume values left by
                            ' ProcuraSalarioFaixa; only the second is edited with the salary
                            ' structure's mask.
                            glbItemSelect = ProcuraSalarioFaixa(snpRecordset("EstruturaSalarial").Value, snpRecordset("GrupoFaixaSalarial").Value, snpRecordset("SequenciaFaixa").Value, "")
                            glbParametro = supRetiraRetorno()
                            glbParametro = supRetiraRetorno()

                            supMontaLinha(RctGlb_Parea, supEditaMascara(glbParametro, BuscaDescricao("SalarioEstrutura", snpRecordset("EstruturaSalarial").Value, "cdEstruturaSalarial", "dsMascara", "")), 20, "E", 77)
                            With RctGlb_Parea
                                auxLinha = .Value
                                supImprimeLinha(auxLinha, "")
                                .Value = auxLinha
                            End With
                            ' The "Movimento Contrato:" line uses the movement table's own
                            ' columns. Funcionario's structure fields were aliased in the SELECT
                            ' so they do not clash with these names.
                            supMontaLinha(RctGlb_Parea, "Movimento Contrato:", 19, "E", 1)

                            supMontaLinha(RctGlb_Parea, BuscaLotacao(snpRecordset("cdlocal").Value), 20, "E", 21)
                            supMontaLinha(RctGlb_Parea, VB6Methods.Format6(snpRecordset("cdFuncao").Value, "000", 0, 0) & "-" & Mid(ProcuraCargo(snpRecordset("cdFuncao").Value, snpRecordset("cdEstruturaSalarial").Value, snpRecordset("cdGrupoFaixaSalarial").Value, snpRecordset("nrSequenciaFaixa").Value, False), 1, 30), 34, "E", 42)
                            glbItemSelect = ProcuraSalarioFaixa(snpRecordset("cdEstruturaSalarial").Value, snpRecordset("cdGrupoFaixaSalarial").Value, snpRecordset("nrSequenciaFaixa").Value, "")
                            glbParametro = supRetiraRetorno()
                            glbParametro = supRetiraRetorno()

                            supMontaLinha(RctGlb_Parea, supEditaMascara(glbParametro, BuscaDescricao("SalarioEstrutura", snpRecordset("cdEstruturaSalarial").Value, "cdEstruturaSalarial", "dsMascara", "")), 20, "E", 77)
                            ' Start and end dates of the movement go at columns 98 and 109.
                            supMontaLinha(RctGlb_Parea, VB6Methods.Format6(snpRecordset("dtInicio").Value, "dd/mm/yyyy", 0, 0), 10, "E", 98)
                            supMontaLinha(RctGlb_Parea, VB6Methods.Format6(snpRecordset("dtFim").Value, "dd/mm/yyyy", 0, 0), 10, "E", 109)
                            With RctGlb_Parea
                                auxLinha = .Value
                                supImprimeLinha(auxLinha, "")
                                .Value = auxLinha
                            End With

                            ' Counts the printed contract toward the position total and toward the
                            ' level row the control recordset is on.
                            locVlrTotalCargo += 1
                            locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1

                        End If

                        snpRecordset.MoveNext()
                    Loop

                    ' Closing breaks flush totals. With position breaks the order is level 1, then
                    ' position, then the grand total (level 0).
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                        Analisar_Quebra_De_Nivel(1)
                        Analisar_Quebra_De_Cargo(0)
                        Analisar_Quebra_De_Nivel(0)
                    Else
                        Analisar_Quebra_De_Nivel(0)
                    End If

                    supFinalizaRelatorio(Nothing)

                End If

                ' The control recordset is closed only on the branch where it was opened.
                snpControleQuebra.Close()
            End If

topo_arquivo:

            snpRecordset.Close()

            ' DELETA A TABELA TEMPORARIA
            glbSQL = "Drop Table " & locNomeTabela
            ' Drops the temporary movement table by its generated name, using option 128 and an
            ' input-only recordset.
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenInputOnly, glbPlataforma)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Resets the form; in matrícula mode, focus returns to the employee name field when it
            ' is enabled.
            Limpa_form()

            If optMatricula.Value = True Then
                If txtNmFuncionario.Enabled = True Then supVoltaCampo(txtNmFuncionario)
            End If


        Catch e As Exception

            ' Any exception inside the report is passed to supTrataErro with the VB Err object.
            supTrataErro(Err, Nothing)

        End Try

    End Sub
End Class
