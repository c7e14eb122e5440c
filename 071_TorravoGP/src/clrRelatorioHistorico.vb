' Prints an evaluation history report for the selected employees. Each employee's evaluations in
' the chosen date range are listed, grouped by the levels of the lotação tree and optionally by
' cargo, with employee counts per level and a grand total. sbbButtonBar_OutrosEventos fills the
' shared selection object and the date masks. sbbButtonBar_Imprime then reads the employees into
' one recordset and the lotação rows into snpControleQuebra, and walks both in step. The break
' routines keep the level table locTabNiveis and the page and header flags as class state, so they
' must run in the order Imprime calls them, and FimRelatorioImprime ends every run that got past
' the employee query.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports GP
Imports Desktop
Imports DAO
Imports Dominio

Public Class clrRelatorioHistorico
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Selection criteria shared with the selection form; Form_Load, sbbButtonBar_OutrosEventos and
    ''' sbbButtonBar_Imprime all read and write its dates, so values carry across runs.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    Dim locNomeTabela As String = ""
    Dim locCancelaProcesso As Short
    Dim snpFuncionario As DAORecordset
    ''' <summary>
    ''' Cursor over the Lotacao rows of the chosen organograma, ordered by cdLotacao; Imprime
    ''' advances it and the break routines read its current row, so it must stay on the lotação that
    ''' contains the current employee.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    ''' <summary>
    ''' Edit mask of the organograma, used by Inicializar_Array_De_Niveis to format each lotação
    ''' code in its heading.
    ''' </summary>
    Dim LocMascara As New VB6FixedString(50)
    ''' <summary>
    ''' Number of leading characters of cdLotacao compared between employee rows and control rows; 0
    ''' when no level is grouped.
    ''' </summary>
    Dim locTamanhoMascara As Short
    ''' <summary>
    ''' Deepest level that gets headings or page breaks: the larger of the totalization level and
    ''' the page-break level.
    ''' </summary>
    Dim locNivelCabecalho As Short

    ''' <summary>
    ''' Cargo of the current group; Analisar_Quebra_De_Cargo compares each new cargo against it.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Set by the break routines and consumed once by the main loop, which emits a form feed and
    ''' clears it.
    ''' </summary>
    Dim locSaltarDePagina As Short
    ''' <summary>
    ''' Makes the next employee print the cargo heading when no full header is printed.
    ''' </summary>
    Dim locQuebrouCargo As Short
    ''' <summary>
    ''' One entry per level, with index 0 as the grand total; each entry's Nivel equals its index,
    ''' or 0 when cleared, and reglidos counts employees with evaluations, rolled into the parent
    ''' entry on each break.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest open level in locTabNiveis; only Analisar_Quebra_De_Nivel moves it.
    ''' </summary>
    Dim locIndNivel As Short
    ''' <summary>
    ''' Forces the dash line and the lotação or cargo names before the next employee; it is set
    ''' after a level total is printed.
    ''' </summary>
    Dim locImprimeCabecalho As Short
    ''' <summary>
    ''' True once an employee block has printed since the last total, so the next total starts with
    ''' a blank line.
    ''' </summary>
    Dim locImprimeTotal As Short
    ''' <summary>
    ''' Shared 132-column line buffer that supMontaLinha fills at fixed columns.
    ''' </summary>
    Dim locLinha As String = ""

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public WithEvents mskDtDe As ISUMask

    Public WithEvents mskdtAte As ISUMask


    ''' <summary>
    ''' Reads one description column for a numeric code. It returns an empty string when the code is
    ''' null or empty, the query cannot be opened, no row matches, or the column is null.
    ''' </summary>
    Private Function subBuscaDescricao(parTabela, parCodigo, parCampoChave, parCampoDescricao) As String
        subBuscaDescricao = ""

        If Not IsNull(parCodigo) Then
            ' Concatenating with an empty string turns the code into text, so an empty value
            ' leaves before any query is built.
            If parCodigo & "" = "" Then
                Exit Function
            End If

            Dim snpLocal As DAORecordset

            ' Val turns the code into a number before it goes into the WHERE clause, so "12abc" is
            ' searched as 12 and non-numeric text as 0.
            If Not supCreateRecordset(String.Format("SELECT {0} FROM {1} WHERE {2} = {3}", parCampoDescricao, parTabela, parCampoChave, Val(parCodigo)), _
               0, _
               glbDataBaseEmpresa, _
               glbDatabaseEmpresaODBC, _
               TipoRecordset.dbOpenSnapshot, _
               glbPlataforma, _
               snpLocal) Then
                Exit Function
            End If

            If Not snpLocal.EOF Then
                If Not IsNull(snpLocal(parCampoDescricao).Value) Then
                    subBuscaDescricao = snpLocal(parCampoDescricao).Value
                End If
            End If

            ' Closed only on the path where the recordset was opened; the earlier exits never
            ' create it.
            snpLocal.Close()
        End If
    End Function

    ''' <summary>
    ''' Builds and prints the whole report; every exit after both recordsets are open goes through
    ''' FimRelatorioImprime, so the recordsets are closed and any work table is dropped.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try

            Dim snpMovimento As DAORecordset

            ' Without a valid start date, the range defaults to glbDtRef through one month later
            ' minus a day.
            If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If

            ' An organograma of 0 means none was chosen, so the main one is used.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            LocMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' Example: a totalization level of 2 and a page-break level of 3 give a header level
            ' of 3.
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, _
                                    dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            locTamanhoMascara = 0

            If locNivelCabecalho > 0 Then
                ' The prefix length is the length of the lotação code built for the header level,
                ' so employees are sorted and matched by their ancestor at that level.
                locTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            Dim locTabelaWork As Object = "Funcionario"

            ' The Funcionario table itself is used only when the end date falls in the reference
            ' month and neither the cedência nor the função option is set; otherwise a work table
            ' is built for the selection.
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' The name comes from the timer formatted to six digits; for example, a timer of
                ' 3600.4 gives Work003600.
                locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            Dim locSQL As String

            locSQL = "SELECT Pessoa.CdPessoa" & vbNewLine & _
                     "                                 ,Pessoa.NmPessoa" & vbNewLine & _
                     "                                 ,Funcionario.CdMatricula" & vbNewLine & _
                     "                                 ,Funcionario.SqContrato" & vbNewLine & _
                     "                                 ,Funcionario.CdLocal" & vbNewLine & _
                     "                                 ,CdCargo" & vbNewLine & _
                     "                                 ,Lotacao.cdOrganograma" & vbNewLine & _
                     "                                 ,Lotacao.CdLotacao " & vbNewLine & _
                     "                            FROM Funcionario, Pessoa, Lotacao "

            ' Organogramas numbered above 100 match employees through TMPSELECAOMATRICULAQUEBRA
            ' rather than through Funcionario.CdLocal.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                locSQL = locSQL + ", TMPSELECAOMATRICULAQUEBRA"
            End If

            locSQL = locSQL & " WHERE Funcionario.CdPessoa  = Pessoa.CdPessoa"

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                locSQL = locSQL & " AND Lotacao.cdLotacao   = cdLotacaoQuebra"
            Else
                locSQL = locSQL + " AND Funcionario.CdLocal = Lotacao.cdLocal"
            End If

            locSQL = locSQL & String.Format(" AND Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Filled before the query runs, since the query joins on it.
                GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            locSQL = locSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Restricts the temporary rows to the current cdUsuario and nrUsuario, so rows
                ' belonging to other users of the same table are not joined.
                locSQL = locSQL & String.Format(" AND cdMatriculaTMP = Funcionario.cdMatricula" & vbNewLine & _
                                                "                             AND sqContratoTMP  = Funcionario.sqContrato" & vbNewLine & _
                                                "                             AND cdUsuario      = {0}" & vbNewLine & _
                                                "                             AND nrUsuario      = {1}", glbCdUsuario, glbNrUsuario)
            End If

            locSQL = locSQL + " ORDER BY "


            ' With cargo grouping, cargo comes before the lotação keys in cargo-then-lotação order
            ' and after them in lotação-then-cargo order; this sort order lets each break routine
            ' see every group once.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                locSQL = locSQL + "Funcionario.CdCargo,"
            End If

            ' The trailing comma is needed because the name or matrícula keys always follow.
            If locNivelCabecalho > 0 Then
                locSQL = locSQL + String.Format("Lotacao.cdLotacao, LEFT(Lotacao.cdLotacao, {0}), ", locTamanhoMascara)
            End If

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                locSQL = locSQL + "Funcionario.CdCargo,"
            End If

            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                locSQL = locSQL & " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato"
            Else
                locSQL = locSQL + " Funcionario.cdmatricula, Funcionario.sqContrato "
            End If

            ' When a work table is used, the finished SQL is passed with the table's name to
            ' subTabWorkFuncionarioSubstituicao, and the result replaces locSQL.
            If locTabelaWork <> "Funcionario" Then
                locSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, locSQL)
            End If


            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpMovimento) Then
                Exit Sub
            End If

            ' The employee recordset is closed here directly because FimRelatorioImprime would
            ' also close snpControleQuebra, which is not open yet.
            If snpMovimento.EOF Then
                snpMovimento.Close()
                supSMsgBox("Não foram selecionados registros.", vbExclamation)
                Exit Sub
            End If

            ' The control rows are every lotação of the organograma down to the header level, in
            ' code order, so walking forward meets each ancestor before its descendants.
            locSQL = String.Format("SELECT * " & vbNewLine & _
                                   "                         FROM Lotacao " & vbNewLine & _
                                   "                        WHERE Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)

            If locNivelCabecalho > 0 Then
                locSQL = locSQL & String.Format(" AND Lotacao.nrNivel <= {0}", locNivelCabecalho)
            End If

            locSQL = locSQL + " ORDER BY Lotacao.CdLotacao"

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpControleQuebra) Then
                Exit Sub
            End If

            ' Without lotação rows the level walk has no row to stand on, so the report stops.
            If snpControleQuebra.EOF Then
                supSMsgBox("Não existe Lotação para Classificação.", vbExclamation)
                Call FimRelatorioImprime(snpMovimento, locTabelaWork)
                Exit Sub
            End If


            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            locSQL = Space(35) & "Tabela Modelo"

            If Not supInicializaRelatorio(217, "<@" & glbNomeEmpresa & "@><@" & Space(50) & "Histórico de Avaliações@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
                Call FimRelatorioImprime(snpMovimento, locTabelaWork)
                Exit Sub
            End If

            ' The buffer holds 132 spaces so that fixed-column writes land inside the line.
            locLinha = Space(132)

            ' Entries run from 0 to the header level; with no header level the array still has
            ' entries 0 and 1, so the first level push has a slot.
            If locNivelCabecalho > 0 Then
                VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
            Else
                VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
            End If

            ' Entry 0 accumulates the grand total that is printed at the end.
            locTabNiveis(0).Nivel = 0
            locTabNiveis(0).cdLotacao = ""
            locTabNiveis(0).nome = "Total Geral"
            locTabNiveis(0).ValAtu = 0
            locTabNiveis(0).reglidos = 0

            locCdCargoAnterior = 0
            locVlrTotalCargo = 0

            ' Opens the first level from the first control row, moving locIndNivel from 0 to 1.
            Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                ' Records the first cargo so the first employee does not trigger a cargo total.
                Call Analisar_Quebra_De_Cargo(snpMovimento("cdcargo").Value)
            End If

            While Not snpMovimento.EOF

                ' In cargo-then-lotação order a new cargo restarts the lotação walk: the control
                ' cursor rewinds, and levels down to 1 are closed and reopened from the first row.
                If locCdCargoAnterior <> snpMovimento("cdcargo").Value AndAlso (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                    snpControleQuebra.MoveFirst()
                    Call Analisar_Quebra_De_Nivel(1)
                End If

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                    Call Analisar_Quebra_De_Cargo(snpMovimento("cdcargo").Value)
                End If

                ' Advances the control cursor, breaking levels at each row passed, until its code
                ' prefix matches the employee's. For example, with a prefix length of 4, an
                ' employee in 0102035 stops at the first row starting with 0102. With no header
                ' level the condition is true at once and the cursor never moves.
                While Not (Left(snpMovimento("cdLotacao").Value, locTamanhoMascara) = Left(snpControleQuebra("cdLotacao").Value, locTamanhoMascara) Or locNivelCabecalho = 0)
                    snpControleQuebra.MoveNext()
                    Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                End While

                ' In this order the cargo is checked after the lotação move, so lotação totals
                ' print before the cargo total.
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                    Call Analisar_Quebra_De_Cargo(snpMovimento("cdcargo").Value)
                End If


                If locNivelCabecalho > 0 Then
                    ' Chr(12) is a form feed; glbSaltouPagina and locImprimeCabecalho then make
                    ' the header print on the new page.
                    If locSaltarDePagina Then
                        locSQL = VB6VariantMethods.Chr6(12S)
                        Call supImprimeLinha(locSQL, "")
                        glbSaltouPagina = True
                        locSaltarDePagina = 0
                        locImprimeCabecalho = True
                    End If
                End If

                If glbRelatorioCancelado Then
                    Exit While
                End If

                ' The header prints after a page jump or a level total; in lotação-then-cargo
                ' order only the lotação names print, otherwise the cargo name comes first.
                If glbSaltouPagina Or locImprimeCabecalho Then

                    ' Imprimir Linha de Traço
                    locSQL = VB6Methods.String6(132, "-")
                    Call supImprimeLinha(locSQL, "")
                    locImprimeCabecalho = False

                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                        If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                        Else
                            Call ImprimeNomeCargo(snpMovimento("cdcargo").Value, BuscaDescricao("Cargo", snpMovimento("cdcargo").Value, "cdCargo", "dsCargo", ""))
                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                        End If
                    Else
                        Call ImprimeNomeLotacoes(locNivelCabecalho)
                    End If

                Else
                    ' No full header is due, but the cargo changed, so only the cargo heading is
                    ' printed.
                    If locQuebrouCargo Then
                        Call ImprimeNomeCargo(snpMovimento("cdcargo").Value, BuscaDescricao("Cargo", snpMovimento("cdcargo").Value, "cdCargo", "dsCargo", ""))
                    End If
                End If

                Dim snpAvaliacaoFuncionario As DAORecordset

                ' Dates come from the mask texts, not from dadosSelecaoFuncionario, and are
                ' written month-first between # signs as date literals; rows are ordered by date,
                ' then by revision.
                locSQL = String.Format("SELECT AV_Funcionario.*, AV_Avaliacao.dsAvaliacao" & vbNewLine & _
                                       "                             FROM AV_Funcionario, AV_Avaliacao" & vbNewLine & _
                                       "                            WHERE (AV_Funcionario.cdMatricula = {0}" & vbNewLine & _
                                       "                              AND AV_Funcionario.sqContrato   = {1})" & vbNewLine & _
                                       "                              AND AV_Funcionario.cdAvaliacao  = AV_Avaliacao.cdAvaliacao" & vbNewLine & _
                                       "                              AND AV_Funcionario.dtAvaliacao BETWEEN #{2}# AND " & vbNewLine & _
                                       "                                                                     #{3}#" & vbNewLine & _
                                       "                            ORDER BY AV_Funcionario.dtAvaliacao, AV_Funcionario.inRevisao", snpMovimento("cdMatricula").Value, _
                                                                                                                                       snpMovimento("Sqcontrato").Value, _
                                                                                                                                       VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0), _
                                                                                                                                       VB6Methods.Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0))


                ' A failed query ends the run here, closing the report and the shared recordsets.
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpAvaliacaoFuncionario) Then
                    Call supFinalizaRelatorio(Nothing)
                    Call FimRelatorioImprime(snpMovimento, locTabelaWork)
                    Exit Sub
                End If

                ' Employees with no evaluations in the range print nothing and are not counted.
                If Not snpAvaliacaoFuncionario.EOF Then

                    supMontaLinha(locLinha, "Matrícula:", 10, "D", 3)
                    ' Example: matrícula 1234567 is shown as 123456-7.
                    supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("cdMatricula").Value, "@@@@@@-@", 0, 0), 8, "D", 14)
                    supMontaLinha(locLinha, "/", 1, "D", 24)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("Sqcontrato").Value, "@@", 0, 0), 2, "E", 26)
                    supMontaLinha(locLinha, "Nome:", 5, "D", 30)
                    supMontaLinha(locLinha, Mid(snpMovimento("nmPessoa").Value, 1, 60), 60, "E", 37)
                    supImprimeLinha(locLinha, "")

                    supMontaLinha(locLinha, "Cargo:", 6, "D", 3)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("cdcargo").Value, "@@@@", 0, 0), 4, "D", 10)
                    supMontaLinha(locLinha, "Avaliação                                 Data         Situação                   NGD         Pontos", _
                                        110, "E", 20)

                    supImprimeLinha(locLinha, "")
                    ' Imprimir Linha de Traço
                    locSQL = VB6Methods.String6(132, "-")
                    Call supImprimeLinha(locSQL, "")

                    ' A line is assembled for every evaluation but printed only in analytical
                    ' mode; otherwise only the employee heading lines appear.
                    While Not snpAvaliacaoFuncionario.EOF
                        supMontaLinha(locLinha, Mid(snpAvaliacaoFuncionario("dsAvaliacao").Value, 1, 50), 50, "E", 3)
                        supMontaLinha(locLinha, VB6Methods.Format6(snpAvaliacaoFuncionario("dtAvaliacao").Value, "dd/mm/yyyy", 0, 0), 10, "E", 62)
                        supMontaLinha(locLinha, subBuscaDescricao("AV_SituacaoAvaliacao", snpAvaliacaoFuncionario("cdSituacaoAvaliacao").Value, "cdSituacaoAvaliacao", "dsSituacaoAvaliacao"), 18, "E", 75)
                        supMontaLinha(locLinha, VB6Methods.Format6(snpAvaliacaoFuncionario("nrNotaFinal").Value, "###0.0000", 0, 0), 10, "D", 95)
                        supMontaLinha(locLinha, VB6Methods.Format6(snpAvaliacaoFuncionario("nrPontos").Value, "###0.0000", 0, 0), 10, "D", 110)
                        If dadosSelecaoFuncionario.inAnalitico Then
                            supImprimeLinha(locLinha, "")
                        End If
                        snpAvaliacaoFuncionario.MoveNext()

                    End While


                    ' After a page jump, the closing dash line and blank line are left out.
                    If Not glbSaltouPagina Then

                        ' Imprimir Linha de Traço
                        locSQL = VB6Methods.String6(132, "-")
                        Call supImprimeLinha(locSQL, "")
                        locSQL = ""
                        Call supImprimeLinha(locSQL, "")

                    End If

                    locTabNiveis(snpControleQuebra("nrNivel").Value).ValAtu = locTabNiveis(snpControleQuebra("nrNivel").Value).ValAtu
                    ' The employee is counted at the level of the current control row; the break
                    ' routines later roll the count up to the parent levels.
                    locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
                    locImprimeTotal = True

                End If

                snpAvaliacaoFuncionario.Close()

                ' Checked again after the inner loop so a cancel leaves before moving to the next
                ' employee.
                If glbRelatorioCancelado Then Exit While

                snpMovimento.MoveNext()

            End While

            ' A cancelled run closes the report without printing the final totals.
            If glbRelatorioCancelado Then
                Call supFinalizaRelatorio(Nothing)
                Call FimRelatorioImprime(snpMovimento, locTabelaWork)
                Exit Sub
            End If


            ' The final breaks run in order: lotação levels close down to 1, then the last cargo
            ' closes (0 differs from any real cargo), then level 0 closes, which prints the grand
            ' total.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                Call Analisar_Quebra_De_Nivel(1)
                Call Analisar_Quebra_De_Cargo(0)
                Call Analisar_Quebra_De_Nivel(0)
            Else
                Call Analisar_Quebra_De_Nivel(0)
            End If


            Call supFinalizaRelatorio(Nothing)
            Call FimRelatorioImprime(snpMovimento, locTabelaWork)
            Exit Sub

        Catch Exception As Exception
            ' Errors go to supTrataErro; the Finally block restores the mouse pointer on every
            ' path.
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Closes the employee recordset passed in and snpControleQuebra, then drops the work table
    ''' when one was created; both recordsets must be open when this is called.
    ''' </summary>
    Private Sub FimRelatorioImprime(ByVal snpFuncionario As DAORecordset, ByVal LocTabelaWork As Object)
        snpFuncionario.Close()
        snpControleQuebra.Close()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Errors from here on are ignored, so a failed drop of the work table does not reach the
        ' caller.
        On Error Resume Next

        If LocTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(LocTabelaWork)
        End If
    End Sub

    ''' <summary>
    ''' Only the "Seleciona" event is handled; any other event does nothing.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    ' inMostraSelecaoDemitidos and inIncluiDemitidos are set to N, and the
                    ' cedência, função, date-range and other-screen options to S, before the
                    ' selection screen opens.
                    dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
                    dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
                    dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                    dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                    dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
                    dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
                    ' Dates go from the masks into the selection object and are read back once
                    ' Show returns, so changes made on the selection screen reach the masks.
                    dadosSelecaoFuncionario.dtDe = mskDtDe.Text
                    dadosSelecaoFuncionario.dtAte = mskdtAte.Text

                    GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

                    mskDtDe.Text = dadosSelecaoFuncionario.dtDe
                    mskdtAte.Text = dadosSelecaoFuncionario.dtAte
            End Select
        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Closes a cargo group when the cargo read differs from the current one. Its total prints only
    ''' when locVlrTotalCargo is above zero, and then the next employee is flagged to print the new
    ''' cargo heading.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True
                Dim locLinha As String = ""
                Call supImprimeLinha(locLinha, "")
                locLinha = "                   Total do Cargo "
                Call supImprimeLinha(locLinha, "<CR>")
                locLinha = VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0)
                Call supImprimeLinha(locLinha, "")
            End If

            ' A page jump is requested when the current lotação level is within the page-break
            ' level or cargo page breaks are on, unless a page was just jumped.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If

            ' The new cargo becomes current and its total starts at zero.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0

        End If

    End Sub

    ''' <summary>
    ''' Prints "code - description" with the "&lt;N&gt;" option and a blank line, then clears
    ''' locQuebrouCargo so the heading prints once per change.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
        Dim locLinha As String
        locLinha = parcdCargo & " - " & parDsCargo
        Call supImprimeLinha(locLinha, "<N>")
        locLinha = ""
        Call supImprimeLinha(locLinha, "")
        locQuebrouCargo = False
    End Sub

    ''' <summary>
    ''' Prints the open lotação headings for levels 1 to parNivel, each indented by as many spaces
    ''' as its level; entries cleared by a break print as empty lines.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim i As Short
        Dim locLinha As String

        For i = 1 To parNivel
            locLinha = VB6Methods.String6(locTabNiveis(i).Nivel, " ") & locTabNiveis(i).nome
            Call supImprimeLinha(locLinha, "<N>")
        Next

        locLinha = ""
        Call supImprimeLinha(locLinha, "")

    End Sub


    ''' <summary>
    ''' Prints the total of one level when it is within the totalization level; in that case the
    ''' header is also marked for reprinting, even if no total line is printed.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        Dim locConteudo As New VB6FixedString(43)

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then

            ' Uses the level of the current control row, so the page jump depends on where the
            ' cursor stands when the break happens.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If

            locImprimeCabecalho = True

            If locImprimeTotal Then
                Dim locLinha As String
                locLinha = ""
                Call supImprimeLinha(locLinha, "")
                locImprimeTotal = False
            End If

            ' Levels with no counted employees print no total lines.
            If locTabNiveis(Nivel).reglidos > 0 Then
                Call supImprimeLinha(locTabNiveis(Nivel).nome, "")

                ' locLinha here is the class buffer, since the local of the same name above is
                ' scoped to its If block.
                locLinha = Space(132)
                supMontaLinha(locLinha, "Total", 5, "E", 83)
                supImprimeLinha(locLinha, "")

                Dim locLin As String
                locLin = VB6Methods.String6(61, " ") & "Quantidade de Funcionários ==> " & VB6Methods.Format6(locTabNiveis(Nivel).reglidos, "##0", 0, 0)
                Call supImprimeLinha(locLin, "")

            End If
        End If
    End Sub


    ''' <summary>
    ''' With ZeraNivel the entry's level, code and name are cleared. Otherwise the entry takes its
    ''' index as Nivel and the current control row's code and name, with the code edited by
    ''' LocMascara and joined to the name by a dash.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara.Value) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        ' Counters are reset for every level except 0, so the grand total keeps accumulating.
        If Nivel Then
            locTabNiveis(Nivel).ValAtu = 0
            locTabNiveis(Nivel).reglidos = 0
        End If
    End Sub

    ''' <summary>
    ''' Keeps locTabNiveis in step with the control cursor for a row at level NivelLido: a deeper
    ''' row opens one level, a row at the same level with another code closes and reopens that
    ''' level, and a shallower row closes every level from the current one up to it.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim i As Short

        ' A deeper row pushes exactly one level, filled from the current control row.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Call Inicializar_Array_De_Niveis(locIndNivel, False)
            Exit Sub
        End If

        ' Same level with the same code changes nothing, so repeated calls for one lotação are
        ' harmless.
        If locTabNiveis(locIndNivel).Nivel = NivelLido Then
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                locTabNiveis(locIndNivel - 1).ValAtu += locTabNiveis(locIndNivel).ValAtu
                locTabNiveis(locIndNivel - 1).reglidos += locTabNiveis(locIndNivel).reglidos
                Call Imprimir_Totais_Por_Nivel(locIndNivel)
                Call Inicializar_Array_De_Niveis(locIndNivel, False)
            Else
                Exit Sub
            End If
        Else
            ' Example: with locIndNivel 3 and NivelLido 1, levels 3, 2 and 1 are added into their
            ' parents and their totals printed; levels 3 and 2 are cleared and level 1 is refilled
            ' from the current row.
            For i = locIndNivel To NivelLido Step -1
                If i > 0 Then
                    locTabNiveis(i - 1).ValAtu += locTabNiveis(i).ValAtu
                    locTabNiveis(i - 1).reglidos += locTabNiveis(i).reglidos
                End If
                Call Imprimir_Totais_Por_Nivel(i)
                If i > NivelLido Then
                    Call Inicializar_Array_De_Niveis(i, True)
                Else
                    Call Inicializar_Array_De_Niveis(i, False)
                End If
            Next
            ' After the loop, i is NivelLido minus 1, so locIndNivel becomes NivelLido, or 0 when
            ' NivelLido is 0 and i ends at -1.
            locIndNivel = If(i >= 0, i + 1, 0)
        End If
    End Sub

    Public Overloads Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            ' Without a valid start date, dtDe becomes glbDtRef plus one month minus one day, and
            ' dtAte becomes the last day of dtDe's month.
            If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
                ' Takes the first day of dtDe's month, adds a month and subtracts a day, which
                ' gives that month's last day.
                dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)))
            End If

            ' The masks show the selection dates so that Imprime's evaluation query, which reads
            ' the masks, uses them.
            mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            mskdtAte.Text = dadosSelecaoFuncionario.dtAte

        Catch Exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(ByVal parForm As ISUForm)
        ' Passes the form to SUControlador.
        MyBase.New(parForm)
    End Sub
End Class
