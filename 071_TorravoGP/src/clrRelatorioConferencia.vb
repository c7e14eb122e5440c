' Prints a conference report of employee performance evaluations, grouped by the levels of a
' lotação organogram and optionally by cargo. sbbButtonBar_Imprime builds the employee query,
' opens a second cursor over the lotação rows in code order, and advances both in step. As
' employees move into new lotações, Analisar_Quebra_De_Nivel and Analisar_Quebra_De_Cargo close
' finished groups and print their totals. The glf fields carry the break state between these
' methods: the stack of open levels, the current cargo, and the page-skip and header flags. The
' selection event and Form_Load keep the date masks and the selection object in sync.
Imports GP.Dominio
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports SULibrary.ConstantesDeERRO
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT

Public Class clrRelatorioConferencia
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria filled by the selection dialog and read throughout printing: organogram,
    ''' break levels, cargo-break options, date range and sort order.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Lotação edit mask returned by ProcuraMascaraLotacao, used to format lotação codes in the
    ''' level names.
    ''' </summary>
    Dim glfMascara As New VB6FixedString(50)
    ''' <summary>
    ''' Length of a lotação code prefix at the header level; two codes with equal prefixes of this
    ''' length fall in the same lotação group.
    ''' </summary>
    Dim glfTamanhoMascara As Short
    ''' <summary>
    ''' Deepest level that gets a header or total; it also sets the upper bound of glfTabNiveis.
    ''' </summary>
    Dim glfNivelCabecalho As Short
    Dim glfCdCargoAnterior As Short
    Dim glfVlrTotalCargo As Double
    ''' <summary>
    ''' Set by the break methods and consumed by the main loop, which emits a form feed before the
    ''' next employee.
    ''' </summary>
    Dim glfSaltarDePagina As Short
    ''' <summary>
    ''' Set when a cargo total was printed, so the cargo name is repeated under it; cleared by
    ''' ImprimeNomeCargo.
    ''' </summary>
    Dim glfQuebrouCargo As Short
    ''' <summary>
    ''' Stack of open lotação levels, indexed by level number; slot 0 is the grand total, and each
    ''' slot holds the name and employee count of its lotação.
    ''' </summary>
    Dim glfTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest slot currently open in glfTabNiveis.
    ''' </summary>
    Dim glfIndNivel As Short
    Dim glfImprimeCabecalho As Short
    Dim glfImprimeTotal As Short
    ''' <summary>
    ''' Shared 132-column line buffer that supMontaLinha fills field by field before supImprimeLinha
    ''' prints it.
    ''' </summary>
    Dim glfLinha As String = ""


    ''' <summary>
    ''' Runs the report: selects employees, walks them alongside the lotação rows, prints each
    ''' employee's evaluations, and finishes with the pending totals; on any exit after the cursors
    ''' open, it closes them and drops the temporary work table.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim snpSelecaoFuncionario As DAORecordset
        Dim snpControleQuebra As DAORecordset
        Dim snpWork As DAORecordset

        Dim strSql As String

        ' With no start date chosen, it defaults to the reference date and the end date to one
        ' month later minus a day.
        If IsDate6(dadosSelecaoFuncionario.dtDe) = False Then
            dadosSelecaoFuncionario.dtDe = Format6(glbDtRef, "dd/mm/yyyy")
            dadosSelecaoFuncionario.dtAte = Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
        End If

        Dim strWork As String = ""


        '*** Trunca o parâmetro recebido para mostrar a máscara definida na tela GC04
        If dadosSelecaoFuncionario.cdOrganograma = Nothing Then
            ' For a Short field, Nothing compares equal to zero, so an unset organogram falls back
            ' to the principal one.
            dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
        End If
        glfMascara.Value = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

        ' Headers use the deeper of the total and page-skip levels; for example, total level 2
        ' with skip level 3 gives 3.
        glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        glfTamanhoMascara = 0
        If glfNivelCabecalho > 0 Then
            ' Measures the built lotação code at that level to get the prefix length; with no
            ' header levels it stays 0, and no lotação comparison is done.
            glfTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), glfNivelCabecalho))
        End If

        '*** Cria Tabela Work
        Dim strTabTemp As Object = "Funcionario"
        ' A temporary employee table is needed when the end date lies outside the reference month
        ' or when cedência or função filtering is asked for; otherwise the live Funcionario table
        ' is queried.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' Timer digits give the work table a name that varies between runs.
            strTabTemp = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(strTabTemp, dadosSelecaoFuncionario, False)
        End If

        strSql = "SELECT Pessoa.CdPessoa, Pessoa.NmPessoa,"
        strSql = strSql & "Funcionario.CdMatricula, Funcionario.SqContrato, "
        strSql = strSql & " Funcionario.CdLocal, CdCargo, Lotacao.cdOrganograma, "
        strSql = strSql & " Lotacao.CdLotacao "
        strSql = strSql & " FROM Funcionario, Pessoa , Lotacao "
        ' Organograms above 100 take each employee's lotação from the TMPSELECAOMATRICULAQUEBRA
        ' table (cdLotacaoQuebra), not from Funcionario.CdLocal.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            strSql = strSql & ", TMPSELECAOMATRICULAQUEBRA"
        End If
        strSql = strSql & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            strSql = strSql & " AND Lotacao.cdLotacao = cdLotacaoQuebra"
        Else
            strSql = strSql & " AND Funcionario.CdLocal = Lotacao.cdLocal"
        End If
        strSql = strSql & String.Format(" AND Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)
        '*** Gera seleção de matriculas
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' The temporary selection is filled before the query that joins it is run.
            GERATMPSELECAOMATRICULAQUEBRA(CStr(strTabTemp),
                                         dadosSelecaoFuncionario.cdOrganograma,
                                         dadosSelecaoFuncionario,
                                         False)
        End If
        strSql = strSql & funSQLSelecao(CStr(strTabTemp), dadosSelecaoFuncionario)
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            strSql = strSql & " AND cdMatriculaTMP = Funcionario.cdMatricula"
            strSql = strSql & " AND sqContratoTMP = Funcionario.sqContrato"
            ' Restricts the temporary rows to the current user's session, so selections from other
            ' users do not mix in.
            strSql = strSql & String.Format(" AND cdUsuario = {0}", glbCdUsuario)
            strSql = strSql & String.Format(" AND nrUsuario = {0}", glbNrUsuario)
        End If

        strSql = strSql & " ORDER BY"

        ' The sort must match the break logic: cargo before lotação when cargo leads, lotação
        ' before cargo when lotação leads; both flags are tested with a bitwise And.
        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
            strSql = strSql & " Funcionario.CdCargo,"
        End If
        If glfNivelCabecalho > 0 Then
            ' Sorting by lotação code lets the employee cursor move forward in the same order as
            ' the lotação cursor below.
            strSql = strSql & String.Format(" Lotacao.cdLotacao, LEFT(Lotacao.cdLotacao, {0}),", glfTamanhoMascara)
        End If
        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
            strSql = strSql & " Funcionario.CdCargo,"
        End If
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            strSql = strSql & " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato "
        Else
            strSql = strSql & " Funcionario.cdmatricula, Funcionario.sqContrato "
        End If
        ' Rewrites the table references in the finished SQL to point at the work table.
        If strTabTemp <> "Funcionario" Then
            strSql = subTabWorkFuncionarioSubstituicao(strTabTemp, strSql)
        End If

        '*** Cria Recordset com Funcionários selecionados
        If Not supCreateRecordset(strSql, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpSelecaoFuncionario) Then
            Exit Sub
            '*** Verifica se existem funcionários selecionados
        ElseIf snpSelecaoFuncionario.EOF Then
            snpSelecaoFuncionario.Close()
            supSMsgBox("Não foram selecionados registros.", vbOKOnly + vbExclamation)
            Exit Sub
        End If

        '*** Cria Recordset com Lotação
        strSql = String.Format("SELECT * FROM Lotacao WHERE Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)

        ' Only levels down to the header level are loaded, so the lotação cursor walks just the
        ' nodes that can open or close a group.
        If glfNivelCabecalho > 0 Then
            strSql = strSql & String.Format(" AND Lotacao.nrNivel <= {0}", glfNivelCabecalho)
        End If

        strSql = strSql & " ORDER BY Lotacao.CdLotacao"
        If Not supCreateRecordset(strSql, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpControleQuebra) Then Exit Sub
        '*** Verifica se existe Lotação
        If snpControleQuebra.EOF = True Then
            supSMsgBox("Não existe Lotação para Classificação.", vbOKOnly + vbExclamation)
            GoTo Finalizar_sbbButtonBar_Imprime
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        '*** Inicialização do Relatório
        If Not supInicializaRelatorio(220, "<@" & glbNomeEmpresa & "@>" & "<@" & Space(50) & "Relatório de Conferência" & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy") & "@>" & "<@" & " " & "@>") Then
            GoTo Finalizar_sbbButtonBar_Imprime
        End If

        glfLinha = Space(132)

        ' Bounds 0..glfNivelCabecalho keep one slot per level plus the grand total; at least bound
        ' 1 is allocated when there are no header levels.
        If glfNivelCabecalho > 0 Then
            VB6ArrayMethods.Redim6(glfTabNiveis, 0, glfNivelCabecalho)
        Else
            VB6ArrayMethods.Redim6(glfTabNiveis, 0, 1)
        End If
        ' Slot 0 has level 0, so the first lotação row (any deeper level) is pushed as a new open
        ' level.
        glfTabNiveis(0).Nivel = 0
        glfTabNiveis(0).cdLotacao = ""
        glfTabNiveis(0).nome = "Total Geral"
        glfTabNiveis(0).ValAtu = 0
        glfTabNiveis(0).reglidos = 0

        glfCdCargoAnterior = 0
        glfVlrTotalCargo = 0
        ' Opens the first lotação group and, with cargo breaks, the first cargo, before any
        ' employee is printed.
        Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value, snpControleQuebra)
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Analisar_Quebra_De_Cargo(snpSelecaoFuncionario("cdcargo").Value,
                                     snpControleQuebra)
        End If
        On Error GoTo 0
        While Not snpSelecaoFuncionario.EOF
            '*** Analisar e Imprimir Total 1
            If glfCdCargoAnterior <> snpSelecaoFuncionario("cdcargo").Value Then
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                    snpControleQuebra.MoveFirst()
                    Analisar_Quebra_De_Nivel(1, snpControleQuebra)
                End If
            End If

            '*** Analisar e Imprimir Total 2
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                Analisar_Quebra_De_Cargo(snpSelecaoFuncionario("cdcargo").Value,
                                         snpControleQuebra)
            End If

            ' Advances the lotação cursor until its code prefix matches the employee's, letting
            ' the level-break logic close and open groups for each row passed; with no header
            ' levels the loop is skipped.
            While Not (Left(snpSelecaoFuncionario("cdLotacao").Value, glfTamanhoMascara) = Left(snpControleQuebra("cdLotacao").Value, glfTamanhoMascara) Or glfNivelCabecalho = 0)
                snpControleQuebra.MoveNext()
                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").value,
                                         snpControleQuebra)
            End While

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                Analisar_Quebra_De_Cargo(snpSelecaoFuncionario("cdcargo").Value,
                                         snpControleQuebra)
            End If

            '*** Verifica se deve saltar pagina
            If glfNivelCabecalho > 0 Then
                ' Chr(12) is a form feed; glbSaltouPagina stops the break methods from asking for
                ' a second skip before the header is printed.
                If glfSaltarDePagina Then
                    strWork = VB6VariantMethods.Chr6(12S)
                    supImprimeLinha(strWork)
                    glbSaltouPagina = True
                    glfSaltarDePagina = False
                    glfImprimeCabecalho = True
                End If
            End If

            If glbRelatorioCancelado Then Exit While
            ' After a page skip or a closed group, a rule line and the open lotação names (and
            ' cargo name when cargo leads) are printed again.
            If glbSaltouPagina Or glfImprimeCabecalho Then
                strWork = String6(132, "-")
                supImprimeLinha(strWork)
                glfImprimeCabecalho = False

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo = 0 Then
                    '*** Imprime Nome da Lotação, não imprime cargo.
                    ImprimeNomeLotacoes(glfNivelCabecalho)
                Else
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        '*** Imprime Nome da Lotação, não imprime cargo.
                        ImprimeNomeLotacoes(glfNivelCabecalho)
                    Else
                        '*** Imprime Nome do Cargo e Nome da Lotação.
                        ImprimeNomeCargo(snpSelecaoFuncionario("cdcargo").Value,
                                         BuscaDescricao("Cargo",
                                                        CStr(snpSelecaoFuncionario("cdcargo").Value),
                                                        "cdCargo",
                                                        "dsCargo",
                                                        ""))
                        ImprimeNomeLotacoes(glfNivelCabecalho)
                    End If
                End If
            Else
                '*** Imprime Nome do Cargo
                If glfQuebrouCargo Then
                    ImprimeNomeCargo(snpSelecaoFuncionario("cdcargo").Value,
                                     BuscaDescricao("Cargo",
                                                    CStr(snpSelecaoFuncionario("cdcargo").Value),
                                                    "cdCargo",
                                                    "dsCargo",
                                                    ""))
                End If
            End If

            ' Modificações para ficar como no Siggp num relatório de 26/08/2005
            strSql = String.Format(
                    "SELECT AV_Funcionario.*, AV_Avaliacao.dsAvaliacao, AV_Resposta.dsResposta, AV_Resposta.cdFator, AV_Resposta.cdQuestao, AV_Fator.dsFator, AV_Questao.dsQuestao
                    FROM AV_Funcionario, AV_Avaliacao, AV_Resposta, AV_Fator, AV_Questao
                    WHERE (AV_Funcionario.cdMatricula = {0} AND AV_Funcionario.sqContrato = {1})
                        AND AV_Funcionario.cdAvaliacao = AV_Avaliacao.cdAvaliacao
                        AND (AV_Funcionario.cdMatricula = AV_Resposta.cdMatricula AND AV_Funcionario.cdMatricula = AV_Resposta.cdMatricula)
                        AND AV_Funcionario.dtAvaliacao = AV_Resposta.dtAvaliacao
                        AND AV_Funcionario.inRevisao = AV_Resposta.inRevisao
                        AND AV_Funcionario.dtAvaliacao BETWEEN #{2}# AND #{3}#
                        AND AV_Fator.cdAvaliacao = AV_Resposta.cdAvaliacao
                        AND AV_Fator.cdFator = AV_Resposta.cdFator
                        AND AV_Questao.cdAvaliacao = AV_Resposta.cdAvaliacao
                        AND AV_Questao.cdFator = AV_Resposta.cdFator
                        AND AV_Questao.cdQuestao = AV_Resposta.cdQuestao
                    ORDER BY AV_Funcionario.dtAvaliacao, AV_Funcionario.inRevisao,AV_Resposta.cdAvaliacao, AV_Resposta.cdFator, AV_Resposta.cdQuestao, AV_Resposta.cdAlternativa",
                    snpSelecaoFuncionario("cdMatricula").Value,
                    snpSelecaoFuncionario("Sqcontrato").Value,
                    Format6(mskDtDe.Text, "mm/dd/yyyy"),
                    Format6(mskdtAte.Text, "mm/dd/yyyy"))

            ' Reads each evaluation of this matrícula/contrato within the dates in the mask
            ' fields, with its responses, factors and questions; the dates go in as mm/dd/yyyy
            ' between # delimiters, and the sort keeps each evaluation's rows together, grouped by
            ' factor and question.
            If Not supCreateRecordset(strSql, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then GoTo TratarErro_sbbButtonBar_Imprime

            ' Track the current evaluation (date and revision) and factor, so their headers print
            ' only when they change.
            Dim sTeste As String = ""
            Dim iRevisao, icdFator, icdQuestao As Short

            sTeste = ""
            iRevisao = 0
            icdFator = 0
            icdQuestao = 0

            ' An employee without evaluations in the period prints nothing and is not counted in
            ' the totals.
            If snpWork.EOF = True Then
            Else
                ' Prints the employee's identification line, then the cargo code with the column
                ' headings.
                supMontaLinha(glfLinha, "Matrícula:", 10, "D", 3)
                supMontaLinha(glfLinha,
                              Format6(snpSelecaoFuncionario("cdMatricula").Value,
                                     "@@@@@@-@"),
                                     8, "D", 14)
                supMontaLinha(glfLinha, "/", 1, "D", 24)

                supMontaLinha(glfLinha,
                              Format6(snpSelecaoFuncionario("Sqcontrato").Value, "@@"),
                             2, "E", 26)

                supMontaLinha(glfLinha, "Nome:", 5, "D", 30)
                supMontaLinha(glfLinha, Mid$(snpSelecaoFuncionario("nmPessoa").Value, 1, 50), 50, "E", 37)

                supImprimeLinha(glfLinha)

                supMontaLinha(glfLinha, "Cargo:", 6, "D", 3)
                supMontaLinha(glfLinha,
                              Format6(snpSelecaoFuncionario("cdcargo").Value,
                                     "@@@@"),
                              4, "D", 10)

                supMontaLinha(glfLinha,
                             "Avaliação                                       Data               NGD         Pontos",
                             90, "E", 20)
                supImprimeLinha(glfLinha)

                While Not snpWork.EOF
                    ' A new evaluation starts when either its date or its revision number changes;
                    ' appending an empty string makes the comparison safe when the date is Null.
                    If (sTeste <> snpWork("dtAvaliacao").Value & "") Or iRevisao <> snpWork("inRevisao").Value Then
                        sTeste = snpWork("dtAvaliacao").Value
                        iRevisao = snpWork("inRevisao").Value

                        '*** Zera como se iniciasse uma nova avaliação
                        icdFator = 0
                        icdQuestao = 0

                        supMontaLinha(glfLinha, Mid$(snpWork("dsAvaliacao").Value, 1, 50), 50, "E", 1)
                        supMontaLinha(glfLinha,
                                      Format6(snpWork("dtAvaliacao").Value, "dd/mm/yyyy"),
                                     10, "E", 52)

                        ' Revision codes 1, 2 and 3 print as Reavaliada, Anulada and Média; any
                        ' other code leaves the column blank.
                        Select Case snpWork("inRevisao").Value
                            Case 1
                                supMontaLinha(glfLinha, "Reavaliada", 10, "E", 64)
                            Case 2
                                supMontaLinha(glfLinha, "Anulada", 10, "E", 64)
                            Case 3
                                supMontaLinha(glfLinha, "Média", 10, "E", 64)
                            Case Else
                                supMontaLinha(glfLinha, " ", 10, "E", 64)
                        End Select

                        '*** Alterado na v.5.3.5R2
                        supMontaLinha(glfLinha, Format6(snpWork("nrNotaFinal").Value, "###0.0000"), 10, "D", 80)
                        supMontaLinha(glfLinha, Format6(snpWork("nrPontos").Value, "###0.0000"), 10, "D", 95)
                        ' In analytic mode, the evaluation line is printed here, followed by a
                        ' heading line for the response column.
                        If dadosSelecaoFuncionario.inAnalitico Then
                            supImprimeLinha(glfLinha)
                            supMontaLinha(glfLinha, "Alternativa", 11, "D", 94)
                            supImprimeLinha(glfLinha)
                        End If
                    End If

                    ' Prints a factor heading once, when the first question of each factor is
                    ' reached.
                    If icdFator <> snpWork("cdFator").Value Then
                        supMontaLinha(glfLinha, snpWork("cdFator").Value, 4, "D", 6)
                        supMontaLinha(glfLinha, Mid$(snpWork("dsFator").Value, 1, 80), 80, "E", 12)
                        supImprimeLinha(glfLinha)

                        icdFator = snpWork("cdFator").Value
                    End If

                    ' Counts questions within the evaluation; the counter is reset with the factor
                    ' when a new evaluation begins.
                    icdQuestao += 1
                    supMontaLinha(glfLinha, snpWork("cdQuestao").Value, 4, "D", 16)
                    supMontaLinha(glfLinha, Mid$(snpWork("dsQuestao").Value, 1, 70), 70, "E", 22)
                    supMontaLinha(glfLinha, snpWork("dsResposta").Value, 10, "D", 95)

                    supImprimeLinha(glfLinha)

                    snpWork.MoveNext()
                End While

                ' A closing rule and a blank line separate employees, except right after a page
                ' skip.
                If Not glbSaltouPagina Then
                    strWork = String6(132, "-")
                    supImprimeLinha(strWork)
                    strWork = ""
                    supImprimeLinha(strWork)
                End If

                glfTabNiveis(snpControleQuebra("nrNivel").Value).ValAtu = glfTabNiveis(snpControleQuebra("nrNivel").Value).ValAtu
                ' The employee is counted in the slot of the current lotação row's level; roll-up
                ' to the parent levels happens when that level closes.
                glfTabNiveis(snpControleQuebra("nrNivel").Value).reglidos = glfTabNiveis(snpControleQuebra("nrNivel").Value).reglidos + 1
                glfImprimeTotal = True
            End If

            snpWork.Close()

            ' Cancellation is checked after each employee, so a half-printed employee is never
            ' left.
            If glbRelatorioCancelado Then Exit While
            snpSelecaoFuncionario.MoveNext()
        End While

        If glbRelatorioCancelado Then GoTo TratarErro_sbbButtonBar_Imprime

        ' Closes the remaining groups: with cargo breaks, the levels down to 1 first, then the
        ' last cargo total (forced by cargo 0), then every level including the grand total.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Analisar_Quebra_De_Nivel(1, snpControleQuebra)
            Analisar_Quebra_De_Cargo(0, snpControleQuebra)
            Analisar_Quebra_De_Nivel(0, snpControleQuebra)
        Else
            Analisar_Quebra_De_Nivel(0, snpControleQuebra)
        End If

        '*** Finaliza o Relatório
TratarErro_sbbButtonBar_Imprime:
        ' Reached normally, on cancellation or on an evaluation query failure; the report is
        ' finalized in each case.
        supFinalizaRelatorio()

Finalizar_sbbButtonBar_Imprime:
        ' Both cursors are open here, since the earlier exits happen before the lotação cursor
        ' exists or jump straight to this label.
        snpSelecaoFuncionario.Close()
        snpControleQuebra.Close()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        '*** Deleção da Work criada para selecao p/ substituição
        On Error Resume Next
        ' Errors are ignored from this point, so a failure to drop the work table does not break
        ' the return.
        If strTabTemp <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(CStr(strTabTemp))
        End If
    End Sub

    ''' <summary>
    ''' Prepares the selection dialog with report-specific options and round-trips the date range
    ''' between the masks and the selection object.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento

                Case "Seleciona"
                    ' Dismissed employees are excluded, and the dialog does not offer the option
                    ' to include them.
                    dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N" 'Não  mostra caixa Inclui demitidos 
                    dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N" 'Não inclui demitidos 
                    dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                    dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                    dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
                    dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
                    dadosSelecaoFuncionario.dtDe = Me.mskDtDe.Text
                    dadosSelecaoFuncionario.dtAte = Me.mskdtAte.Text
                    ' Dates edited in the dialog are copied back to the masks, which the
                    ' evaluation query reads when printing.
                    GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

                    Me.mskDtDe.Text = dadosSelecaoFuncionario.dtDe
                    Me.mskdtAte.Text = dadosSelecaoFuncionario.dtAte

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Handles a cargo change: prints the finished cargo's total, asks for a page skip when due,
    ''' and records the new cargo; a repeated cargo does nothing.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(CargoLido As Short, _
                                         snpControleQuebra As DAORecordset)
        If glfCdCargoAnterior <> CargoLido Then
            ' A cargo with no accumulated total prints no footer and leaves glfQuebrouCargo
            ' unchanged.
            If glfVlrTotalCargo > 0 Then
                glfQuebrouCargo = True

                Dim strWork As String = ""
                supImprimeLinha(strWork)

                strWork = "                   Total do Cargo "
                supImprimeLinha(strWork, "<CR>")
                strWork = String6(61, " ") & "Quantidade ==> " & Format6(glfVlrTotalCargo, "@@@@")
                supImprimeLinha(strWork)
            End If

            '*** Se não foi gerada quebra anteriormente
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And
                                        Not glbSaltouPagina Then
                ' A skip is requested when the current lotação level is at or above the skip
                ' level, or when cargo always skips a page, unless a page was just skipped.
                glfSaltarDePagina = True
            End If

            ' Remembering the cargo makes later calls with the same code no-ops, until the next
            ' change.
            glfCdCargoAnterior = CargoLido
            glfVlrTotalCargo = 0
        End If
    End Sub

    ''' <summary>
    ''' Prints the cargo header as code, a dash and description, followed by a blank line.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, _
                          ByVal parDsCargo As String)
        Dim strWork As String
        strWork = CStr(parcdCargo) & " - " & parDsCargo
        supImprimeLinha(strWork, "<N>")

        'Imprime Uma Linha de Notação
        strWork = ""
        supImprimeLinha(strWork)
        ' Clearing the flag makes the main loop print the cargo name only once per cargo break.
        glfQuebrouCargo = False

    End Sub


    ''' <summary>
    ''' Prints the names of open levels 1 to parNivel, each indented by its level number; level 2,
    ''' for example, gets two leading spaces.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim i As Short
        Dim strWork As String

        For i = 1 To parNivel
            strWork = String6(glfTabNiveis(i).Nivel, " ") & glfTabNiveis(i).nome
            supImprimeLinha(strWork, "<N>")
        Next i

        strWork = ""
        supImprimeLinha(strWork)

    End Sub


    ''' <summary>
    ''' Prints the total block for one closing level; levels deeper than nrNivelTotalizacao print
    ''' nothing and set no flags.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short, _
                                          snpControleQuebra As DAORecordset)
        Dim Linha As VB6FixedString = New VB6FixedString(43)
        Dim strWork As String

        'Procedimento Criado para Quando for Imprimir a Tabela
        'de Cargo, aqui será Imprimido o Cargo do Funcionário Anterior

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then

            '*** Verifica se deve saltar pagina
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And (Not glbSaltouPagina) Then
                ' Compares the level of the lotação row just reached, not of the closing one, to
                ' decide whether the next group starts a page.
                glfSaltarDePagina = True
            End If

            ' Forces the main loop to print the lotação header again before the next employee.
            glfImprimeCabecalho = True

            ' A blank line separates the last printed employee from the first total after it.
            If glfImprimeTotal Then
                strWork = ""
                supImprimeLinha(strWork)
                glfImprimeTotal = False
            End If

            ' Levels with no counted employees print no total block.
            If glfTabNiveis(Nivel).reglidos > 0 Then
                supImprimeLinha(glfTabNiveis(Nivel).nome)

                ' Resets the shared buffer so the label does not print over fields left by an
                ' employee line.
                glfLinha = Space(132)
                supMontaLinha(glfLinha, "Total", 5, "E", 83)

                supImprimeLinha(glfLinha)

                strWork = String6(61, " ") & "Quantidade de Funcionários ==> " & Format6(glfTabNiveis(Nivel).reglidos, "##0")
                supImprimeLinha(strWork)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills or clears one slot of glfTabNiveis: cleared slots are for levels deeper than the one
    ''' reached, filled slots take the current lotação row's code and masked name.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, _
                                            ByVal ZeraNivel As Short, _
                                            snpControleQuebra As DAORecordset)
        '*** Só vai entrar neste trecho para Quebra de Cargo
        If ZeraNivel Then
            glfTabNiveis(Nivel).Nivel = 0
            glfTabNiveis(Nivel).cdLotacao = ""
            glfTabNiveis(Nivel).nome = ""
        Else
            glfTabNiveis(Nivel).Nivel = Nivel
            glfTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            glfTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, glfMascara.Value) & "-" & snpControleQuebra("nmLotacao").Value
        End If

        ' Counters reset only for levels above 0, so this routine never wipes the grand-total
        ' counts in slot 0.
        If Nivel Then
            glfTabNiveis(Nivel).ValAtu = 0
            glfTabNiveis(Nivel).reglidos = 0

        End If
    End Sub

    ''' <summary>
    ''' Compares the level of the current lotação row with the deepest open slot, and opens,
    ''' replaces or closes groups to keep the slots equal to the path from the root to the current
    ''' lotação.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short, _
                                         snpControleQuebra As DAORecordset)

        Dim Nivel As Short
        ' Deeper level: the row is a child of the open lotação, so it is pushed without printing
        ' totals.
        If glfTabNiveis(glfIndNivel).Nivel < NivelLido Then
            '*** Chegou um nível maior do que o ultimo lido
            glfIndNivel += 1

            Inicializar_Array_De_Niveis(glfIndNivel, 0, snpControleQuebra)
            Exit Sub
        ElseIf glfTabNiveis(glfIndNivel).Nivel = NivelLido Then
            '*** Chegou um nível igual ao ultimo lido
            If glfTabNiveis(glfIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                ' Same level but a different code: the sibling's counts roll into its parent, its
                ' total prints, and the slot is reused; a same-code row changes nothing.
                glfTabNiveis(glfIndNivel - 1).ValAtu = glfTabNiveis(glfIndNivel - 1).ValAtu + glfTabNiveis(glfIndNivel).ValAtu
                glfTabNiveis(glfIndNivel - 1).reglidos = glfTabNiveis(glfIndNivel - 1).reglidos + glfTabNiveis(glfIndNivel).reglidos

                Imprimir_Totais_Por_Nivel(glfIndNivel, _
                                          snpControleQuebra)

                Inicializar_Array_De_Niveis(glfIndNivel, 0, snpControleQuebra)
                Exit Sub
            End If

        Else
            '*** Chegou um nível menor do que o ultimo lido
            For Nivel = glfIndNivel To NivelLido Step -1
                ' Closing from the deepest open level up to NivelLido; each level hands its counts
                ' to its parent before printing, and slot 0 has no parent.
                If Nivel > 0 Then
                    glfTabNiveis(Nivel - 1).ValAtu = glfTabNiveis(Nivel - 1).ValAtu + glfTabNiveis(Nivel).ValAtu
                    glfTabNiveis(Nivel - 1).reglidos = glfTabNiveis(Nivel - 1).reglidos + glfTabNiveis(Nivel).reglidos
                End If

                Imprimir_Totais_Por_Nivel(Nivel, _
                                          snpControleQuebra)

                ' Levels deeper than the one read are cleared; the slot at NivelLido is refilled
                ' with the new lotação row.
                If Nivel > NivelLido Then
                    Inicializar_Array_De_Niveis(Nivel, True, snpControleQuebra)
                Else
                    Inicializar_Array_De_Niveis(Nivel, False, snpControleQuebra)
                End If
            Next Nivel

            ' After the Step -1 loop, Nivel is NivelLido - 1, so the deepest open slot becomes
            ' NivelLido; for example, slots 1..3 open with level 1 read ends at 1, and level 0
            ' gives -1, which maps to 0.
            glfIndNivel = If(Nivel >= 0, Nivel + 1, 0)
        End If
    End Sub

    ''' <summary>
    ''' Sets the form's default properties and puts the selection dates, defaulting them when unset,
    ''' into the masks.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me.Form)

            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                ' Without a valid start date, both dates default to the last day of the reference
                ' month: start is one month after the reference minus a day, and end is the last
                ' day of that month, taken from its first day.
                dadosSelecaoFuncionario.dtDe = Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
                dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")))
            End If

            Me.mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            Me.mskdtAte.Text = dadosSelecaoFuncionario.dtAte
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the controller to its form through the base class.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.new(parForm)
    End Sub

    ''' <summary>
    ''' Form controls handled by this controller; the two masks hold the evaluation date range.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents mskdtAte As SUControls.ISUMask

End Class
