' Prints a per-employee listing of the FichaFinanceira entry chosen by fixed calculation-type and
' item codes, grouped by branch, union, lotação hierarchy and optionally cargo, and ends each
' branch with a summary of union totals. sbbButtonBar_Imprime opens the branch, union, lotação and
' employee recordsets in nested order. For each branch it rescans the employee rows and walks the
' ordered lotação recordset forward in step with them. Analisar_Quebra_De_Nivel and
' Analisar_Quebra_De_Cargo detect group changes and print totals through shared form fields.
' locTabNiveis keeps one accumulator per lotação level and locTotFilial one per union, and
' dadosSelecaoFuncionario carries the criteria chosen in frmSeleciona.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Public Class frmContribuicaoSindical

    ''' <summary>
    ''' Selection criteria shared with frmSeleciona; its dates, organogram, level numbers and cargo
    ''' options shape the queries and the break logic of the report.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona

    ''' <summary>
    ''' Cargo code of the previous employee row; a mismatch with the current row is what
    ''' Analisar_Quebra_De_Cargo treats as a cargo break.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Quantity shown in the cargo total line; that line prints only when the value is above zero,
    ''' and the value is reset to zero on every cargo change.
    ''' </summary>
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Request for a form feed before the next employee line; union, cargo and level breaks set it,
    ''' and it is cleared when the page break is printed.
    ''' </summary>
    Dim locSaltarDePagina As Short
    ''' <summary>
    ''' Set when a cargo total has just been printed so the next employee line is preceded by the
    ''' cargo name; ImprimeNomeCargo clears it.
    ''' </summary>
    Dim locQuebrouCargo As Short
    ''' <summary>
    ''' Union code of the previous employee row in the current branch; it is zero at the start of
    ''' each branch, so the first row with a nonzero union code counts as a union change.
    ''' </summary>
    Dim loccdSindicatoAnterior As Short
    ''' <summary>
    ''' Lotação rows ordered by code, used as a forward-only cursor that follows the employee rows
    ''' so that each row passed opens or closes a level group.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    Dim snpFilial As DAORecordset
    ''' <summary>
    ''' One accumulator per lotação level, indexed by nrNivel, with slot 0 as the grand total;
    ''' Valor(1) sums the base, Valor(2) the monthly value and Valor(3) counts rows, while reglidos
    ''' is the row count tested before a total is printed.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Union totals for the current branch: the last element accumulates the union being printed,
    ''' and element 0 is reused for the branch total in the summary.
    ''' </summary>
    Dim locTotFilial() As GlbTotais
    ''' <summary>
    ''' Index of the deepest open slot in locTabNiveis; Analisar_Quebra_De_Nivel moves it up and
    ''' down as the cursor changes level.
    ''' </summary>
    Dim locIndNivel As Short
    Dim LocMascara As String
    ''' <summary>
    ''' Nonzero after an employee has been counted, so the next level total is preceded by one blank
    ''' line.
    ''' </summary>
    Dim locImprimeTotal As Short
    ''' <summary>
    ''' Request to print the lotação heading, and the cargo name when cargo is the outer group,
    ''' before the next employee line.
    ''' </summary>
    Dim locImprimeCabecalho As Short
    ''' <summary>
    ''' Prefix length of cdLotacao that identifies a lotação at the heading level; it is zero when
    ''' there are no heading levels.
    ''' </summary>
    Dim LocTamanhoMascara As Short
    ''' <summary>
    ''' Deepest level that is headed or totalled: the larger of the totalization level and the
    ''' page-break level.
    ''' </summary>
    Dim locNivelCabecalho As Short

    Dim SnpRelatorio As DAORecordset
    Dim snpSindicato As DAORecordset

    ''' <summary>
    ''' Closes a cargo group when CargoLido differs from the previous cargo. It prints the cargo
    ''' total when the quantity is positive, may request a page break, then records the new cargo
    ''' and restarts the quantity. Calling it with 0 at the end of a branch flushes the last group
    ''' whenever the last cargo code is nonzero.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True

                supImprimeLinha("", "")

                ' Clearing this stops Imprimir_Totais_Por_Nivel from adding a second blank line
                ' before the next level total, because one was just printed.
                locImprimeTotal = 0
                supImprimeLinha("                   Total do Cargo ", "<CR>")
                supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0), "")

            End If

            ' A page break is requested when the cursor's nrNivel is not greater than the
            ' page-break level, or when the option for one page per cargo is on, unless a page
            ' break has just occurred.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            ' The new cargo becomes the reference even when no total was printed, so the first
            ' call of a pass only primes the value.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0

        End If

    End Sub

    ''' <summary>
    ''' Moves the level accumulators to the level of the current snpControleQuebra row. Going deeper
    ''' opens one new slot from that row. Staying at the same level with a new lotação closes the
    ''' slot into its parent, prints it and reopens it. Going shallower closes every slot from the
    ''' deepest up to NivelLido. Each close adds reglidos and every Valor into the slot above, so
    ''' totals cascade up to slot 0.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

        Dim Cont01 As Short
        Dim Cont02 As Short

        ' Deeper level: the next slot is opened with the current row. Only one slot is added per
        ' call, whatever the value of NivelLido.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel = locIndNivel + 1

            Call Inicializar_Array_De_Niveis(locIndNivel, 0)
            Exit Sub
        End If

        If locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' Same level but a different lotação code means a sibling group starts, so the
            ' finished one is rolled up and printed.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                For Cont02 = LBound6(locTabNiveis(locIndNivel - 1).Valor, 1) To UBound6(locTabNiveis(locIndNivel - 1).Valor, 1)
                    locTabNiveis(locIndNivel - 1).Valor(Cont02) = locTabNiveis(locIndNivel - 1).Valor(Cont02) + locTabNiveis(locIndNivel).Valor(Cont02)
                Next Cont02
                Call Imprimir_Totais_Por_Nivel(locIndNivel)
                Call Inicializar_Array_De_Niveis(locIndNivel, 0)
                Exit Sub
            End If
        Else
            ' Shallower level: with locIndNivel 3 and NivelLido 1, slots 3 and 2 are added to
            ' their parents, printed and blanked, then slot 1 is added to slot 0, printed and
            ' reopened from the current row.
            For Cont01 = locIndNivel To NivelLido Step -1

                ' Slot 0 has no parent, so when NivelLido is 0 the grand total is printed without
                ' being added anywhere.
                If Cont01 > 0 Then
                    locTabNiveis(Cont01 - 1).reglidos = locTabNiveis(Cont01 - 1).reglidos + locTabNiveis(Cont01).reglidos
                    For Cont02 = LBound6(locTabNiveis(Cont01 - 1).Valor, 1) To UBound6(locTabNiveis(Cont01 - 1).Valor, 1)
                        locTabNiveis(Cont01 - 1).Valor(Cont02) = locTabNiveis(Cont01 - 1).Valor(Cont02) + locTabNiveis(Cont01).Valor(Cont02)
                    Next Cont02
                End If

                Call Imprimir_Totais_Por_Nivel(Cont01)

                ' Slots deeper than NivelLido are blanked (Nivel 0, no name), and
                ' ImprimeNomeLotacoes prints those as empty lines; the slot at NivelLido is
                ' reopened from the current row.
                If Cont01 > NivelLido Then
                    Call Inicializar_Array_De_Niveis(Cont01, True)
                Else
                    Call Inicializar_Array_De_Niveis(Cont01, 0)
                End If
            Next Cont01
            ' When the loop runs down to NivelLido, Cont01 ends at NivelLido - 1, so locIndNivel
            ' becomes NivelLido, including 0 when the grand total was closed.
            locIndNivel = If(Cont01 >= 0, Cont01 + 1, 0)
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Routes the button-bar events that have no dedicated handler; only Seleciona is acted on, and
    ''' any error is shown as a translated message.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            Select Case parEvento
                Case "Seleciona" : cmdSeleciona_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Filial lookup; when an item is picked, its code is copied in and a Tab moves focus
    ''' on, so the field's Leave handler validates it and fills the description.
    ''' </summary>
    Private Sub mskcdFilial_ButtonClick() Handles mskcdFilial.ButtonClick

        Try
            Call ConsultaTabela("Filial", "")
            Call supVoltaCampo(mskcdFilial)
            If glbItemSelect <> "" Then
                mskcdFilial.Text = glbItemSelect
                Call SendKeys("{TAB}", False)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Same lookup flow as the branch field, for the Sindicato table.
    ''' </summary>
    Private Sub mskcdSindicato_ButtonClick() Handles mskcdSindicato.ButtonClick

        Try
            Call ConsultaTabela("Sindicato", "")
            Call supVoltaCampo(mskcdSindicato)
            If glbItemSelect <> "" Then
                mskcdSindicato.Text = glbItemSelect

                Call SendKeys("{TAB}", False)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds and prints the report. It checks the date, settles the organogram, mask and heading
    ''' level, and opens the branch, union, lotação and employee recordsets in nested order. It then
    ''' runs the branch loop and closes the recordsets innermost first.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim Texto As String
        Dim LinhaImprimir As String

        Texto = "" : LinhaImprimir = ""

        ' Comparing yyyy/mm strings orders them like the months they hold, because the year comes
        ' first and both parts have fixed width; a final date after the reference month stops the
        ' report.
        If Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
            Call supSMsgBox("Data não pode ser maior que " & glbDtRef & " (" & dadosSelecaoFuncionario.dtAte & ").", 48)
            Call supVoltaCampo(sbbButtonBar)
            Exit Sub
        End If

        ' Zero means no organogram was chosen, so the main one is used.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' For example, a totalization level of 2 and a page-break level of 3 give 3, so headings
        ' list levels 1 to 3 and the lotação query keeps levels up to 3.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            ' Length of the lotação code built for the heading level; employee and lotação codes
            ' are later compared on this many leading characters.
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        '--
        '-- Organizando os filiais
        '--
        glbSQL = "SELECT Filial.cdFilial, Filial.nmFilial FROM Filial"
        ' Val yields 0 for a blank or non-numeric field, which leaves every branch selected.
        If Val(mskcdFilial.Text) > 0 Then
            glbSQL = glbSQL & " WHERE Filial.cdFilial = " & Val(mskcdFilial.Text)
        End If
        glbSQL = glbSQL & " ORDER BY cdFilial, nmFilial "

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFilial) Then
            Exit Sub
        End If
        ' With no branch the report stops here and only the branch recordset is closed at the end.
        If snpFilial.EOF Then
            supSMsgBox("Não existem Filiais para impressão.", 48)
        Else

            '--
            '-- Organizando os sindicatos
            '--
            glbSQL = "SELECT Sindicato.cdSindicato, Sindicato.dsSindicato FROM Sindicato"
            If Val(mskcdSindicato.Text) > 0 Then
                glbSQL = glbSQL & " WHERE Sindicato.cdSindicato = " & Val(mskcdSindicato.Text)
            End If
            glbSQL = glbSQL & " ORDER BY cdSindicato "

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpSindicato) Then
                Exit Sub
            End If
            If snpSindicato.EOF Then
                supSMsgBox("Não existem Sindicatos para impressão.", 48)
            Else

                ' Only lotações down to the heading level are needed. Ordering by code lets the
                ' break cursor move forward alongside the employee rows, which are sorted by the
                ' same code prefix.
                glbSQL = "SELECT * FROM Lotacao WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                If locNivelCabecalho > 0 Then
                    glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
                End If
                glbSQL = glbSQL & " ORDER BY Lotacao.CdLotacao"
                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, _
                snpControleQuebra) Then Exit Sub

                If snpControleQuebra.EOF Then
                    supSMsgBox("Não existe Lotação para classificação.", 48)
                Else

                    Dim sNomeTabWorkFunc As Object

                    sNomeTabWorkFunc = "Funcionario"

                    ' A separate work table is built when the final month differs from the
                    ' reference month or the cedência or função option is on; otherwise the
                    ' Funcionario table is queried directly.
                    If ((Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0))) _
                        Or dadosSelecaoFuncionario.inCedencia _
                        Or dadosSelecaoFuncionario.inFuncao Then

                        ' The name comes from the Timer value padded to six digits, and the table
                        ' is dropped in the cleanup block after printing.
                        sNomeTabWorkFunc = "Work" & Format6(Timer6(), "000000", 0, 0)
                        Call subTabWorkFuncionarioCriacao(sNomeTabWorkFunc, dadosSelecaoFuncionario, False, False, False)

                    End If

                    glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, Pessoa.nrCarteiraProf,"
                    glbSQL = glbSQL & " Pessoa.nrSerieCarteiraProf, Pessoa.sgEstadoCarteira, Pessoa.nrPIS,"
                    glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato,"
                    glbSQL = glbSQL & " Funcionario.CdFilial, Funcionario.cdSindicato,"
                    glbSQL = glbSQL & " Funcionario.CdLocal, Funcionario.dtAdmissao,"
                    glbSQL = glbSQL & " Lotacao.cdLotacao, Cargo.cdCargo, Cargo.dsCargo,"
                    glbSQL = glbSQL & " FichaFinanceira.vlBaseCalculo, FichaFinanceira.vlMensal"
                    ' Heading prefix of the lotação code; it is the same expression used in the
                    ' ORDER BY.
                    If locNivelCabecalho > 0 Then
                        glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
                    End If

                    ' Above 100 the lotação comes from the temporary break table instead of the
                    ' employee's cdLocal; the same test is repeated for the FROM list, the joins
                    ' and the closing parenthesis.
                    If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                        glbSQL = glbSQL & ", cdLotacaoQuebra "
                    End If

                    glbSQL = glbSQL & " FROM Pessoa, Funcionario, Cargo, Lotacao, FichaFinanceira"


                    If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                        glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
                    End If

                    glbSQL = glbSQL & " WHERE "

                    '-- Buscando os funcionários que trabalharam no período de quebra
                    dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
                    ' The selection filter, built after dismissed employees were excluded above,
                    ' is appended right after WHERE without its first four characters.
                    glbSQL = glbSQL & Mid$(funSQLSelecao(sNomeTabWorkFunc, dadosSelecaoFuncionario), 5)

                    If Val(mskcdFilial.Text) > 0 Then
                        glbSQL = glbSQL & " AND Funcionario.cdFilial = " & Val(mskcdFilial.Text)
                    End If

                    If Val(mskcdSindicato.Text) > 0 Then
                        glbSQL = glbSQL & " AND Funcionario.cdSindicato = " & Val(mskcdSindicato.Text)
                    End If

                    glbSQL = glbSQL & " AND (Pessoa.CdPessoa = Funcionario.CdPessoa)"
                    glbSQL = glbSQL & " AND (Cargo.cdCargo = Funcionario.cdCargo)"
                    ' This parenthesis is left open. The cdLocal join closes it for organograms up
                    ' to 100; otherwise a closing parenthesis is appended after the
                    ' FichaFinanceira conditions.
                    glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma


                    If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                        ' The temporary table is filled before the query runs; its rows are
                        ' matched by matricula and contract and limited to the current cdUsuario
                        ' and nrUsuario.
                        Call GERATMPSELECAOMATRICULAQUEBRA(sNomeTabWorkFunc, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
                    End If

                    If dadosSelecaoFuncionario.cdOrganograma > 100 Then

                        glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
                        glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"
                        glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
                        glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario

                    End If


                    If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                        glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
                    Else
                        glbSQL = glbSQL & "  And Lotacao.cdLocal = Funcionario.CdLocal)"
                    End If


                    ' Payroll rows of each employee for the competence date dtDe, restricted to
                    ' fixed calculation-type and item codes; the double parenthesis opened here
                    ' closes after the item code.
                    glbSQL = glbSQL & " AND ((FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
                    glbSQL = glbSQL & "   AND  FichaFinanceira.sqContrato = Funcionario.sqContrato)"

                    ' The #mm/dd/yyyy# literal is the month-first date form that Access SQL
                    ' expects.
                    glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia = #" & Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#"

                    glbSQL = glbSQL & " AND FichaFinanceira.tpCalculo = 9"
                    glbSQL = glbSQL & " AND FichaFinanceira.cdVerba = 1009)"


                    If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                        glbSQL = glbSQL & ")"
                    End If

                    ' The main loop depends on this order. Branch comes first because each branch
                    ' pass skips other branches' rows. Union comes next because a union change is
                    ' found by comparison with the previous row. Cargo and the lotação prefix
                    ' follow in the chosen sequence, so each group's rows arrive together.
                    glbSQL = glbSQL & " ORDER BY Funcionario.cdFilial, Funcionario.cdSindicato,"
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                        glbSQL = glbSQL & " Funcionario.CdCargo,"
                    End If
                    If locNivelCabecalho > 0 Then
                        glbSQL = glbSQL & " left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
                    End If
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        glbSQL = glbSQL & " Funcionario.CdCargo,"
                    End If
                    If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                        glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato"
                    Else
                        glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
                    End If

                    ' Redirects the query from Funcionario to the work table when one was created.
                    If sNomeTabWorkFunc <> "Funcionario" Then
                        glbSQL = subTabWorkFuncionarioSubstituicao(sNomeTabWorkFunc, glbSQL)
                    End If

                    If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, SnpRelatorio) Then Exit Sub

                    ' No rows still reaches the cleanup block, so the work table is dropped.
                    If SnpRelatorio.EOF Then
                        supSMsgBox("Não existem dados para impressão.", 48)
                    Else

                        ' On failure control jumps to the cleanup block and skips
                        ' supFinalizaRelatorio.
                        If Not supInicializaRelatorio(104, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                            GoTo Final_Programa
                        End If

                        ' One slot per level from 0 to the heading level, or slots 0 and 1 when
                        ' there are no heading levels.
                        If locNivelCabecalho > 0 Then
                            Redim6(locTabNiveis, 0, locNivelCabecalho)
                        Else
                            Redim6(locTabNiveis, 0, 1)
                        End If
                        ' Slot 0 is the grand total for the whole run and is printed as Total
                        ' Geral.
                        locTabNiveis(0).Nivel = 0
                        locTabNiveis(0).cdLotacao = ""
                        locTabNiveis(0).nome = "Total Geral"
                        locTabNiveis(0).Valor(1) = 0
                        locTabNiveis(0).Valor(2) = 0
                        locTabNiveis(0).Valor(3) = 0
                        locTabNiveis(0).reglidos = 0

                        Redim6(locTotFilial, 0, 0)

                        Dim sLinha As String


                        Dim contLin As Short

                        ' Each branch makes a full pass over the employee recordset and handles
                        ' only its own rows.
                        Do While Not snpFilial.EOF

                            If glbRelatorioCancelado Then Exit Do


                            ' Union totals restart per branch. Element 0 is kept for the branch
                            ' total, and element 1 is opened with the first union's code and name,
                            ' which the first counted employee overwrites.
                            Redim6(locTotFilial, 0, 0)

                            snpSindicato.MoveFirst()
                            ' Resetting the previous union and cargo makes the first row of the
                            ' branch start new union and cargo groups.
                            loccdSindicatoAnterior = 0

                            RedimPreserve6(locTotFilial, 0, UBound6(locTotFilial, 1) + 1)

                            locTotFilial(UBound6(locTotFilial, 1)).Nivel = snpSindicato("cdSindicato").Value
                            locTotFilial(UBound6(locTotFilial, 1)).nome = snpSindicato("DsSindicato").Value
                            locTotFilial(UBound6(locTotFilial, 1)).Valor(1) = 0
                            locTotFilial(UBound6(locTotFilial, 1)).Valor(2) = 0
                            locTotFilial(UBound6(locTotFilial, 1)).Valor(3) = 0

                            locCdCargoAnterior = 0
                            locVlrTotalCargo = 0

                            ' The first employee of the branch always gets a lotação heading.
                            locImprimeCabecalho = True

                            snpControleQuebra.MoveFirst()
                            ' Reopens the level slots at the first lotação row for this branch.
                            Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                ' Primes the previous cargo from the current employee row before
                                ' the pass starts.
                                Call Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                            End If


                            SnpRelatorio.MoveFirst()

                            Do While Not SnpRelatorio.EOF


                                ' Rows of other branches go straight to the MoveNext at the end of
                                ' the loop.
                                If SnpRelatorio("cdFilial").Value <> snpFilial("cdFilial").Value Then
                                    GoTo Proximo_Funcionario
                                End If

                                ' On a union change the lotação cursor is rewound and the previous
                                ' union's total is printed; nothing prints when it counted no
                                ' rows, as for a branch's first row. The level break then runs for
                                ' level 1 at the first lotação row.
                                If loccdSindicatoAnterior <> SnpRelatorio("cdSindicato").Value Then

                                    snpControleQuebra.MoveFirst()

                                    loccdSindicatoAnterior = SnpRelatorio("cdSindicato").Value

                                    Call ImprimeTotalSindicato()

                                    Call Analisar_Quebra_De_Nivel(1)

                                End If

                                'Mudou o cargo na quebra de lotação
                                If locCdCargoAnterior <> SnpRelatorio("cdCargo").Value Then
                                    ' With cargo sorted before lotação, the lotação order restarts
                                    ' within each cargo, so the cursor is rewound and the level
                                    ' break run as for a union change.
                                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                                        snpControleQuebra.MoveFirst()
                                        Call Analisar_Quebra_De_Nivel(1)
                                    End If

                                End If

                                ' With lotação before cargo, the cargo group sits inside the
                                ' lotação group, so its total is printed before the cursor
                                ' advances and closes lotações.
                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                    Call Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                                End If

                                ' Advances the lotação cursor until its code prefix matches the
                                ' employee's, running the level break for every row passed. With a
                                ' prefix length of 4, an employee coded 0102… stops the cursor at
                                ' the first lotação starting with 0102. With no heading levels
                                ' there is no advance.
                                Do While Not (Strings.Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Strings.Left(SnpRelatorio("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0)
                                    snpControleQuebra.MoveNext()
                                    Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                                Loop


                                snpSindicato.MoveFirst()

                                ' Scans the union list for the employee's union code, stopping at
                                ' the match or at the end of the list.
                                Do While Not snpSindicato("cdSindicato").Value = SnpRelatorio("cdSindicato").Value

                                    If SnpRelatorio("cdSindicato").Value = snpSindicato("cdSindicato").Value Then

                                        Call ImprimeTotalSindicato()

                                        loccdSindicatoAnterior = SnpRelatorio("cdSindicato").Value
                                        locTotFilial(UBound6(locTotFilial, 1)).Nivel = SnpRelatorio("cdSindicato").Value
                                        locTotFilial(UBound6(locTotFilial, 1)).nome = BuscaDescricao("Sindicato", (SnpRelatorio("cdSindicato").Value), "cdSindicato", "dsSindicato", "")

                                        Exit Do

                                    End If

                                    snpSindicato.MoveNext()

                                    If snpSindicato.EOF Then
                                        Exit Do
                                    End If

                                Loop

                                ' Imprimir_Totais_Por_Nivel reads the union name from whichever
                                ' row this cursor is on.
                                snpSindicato.MoveFirst()

                                ' With cargo before lotação, the cargo total comes after the
                                ' lotação totals closed above, so inner groups' totals print ahead
                                ' of outer ones.
                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                                    Call Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                                End If

                                ' A cancel stops this branch pass and then the branch loop at its
                                ' next check.
                                If glbRelatorioCancelado Then Exit Do

                                ' When glbLinhasRestantes drops below 4, a form feed (character
                                ' 12) is sent, and the flags make the page heading and lotação
                                ' heading print before the employee line.
                                If glbLinhasRestantes < 4 Then

                                    sLinha = Chr6(12S)
                                    supImprimeLinha(sLinha, "")

                                    glbSaltouPagina = True
                                    locSaltarDePagina = False
                                    locImprimeCabecalho = True

                                End If

                                ' A break requested by a union, cargo or level break is applied
                                ' here, before the next employee line.
                                If locSaltarDePagina Then

                                    sLinha = Chr6(12S)
                                    supImprimeLinha(sLinha, "")

                                    glbSaltouPagina = True
                                    locSaltarDePagina = False
                                    locImprimeCabecalho = True

                                End If

                                If glbSaltouPagina Or locImprimeCabecalho Then

                                    ' A heading needs the lotação lines plus three more; when
                                    ' glbLinhasRestantes is below that, a form feed is sent first.
                                    If locImprimeCabecalho And glbLinhasRestantes < locNivelCabecalho + 3 Then
                                        sLinha = Chr6(12S)
                                        supImprimeLinha(sLinha, "")
                                    End If

                                    ' The full page heading with branch, union and column titles
                                    ' prints only after a page break.
                                    If glbSaltouPagina Then

                                        sLinha = String6(132, "-")
                                        supImprimeLinha(sLinha, "")

                                        Texto = "Filial: " & Trim(snpFilial("NmFilial").Value)
                                        LinhaImprimir = Space(132)
                                        supMontaLinha(LinhaImprimir, Texto, Len6(Texto), "E", (132 - Len6(Texto)) \ 2)
                                        supImprimeLinha(LinhaImprimir, "")


                                        Texto = "Sindicato: " & Trim(BuscaDescricao("Sindicato", SnpRelatorio("cdSindicato").Value, "cdSindicato", "dsSindicato", ""))
                                        LinhaImprimir = Space(132)
                                        supMontaLinha(LinhaImprimir, Texto, Len6(Texto), "E", (132 - Len6(Texto)) \ 2)
                                        supImprimeLinha(LinhaImprimir, "")

                                        sLinha = String6(132, "-")
                                        supImprimeLinha(sLinha, "")

                                        LinhaImprimir = Space(132)
                                        supMontaLinha(LinhaImprimir, "ORDEM", 5, "E", 1)
                                        supMontaLinha(LinhaImprimir, "NOME", 4, "E", 7)
                                        supMontaLinha(LinhaImprimir, "CTPS", 8, "E", 43)
                                        supMontaLinha(LinhaImprimir, "PIS", 3, "E", 62)
                                        supMontaLinha(LinhaImprimir, "CARGO", 5, "E", 75)
                                        supMontaLinha(LinhaImprimir, "BASE DO SALÁRIO", 15, "D", 102)
                                        supMontaLinha(LinhaImprimir, "CONTRIBUIÇÃO", 14, "D", 119)
                                        supImprimeLinha(LinhaImprimir, "")

                                    End If

                                End If

                                If glbSaltouPagina Or locImprimeCabecalho Then

                                    locImprimeCabecalho = False
                                    ' On the same page, a new heading is separated from the
                                    ' previous lines by one blank line.
                                    If glbSaltouPagina = 0 Then
                                        sLinha = ""
                                        supImprimeLinha(sLinha, "")
                                    End If

                                    ' Heading content follows the sort order: lotação names only,
                                    ' or the cargo name followed by the lotação names when cargo
                                    ' is the outer group.
                                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                        If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                                        Else
                                            Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, SnpRelatorio("dsCargo").Value)
                                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                                        End If

                                    Else
                                        Call ImprimeNomeLotacoes(locNivelCabecalho)
                                    End If
                                ElseIf locQuebrouCargo Then
                                    Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, SnpRelatorio("dsCargo").Value)
                                End If

                                ' Detail lines appear only in analytic mode; totals accumulate
                                ' either way.
                                If dadosSelecaoFuncionario.inAnalitico Then

                                    ' contLin is the order number printed in the first column; the
                                    ' summary loop below also uses it as its counter.
                                    contLin = contLin + 1

                                    LinhaImprimir = Space(132)
                                    supMontaLinha(LinhaImprimir, Format6(contLin, "00000", 0, 0), 5, "E", 1)
                                    supMontaLinha(LinhaImprimir, SnpRelatorio("nmFuncionario").Value, 35, "E", 7)
                                    ' CTPS shows number, series and the first two characters of
                                    ' the state, joined by hyphens.
                                    supMontaLinha(LinhaImprimir, Format6(LimpaDados(SnpRelatorio("NrCarteiraProf").Value, 2), "00000000", 0, 0) & "-" & Format6(LimpaDados(SnpRelatorio("nrseriecarteiraprof").Value, 0), "00000", 0, 0) & "-" & Strings.Left("" & SnpRelatorio("sgEstadoCarteira").Value, 2), 17, "E", 43)
                                    supMontaLinha(LinhaImprimir, Format6(Format6(SnpRelatorio("nrPis").Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0), 11, "E", 62)

                                    supMontaLinha(LinhaImprimir, Mid$(SnpRelatorio("dsCargo").Value, 1, 25), 25, "E", 75)
                                    supMontaLinha(LinhaImprimir, Format6(SnpRelatorio("vlBaseCalculo").Value, "###,###,##0.00", 0, 0), 14, "D", 103)
                                    supMontaLinha(LinhaImprimir, Format6(SnpRelatorio("VlMensal").Value, "######,##0.00", 0, 0), 13, "D", 120)
                                    supImprimeLinha(LinhaImprimir, "")

                                End If


                                ' Each employee is counted in the slot of the level the cursor
                                ' stands on and in the current union element; level amounts reach
                                ' upper slots only when Analisar_Quebra_De_Nivel closes groups.
                                locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos = locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos + 1
                                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(1) = locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(1) + SnpRelatorio("vlBaseCalculo").Value
                                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(2) = locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(2) + SnpRelatorio("VlMensal").Value
                                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(3) = locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(3) + 1

                                ' Union code and name are refreshed on every row, so the element
                                ' carries the union it accumulated.
                                locTotFilial(UBound6(locTotFilial, 1)).Nivel = SnpRelatorio("cdSindicato").Value
                                locTotFilial(UBound6(locTotFilial, 1)).nome = BuscaDescricao("Sindicato", (SnpRelatorio("cdSindicato").Value), "cdSindicato", "dsSindicato", "")
                                locTotFilial(UBound6(locTotFilial, 1)).Valor(1) = locTotFilial(UBound6(locTotFilial, 1)).Valor(1) + SnpRelatorio("vlBaseCalculo").Value
                                locTotFilial(UBound6(locTotFilial, 1)).Valor(2) = locTotFilial(UBound6(locTotFilial, 1)).Valor(2) + SnpRelatorio("VlMensal").Value
                                locTotFilial(UBound6(locTotFilial, 1)).Valor(3) = locTotFilial(UBound6(locTotFilial, 1)).Valor(3) + 1

                                locImprimeTotal = True

' Target of the branch skip above; reaching the end of the recordset ends the pass.
Proximo_Funcionario:

                                SnpRelatorio.MoveNext()

                                If SnpRelatorio.EOF Then
                                    Exit Do
                                End If


                            Loop

                            ' Flushes the open groups at the end of the branch pass: levels via
                            ' level 1, then the last cargo via code 0, then the last union's
                            ' total.
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                Call Analisar_Quebra_De_Nivel(1)
                                Call Analisar_Quebra_De_Cargo(0)
                                Call ImprimeTotalSindicato()
                            Else

                                ' Without the cargo option, levels are flushed only when the
                                ' lotação break option is on; the cursor is rewound first so the
                                ' first row's level is used.
                                If dadosSelecaoFuncionario.inOpcaoQuebraLotacao Then
                                    snpControleQuebra.MoveFirst()
                                    Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                                End If

                                Call ImprimeTotalSindicato()

                            End If

                            ' The summary starts on a new page unless a page break was just
                            ' printed.
                            If Not glbSaltouPagina Then
                                sLinha = Chr6(12S)
                                supImprimeLinha(sLinha, "")
                            End If


                            '-------------------
                            'Imprimindo os totais por lotacao e filial


                            locTotFilial(0).Valor(1) = 0
                            locTotFilial(0).Valor(2) = 0
                            locTotFilial(0).Valor(3) = 0

                            ' Prints one summary line per union element that counted rows, and
                            ' element 0 accumulates the branch total. An element that
                            ' ImprimeTotalSindicato opened with no rows after it has a zero count
                            ' and is skipped.
                            For contLin = 1 To UBound6(locTotFilial, 1)
                                If glbLinhasRestantes < 4 Then
                                    sLinha = Chr6(12S)
                                    supImprimeLinha(sLinha, "")
                                End If

                                ' The summary heading prints when a page break has just occurred.
                                If glbSaltouPagina Then

                                    sLinha = String6(132, "-")
                                    supImprimeLinha(sLinha, "")

                                    Texto = "RESUMO GERAL"
                                    LinhaImprimir = Space(132)
                                    supMontaLinha(LinhaImprimir, Texto, Len6(Texto), "E", (132 - Len6(Texto)) \ 2)
                                    supImprimeLinha(LinhaImprimir, "")
                                    sLinha = String6(132, "-")
                                    supImprimeLinha(sLinha, "")

                                    Texto = "Filial: " & Trim(snpFilial("NmFilial").Value)
                                    LinhaImprimir = Space(132)
                                    supMontaLinha(LinhaImprimir, Texto, Len6(Texto), "E", (132 - Len6(Texto)) \ 2)
                                    supImprimeLinha(LinhaImprimir, "")

                                    sLinha = ""
                                    supImprimeLinha(sLinha, "")

                                    sLinha = String6(132, "-")
                                    supImprimeLinha(sLinha, "")

                                    LinhaImprimir = Space(132)

                                    supMontaLinha(LinhaImprimir, "CÓDIGO", 6, "E", 1)
                                    supMontaLinha(LinhaImprimir, "SINDICATO", 9, "E", 9)
                                    supMontaLinha(LinhaImprimir, "BASE DO SALÁRIO", 15, "D", 51)
                                    supMontaLinha(LinhaImprimir, "CONTRIBUIÇÃO", 14, "D", 67)
                                    supMontaLinha(LinhaImprimir, "EMPREGADOS", 10, "D", 83)
                                    supImprimeLinha(LinhaImprimir, "")

                                    sLinha = String6(132, "-")
                                    supImprimeLinha(sLinha, "")

                                End If

                                LinhaImprimir = Space(132)

                                If locTotFilial(contLin).Valor(3) > 0 Then

                                    supMontaLinha(LinhaImprimir, Format6(locTotFilial(contLin).Nivel, "####", 0, 0), 4, "D", 2)
                                    supMontaLinha(LinhaImprimir, locTotFilial(contLin).nome, 40, "E", 9)
                                    supMontaLinha(LinhaImprimir, Format6(locTotFilial(contLin).Valor(1), "###,###,##0.00", 0, 0), 14, "D", 51)
                                    supMontaLinha(LinhaImprimir, Format6(locTotFilial(contLin).Valor(2), "###,###,##0.00", 0, 0), 14, "D", 67)
                                    supMontaLinha(LinhaImprimir, Format6(locTotFilial(contLin).Valor(3), "###,##0", 0, 0), 10, "D", 83)
                                    supImprimeLinha(LinhaImprimir, "")

                                End If

                                locTotFilial(0).Valor(1) = locTotFilial(0).Valor(1) + locTotFilial(contLin).Valor(1)
                                locTotFilial(0).Valor(2) = locTotFilial(0).Valor(2) + locTotFilial(contLin).Valor(2)
                                locTotFilial(0).Valor(3) = locTotFilial(0).Valor(3) + locTotFilial(contLin).Valor(3)

                            Next contLin


                            sLinha = ""
                            supImprimeLinha(sLinha, "")

                            LinhaImprimir = Space(132)

                            ' The branch total line prints only when the branch counted at least
                            ' one row.
                            If locTotFilial(0).Valor(3) > 0 Then
                                supMontaLinha(LinhaImprimir, "TOTAL GERAL DE CONTRIBUIÇÕES:", 40, "E", 9)
                                supMontaLinha(LinhaImprimir, Format6(locTotFilial(0).Valor(1), "###,###,##0.00", 0, 0), 14, "D", 51)
                                supMontaLinha(LinhaImprimir, Format6(locTotFilial(0).Valor(2), "###,###,##0.00", 0, 0), 14, "D", 67)
                                supMontaLinha(LinhaImprimir, Format6(locTotFilial(0).Valor(3), "###,##0", 0, 0), 10, "D", 83)
                                supImprimeLinha(LinhaImprimir, "")
                            End If


                            snpFilial.MoveNext()

                        Loop


                        ' After all branches, closes every open level into slot 0 and prints the
                        ' grand total when level 0 is within the totalization level and rows were
                        ' counted.
                        Call Analisar_Quebra_De_Nivel(0)

                        ' Slot 1 is blanked after the run.
                        locTabNiveis(1).Nivel = 0
                        locTabNiveis(1).cdLotacao = ""
                        locTabNiveis(1).nome = ""
                        locTabNiveis(1).Valor(1) = 0
                        locTabNiveis(1).Valor(2) = 0
                        locTabNiveis(1).Valor(3) = 0
                        locTabNiveis(1).reglidos = 0


                        Call supFinalizaRelatorio(Nothing)

                    End If

' Cleanup also runs when report initialization failed; errors while closing and dropping the work
' table are ignored.
Final_Programa:

                    On Error Resume Next

                    SnpRelatorio.Close()

                    ' The work table exists only when a name other than Funcionario was generated.
                    If sNomeTabWorkFunc <> "Funcionario" Then
                        Call subTabWorkFuncionarioDelecao((sNomeTabWorkFunc))
                    End If

                End If

                ' Recordsets are closed innermost first, matching the order in which they were
                ' opened.
                Call snpControleQuebra.Close()

            End If

            Call snpSindicato.Close()

        End If

        Call snpFilial.Close()

        On Error GoTo 0

        ' Restores the pointer that was set to hourglass before the queries and returns focus to
        ' the branch field.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Call supVoltaCampo(mskcdFilial)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            Call InicializaObjetos()
            Call supVoltaCampo(mskcdFilial)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets which options frmSeleciona shows and forces dismissed employees out, then opens it on
    ''' the shared selection object so the user's choices land in dadosSelecaoFuncionario.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the fields, starts the selection at the reference date and sets inOrganogramaQuebra
    ''' to -1; Form_Unload sets it back to 0.
    ''' </summary>
    Private Sub Form_Load()

        Try
            Call ajustaPropriedadesPadrao(Me)

            Call InicializaObjetos()
            dadosSelecaoFuncionario.dtDe = glbDtRef
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        Try
            dadosSelecaoFuncionario.inOrganogramaQuebra = 0
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints "code - description" for the cargo and a blank line, using glbSQL as a scratch
    ''' string, and clears locQuebrouCargo so the name is not repeated.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
        Dim LinhaImprimir As String

        glbSQL = parcdCargo & " - " & parDsCargo
        Call supImprimeLinha(glbSQL, "<N>")

        LinhaImprimir = ""
        supImprimeLinha(LinhaImprimir, "")
        locQuebrouCargo = 0
    End Sub

    ''' <summary>
    ''' Prints the open lotação names for levels 1 to parNivel, each indented by as many spaces as
    ''' its slot's Nivel, then a blank line; a blanked slot prints as an empty line.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim ContLin As Short
        Dim Linha As String

        For ContLin = 1 To parNivel

            glbSQL = String6(locTabNiveis(ContLin).Nivel, " ") & locTabNiveis(ContLin).nome
            Call supImprimeLinha(glbSQL, "<N>")

        Next ContLin

        Linha = ""
        Call supImprimeLinha(Linha, "")
    End Sub

    ''' <summary>
    ''' Prints the current union's count, base and contribution, then appends a fresh zeroed element
    ''' for the next union and requests a page break. It does nothing when the current element
    ''' counted no rows, so repeated calls print a union only once.
    ''' </summary>
    Private Sub ImprimeTotalSindicato()

        Dim LinhaImprimir As String


        LinhaImprimir = ""

        If locTotFilial(UBound6(locTotFilial, 1)).Valor(3) = 0 Then
            Exit Sub
        End If

        supImprimeLinha("", "")

        LinhaImprimir = Space(132)

        supMontaLinha(LinhaImprimir, Strings.Left("Total do sindicato " & String6(30, " "), 30), 30, "E", 60)
        supMontaLinha(LinhaImprimir, "(" & Format6(locTotFilial(UBound6(locTotFilial, 1)).Valor(3), "##,##0", 0, 0) & ")", 8, "D", 93)
        supMontaLinha(LinhaImprimir, Format6(locTotFilial(UBound6(locTotFilial, 1)).Valor(1), "###,###,##0.00", 0, 0), 14, "D", 103)
        supMontaLinha(LinhaImprimir, Format6(locTotFilial(UBound6(locTotFilial, 1)).Valor(2), "###,###,##0.00", 0, 0), 14, "D", 119)
        supImprimeLinha(LinhaImprimir, "")

        RedimPreserve6(locTotFilial, 0, UBound6(locTotFilial, 1) + 1)

        locTotFilial(UBound6(locTotFilial, 1)).Valor(1) = 0
        locTotFilial(UBound6(locTotFilial, 1)).Valor(2) = 0
        locTotFilial(UBound6(locTotFilial, 1)).Valor(3) = 0

        locSaltarDePagina = True

    End Sub


    ''' <summary>
    ''' Prints one level total when the level is within the totalization level and its slot counted
    ''' rows; groups with no rows print nothing.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        Dim LinhaImprimir As String
        Dim Titulo As String

        Titulo = ""
        LinhaImprimir = ""

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If locTabNiveis(Nivel).reglidos Then

                ' A level whose nrNivel is not greater than the page-break level asks for a page
                ' break before the next employee.
                If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
                    locSaltarDePagina = True
                End If

                ' When there is too little room for the heading that follows, a form feed is sent
                ' now.
                If locImprimeCabecalho And glbLinhasRestantes < locNivelCabecalho + 3 Then
                    supImprimeLinha(Chr6(12S), "")
                End If

                If glbSaltouPagina Then

                    supImprimeLinha(String6(132, "-"), "")

                    Titulo = "Filial: " & Trim(snpFilial("NmFilial").Value)
                    LinhaImprimir = Space(132)
                    supMontaLinha(LinhaImprimir, Titulo, Len6(Titulo), "E", (132 - Len6(Titulo)) \ 2)
                    supImprimeLinha(LinhaImprimir, "")

                    Titulo = "Sindicato: " & Trim(snpSindicato("DsSindicato").Value)
                    LinhaImprimir = Space(132)
                    supMontaLinha(LinhaImprimir, Titulo, Len6(Titulo), "E", (132 - Len6(Titulo)) \ 2)
                    supImprimeLinha(LinhaImprimir, "")

                    Call supImprimeLinha(String6(132, "-"), "")

                    LinhaImprimir = Space(132)
                    supMontaLinha(LinhaImprimir, "ORDEM", 5, "E", 1)
                    supMontaLinha(LinhaImprimir, "NOME", 4, "E", 9)
                    supMontaLinha(LinhaImprimir, "CTPS", 4, "E", 53)
                    supMontaLinha(LinhaImprimir, "CARGO", 5, "E", 71)
                    supMontaLinha(LinhaImprimir, "BASE DO SALÁRIO", 15, "D", 102)
                    supMontaLinha(LinhaImprimir, "CONTRIBUIÇÃO", 14, "D", 119)

                    supImprimeLinha(LinhaImprimir, "")

                Else
                    ' One blank line separates the last employee line from the first total after
                    ' it.
                    If locImprimeTotal Then

                        LinhaImprimir = ""
                        Call supImprimeLinha(LinhaImprimir, "")

                        locImprimeTotal = 0

                    End If

                End If


                LinhaImprimir = Space(132)
                ' The level name is padded or cut to 38 characters.
                supMontaLinha(LinhaImprimir, Strings.Left(locTabNiveis(Nivel).nome & " " & String6(38, " "), 38), 38, "E", 2)
                supMontaLinha(LinhaImprimir, Format6(locTabNiveis(Nivel).Valor(1), "###,###,##0.00", 0, 0), 14, "D", 102)
                supMontaLinha(LinhaImprimir, Format6(locTabNiveis(Nivel).Valor(2), "###,###,##0.00", 0, 0), 14, "D", 119)
                supImprimeLinha(LinhaImprimir, "")
                ' After a total, the next employee line reprints the lotação heading.
                locImprimeCabecalho = True
            End If

        End If

    End Sub

    Private Sub InicializaObjetos()
        mskcdFilial.Clear()
        mskcdSindicato.Clear()
    End Sub

    ''' <summary>
    ''' Prepares a level slot. When ZeraNivel is nonzero it is blanked; otherwise it takes the level
    ''' number, the code, and the masked code plus name of the current snpControleQuebra row.
    ''' Counters are zeroed in both cases.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        Dim Cont01 As Short

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = (supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-") & snpControleQuebra("nmLotacao").Value
        End If

        locTabNiveis(Nivel).reglidos = 0

        ' Valor is cleared from index 1 upward, the indexes the report uses.
        For Cont01 = 1 To UBound6(locTabNiveis(Nivel).Valor, 1)
            locTabNiveis(Nivel).Valor(Cont01) = 0
        Next Cont01
    End Sub

    ''' <summary>
    ''' A blank or zero branch becomes 0 with the description Todas, which the queries treat as
    ''' every branch; any other code must exist in Filial, or a message shows and focus returns to
    ''' the field.
    ''' </summary>
    Private Sub mskcdFilial_Leave() Handles mskcdFilial.Leave

        Try
            If Not supValidaCampo(mskcdFilial) Then
                Exit Sub
            End If

            If Val(mskcdFilial.Text) = 0 Then
                mskcdFilial.Text = "0"
                mskcdFilial.Description = "Todas"
            Else
                mskcdFilial.Description = BuscaDescricao("Filial", mskcdFilial.Text, "cdFilial", "nmFilial", "")
                If mskcdFilial.Description = "" Then
                    Call supSMsgBox("Filial não cadastrada!", 48)
                    Call supVoltaCampo(mskcdFilial)
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Same rule as the branch field: 0 means every union, and an unknown code shows a message and
    ''' returns focus.
    ''' </summary>
    Private Sub mskcdSindicato_Leave() Handles mskcdSindicato.Leave

        Try
            If Not supValidaCampo(mskcdSindicato) Then
                Exit Sub
            End If

            If Val(mskcdSindicato.Text) = 0 Then
                mskcdSindicato.Text = "0"
                mskcdSindicato.Description = "Todos"
                Exit Sub
            End If

            mskcdSindicato.Description = BuscaDescricao("Sindicato", mskcdSindicato.Text, "cdSindicato", "dsSindicato", "")

            If Trim(mskcdSindicato.Description) = "" Then
                Call supSMsgBox("Sindicato não cadastrado!", 48)
                Call supVoltaCampo(mskcdSindicato)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
