' Prints a report of net payments (vlParcela) that lists each employee with name, CPF,
' registration number and a dotted signature line. Rows are grouped by levels of the
' organizational structure (lotação) and optionally by position (cargo), with page, level and
' overall totals. ImprimeControleCheque walks the selection recordset snpSelecao in step with a
' recordset of lotação records, snpControleQuebra, and adds each value into locTabNiveis, one
' entry per level. The header flags, the page counters and both recordsets are shared with the
' helpers that print headers and totals. The file also resets the filter form and validates the
' bank code field.
Imports VB = Microsoft.VisualBasic
Imports GP.Comum
Imports SULibrary
Imports VBLibrary


Partial Public Class clrImprimeCheque
    Inherits SULibrary.SUControlador


    '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@!
    '@   VARIAVEIS PRIVADAS DO CONTROLADOR                         @!
    '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@!



#Region "Interface Filtro - Componentes Visuais"
    ''' <summary>
    ''' Filter screen controls declared WithEvents so their events reach this controller;
    ''' optTipoImpressao_001 switches ImprimeControleCheque into resume mode and mskNrCheques caps
    ''' how many rows that mode prints.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents mskCdRelatorio As SUControls.ISUMask
    Public WithEvents optTipoImpressao_000 As SUControls.ISUOptionButton
    Public WithEvents mskNumeroCheque As SUControls.ISUMask
    Public WithEvents optTipoImpressao_001 As SUControls.ISUOptionButton
    Public WithEvents mskNrCheques As SUControls.ISUMask

    Public WithEvents lblFuncionarioInicial As SUControls.ISULabel
#End Region

#Region "Rotinas Específicas"

    Private Sub ImprimeControleCheque()
        Dim locNrSequencia As Short
        Dim locDsPagamento As String = ""
        Dim locNrBanco As Short


        VB6Methods.DoEvents6()

        ' An organogram code of zero means none was chosen, so the main one is used for the mask,
        ' the header width and the lotação query below.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' LocTamanhoMascara is how many leading characters of a lotação code identify a unit down
        ' to the header level. It stays 0 when there are no header levels, and the matching loop
        ' further down then stops at once.
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        snpSelecao.MoveFirst()

        locTotalPagina = 0 : locTotalFuncP = 0 : locImprimeTotalPagina = 0

        ' The report parameters are passed as "<@...@>" segments: company name, competency month,
        ' calculation type with its sequence, and the competency again parsed from "01/" plus the
        ' field text. Nothing below runs unless initialisation returns True.
        If supInicializaRelatorio(182, "<@" & glbNomeEmpresa & "@>" & "<@" & VB6Methods.Format6(mskDataCompetencia.FormattedText, "mm/yyyy", 0, 0) & "@>" & "<@" & locTpCalculo & "-" & Me.cboTpCalculo.Text & "    Sq=" & Me.cboSqCalculo.Text & "@>" & "<@" & VB6Methods.Format6(VB6Methods.CDate6("01/" & mskDataCompetencia.FormattedText), "mm/yyyy", 0, 0) & "@>", Nothing) Then

            ''Cabeçalho - Posiciona todas as linhas com dados do cabecalho
            If locNivelCabecalho > 0 Then
                ' Index 0 of locTabNiveis holds the overall ("Geral") totals and indexes
                ' 1..locNivelCabecalho hold one entry per header level. Without header levels the
                ' array still gets indexes 0 and 1.
                VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
            Else
                VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
            End If

            locTabNiveis(0).Nivel = 0 : locTabNiveis(0).cdLotacao = "" : locTabNiveis(0).nome = "Geral" : locTabNiveis(0).ValAtu = 0 : locTabNiveis(0).reglidos = 0

            locCdCargoAnterior = 0 : locVlrTotalCargo = 0
            ' -1 is the VB value of True, so both header flags start set and the first row prints
            ' its headers.
            locImprimeCabecalho = -1 : locImprimeCabecalhoBanco = -1

            ' Lotação rows are read in code order, down to the header level only, so the cursor
            ' can move forward in step with employees that are sorted the same way.
            glbSQL = "SELECT * FROM Lotacao WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
            End If
            glbSQL = glbSQL & " ORDER BY Lotacao.CdLotacao"

            ' When the lotação recordset can't be created this branch is empty, and execution goes
            ' straight to the closing cleanup.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpControleQuebra) Then

            ElseIf snpControleQuebra.EOF Then
                snpControleQuebra.Close()
                supSMsgBox("Não existe Lotação para Classificação", vbExclamation)
            Else
                ' In resume mode, rows are skipped up to and including the one whose registration
                ' equals loccdMatriculaInicial, so printing starts with the next row. If no row
                ' matches, the cursor ends at EOF.
                If optTipoImpressao_001.Value Then
                    Do While Not snpSelecao.EOF
                        If (snpSelecao!cdMatricula.Value = loccdMatriculaInicial) Then
                            snpSelecao.MoveNext()
                            Exit Do
                        End If
                        snpSelecao.MoveNext()
                    Loop
                End If

                ' Resume mode with nothing left closes the report and returns here, so the
                ' snpFuncionario close, the work-table deletion and the pointer reset at the end
                ' are not reached on this path.
                If optTipoImpressao_001.Value = True And snpSelecao.EOF Then
                    snpSelecao.Close()
                    supFinalizaRelatorio(Nothing)
                    Exit Sub
                End If
                snpControleQuebra.MoveFirst()
                Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)
                ''Fim-Cabeçalho
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                    Analisar_Quebra_De_Cargo(snpSelecao!cdCargo.Value)
                End If

                ' Bank number of the first printed row, read before the loop starts.
                locNrBanco = snpSelecao!nrBancoCheque.Value

                Do While Not snpSelecao.EOF

                    If optTipoImpressao_001.Value = True Then
                        ' The counter is tested before it is incremented. With mskNrCheques = 3,
                        ' counters 0 to 3 pass the test, and the row that finds 4 leaves the loop.
                        If locNrSequencia > Val(mskNrCheques.Text) Then
                            Exit Do
                        End If
                        locNrSequencia = locNrSequencia + 1
                    End If

                    ' inOpcaoQuebraCargo and the sequence options are combined with a bitwise And.
                    ' The cargo break is checked before the lotação break when inSeqLotacaoCargo
                    ' is set, and after it when inSeqCargoLotacao is set.
                    If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                        Analisar_Quebra_De_Cargo(snpSelecao!cdCargo.Value)
                    End If

                    ' The lotação cursor moves forward until its code prefix matches the
                    ' employee's. Example: with a mask length of 5, employee "01020304" and
                    ' current lotação "01010000", the prefixes "01020" and "01010" differ, so
                    ' MoveNext runs. Each step reports its level for break handling. This relies
                    ' on snpSelecao being sorted by lotação in the same order.
                    Do While Not (Left(snpControleQuebra!cdLotacao.Value, LocTamanhoMascara) = Left(snpSelecao!cdLotacao.Value, LocTamanhoMascara) Or locNivelCabecalho = 0)
                        snpControleQuebra.MoveNext()
                        Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)
                    Loop

                    If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                        Analisar_Quebra_De_Cargo(snpSelecao!cdCargo.Value)
                    End If

                    If glbRelatorioCancelado Then
                        Exit Do
                    End If


                    ' With fewer than 5 lines left on the page, the page total (row count in
                    ' brackets and summed value) is printed. A form feed follows unless a page
                    ' jump already happened, and then the page accumulators restart.
                    If glbLinhasRestantes < 5 Then
                        supImprimeLinha("", "")
                        locDsPagamento = Space(132)
                        supMontaLinha(locDsPagamento, Left("Total da Página " & VB6Methods.String6(30, "."), 30), 30, "E", 72)
                        supMontaLinha(locDsPagamento, "(" & VB6Methods.Format6(locTotalFuncP, "##,##0", 0, 0) & ")", 8, "D", 102)
                        supMontaLinha(locDsPagamento, VB6Methods.Format6(locTotalPagina, "###,###,##0.00", 0, 0), 14, "D", 119)
                        supImprimeLinha(locDsPagamento, "")
                        If Not glbSaltouPagina Then
                            supImprimeLinha(VB6VariantMethods.Chr6(12), "")
                        End If
                        locTotalPagina = 0 : locTotalFuncP = 0 : locImprimeTotalPagina = 0

                    End If

                    ' The flags hold 0 or -1, so Or/And here act as logical tests. The comparison
                    ' inside the second test also yields -1 or 0, which is why the bitwise And
                    ' with locImprimeCabecalho works.
                    If (glbSaltouPagina Or locImprimeCabecalho Or locImprimeCabecalhoBanco) <> 0 Then
                        If (locImprimeCabecalho And locImprimeCabecalhoBanco) <> 0 Then
                            '' Verifica se as linhas disponíveis no total.
                            If glbLinhasRestantes < locNivelCabecalho + 7 Then
                                supImprimeLinha(VB6VariantMethods.Chr6(12), "")
                            End If
                        End If

                        If (locImprimeCabecalho And (glbLinhasRestantes < locNivelCabecalho + 3)) <> 0 Then
                            '' Verifica se as linhas disponíveis no nivel .
                            supImprimeLinha(VB6VariantMethods.Chr6(12), "")
                        End If

                        ' The column header between dashed rules is printed only after a page
                        ' jump. Its columns line up with the detail line below: name at 1, CPF
                        ' ending at 42+14, registration near 62, signature from 74, value at 119.
                        If glbSaltouPagina <> 0 Then
                            supImprimeLinha(VB6Methods.String6(132, "-"), "")
                            locDsPagamento = Space(132)
                            supMontaLinha(locDsPagamento, "Nome", 4, "E", 1)
                            supMontaLinha(locDsPagamento, "Número CPF", 14, "D", 42)
                            supMontaLinha(locDsPagamento, "Matrícula", 9, "E", 61)
                            supMontaLinha(locDsPagamento, "Assinatura", 10, "E", 76)
                            supMontaLinha(locDsPagamento, "Valor Líquido", 14, "D", 119)
                            supImprimeLinha(locDsPagamento, "")
                            supImprimeLinha(VB6Methods.String6(132, "-"), "")
                        End If

                        locImprimeCabecalhoBanco = 0

                    End If
                    If locNivelCabecalho > 0 Then
                        ' locSaltarDePagina is raised by Imprimir_Totais_Por_Nivel when a total at
                        ' or above nrNivelSaltoPagina has just printed. It forces a new page and a
                        ' fresh lotação header.
                        If locSaltarDePagina <> 0 Then
                            supImprimeLinha(VB6VariantMethods.Chr6(12), "")
                            glbSaltouPagina = True
                            locSaltarDePagina = False
                            locImprimeCabecalho = True
                        End If
                    End If

                    If (glbSaltouPagina Or locImprimeCabecalho) <> 0 Then
                        locImprimeCabecalho = False
                        ' When the header is reprinted without a page jump, a blank line separates
                        ' it from the previous group.
                        If glbSaltouPagina = 0 Then
                            supImprimeLinha("", "")
                        End If
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                            If dadosSelecaoFuncionario.inSeqLotacaoCargo <> 0 Then
                                Call ImprimeNomeLotacoes(locNivelCabecalho)
                            Else
                                ' The cargo code comes from snpSelecao, but the description is
                                ' looked up through snpFuncionario's cdCargo.
                                Call ImprimeNomeCargo(snpSelecao!cdCargo.Value, BuscaDescricao("Cargo", snpFuncionario!cdCargo.Value, "cdCargo", "dsCargo", ""))
                                Call ImprimeNomeLotacoes(locNivelCabecalho)
                            End If
                        Else
                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                        End If
                    ElseIf locQuebrouCargo <> 0 Then

                        Call ImprimeNomeCargo(snpSelecao!cdCargo.Value, BuscaDescricao("Cargo", snpFuncionario!cdCargo.Value, "cdCargo", "dsCargo", ""))

                    End If
                    If dadosSelecaoFuncionario.inAnalitico <> 0 Then
                        locDsPagamento = Space(132)
                        supMontaLinha(locDsPagamento, snpSelecao!nmFuncionario.Value, 40, "E", 1)
                        supMontaLinha(locDsPagamento, VB6Methods.Format6(snpSelecao!nrCPF.Value, "###\.###\.###\-##", 0, 0), 14, "D", 42)
                        supMontaLinha(locDsPagamento, VB6Methods.Format6(snpSelecao!cdMatricula.Value, "@@@@@@-@", 0, 0) & "/" & snpSelecao!sqContrato.Value, 11, "D", 62)
                        supMontaLinha(locDsPagamento, VB6Methods.String6(44, "."), 44, "D", 74)
                        supMontaLinha(locDsPagamento, VB6Methods.Format6(snpSelecao!vlParcela.Value, "###,###,##0.00", 0, 0), 14, "D", 119)
                        supImprimeLinha(locDsPagamento, "")
                    End If

                    ' The value is added to the level of the lotação row the cursor currently sits
                    ' on, and to the page counters. locImprimeTotal tells the next level total to
                    ' print a blank separator line first.
                    locTabNiveis(snpControleQuebra!nrNivel.Value).ValAtu += snpSelecao!vlParcela.Value
                    locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos += 1
                    locTotalPagina += snpSelecao!vlParcela.Value
                    locTotalFuncP += 1
                    locImprimeTotalPagina = True
                    locImprimeTotal = True
                    snpSelecao.MoveNext()
                    If snpSelecao.EOF Then
                        Exit Do
                    End If
                Loop

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                    ' After the last row, breaks are forced at level 1 and then at level 0 (with a
                    ' cargo break between them when cargo grouping is on). This flushes the
                    ' pending subtotals and the overall total.
                    Analisar_Quebra_De_Nivel(1) : Analisar_Quebra_De_Cargo(0) : Analisar_Quebra_De_Nivel(0)
                Else
                    Analisar_Quebra_De_Nivel(1) : Analisar_Quebra_De_Nivel(0)
                End If

                ' The last page total is printed only if at least one row was added since the
                ' previous page total.
                If locImprimeTotalPagina Then
                    supImprimeLinha("", "")
                    locDsPagamento = Space(132)
                    supMontaLinha(locDsPagamento, Left("Total da Página " & VB6Methods.String6(30, "."), 30), 30, "E", 72)
                    supMontaLinha(locDsPagamento, "(" & VB6Methods.Format6(locTotalFuncP, "##,##0", 0, 0) & ")", 8, "D", 102)
                    supMontaLinha(locDsPagamento, VB6Methods.Format6(locTotalPagina, "###,###,##0.00", 0, 0), 14, "D", 119)
                    supImprimeLinha(locDsPagamento, "")
                    locTotalPagina = 0 : locTotalFuncP = 0 : locImprimeTotalPagina = 0

                End If

                'Registra log
                supLogAtualizacao(sbbButtonBar.Menu, "REL Liquidopagar-DtReferencia:" & mskDataCompetencia.Text & " ;Tipo Calculo:" & cboTpCalculo.Text)
                snpControleQuebra.Close()

                ' From here until On Error GoTo 0, errors in finalising the report, closing
                ' snpFuncionario or deleting the work table are ignored.
                On Error Resume Next

                Call supFinalizaRelatorio(Nothing)
            End If
        End If

        snpFuncionario.Close()
        ' The employee work table is dropped only when it is a separate table and not Funcionario
        ' itself.
        If locTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(locTabelaWork)
        End If
        On Error GoTo 0
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Prints the cargo title as "code - description" with the "&lt;N&gt;" option, followed by a
    ''' blank line. Clearing locQuebrouCargo stops the title from repeating until the next cargo
    ''' break.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)

        glbSQL = parCdCargo & " - " & parDsCargo
        Call supImprimeLinha(glbSQL, "<N>")

        Call supImprimeLinha("", "")
        locQuebrouCargo = 0

    End Sub

    ''' <summary>
    ''' Prints one line per header level from 1 to parNivel, indented by that entry's Nivel (level 2
    ''' gets two spaces), then a blank line. A level cleared by Inicializar_Array_De_Niveis has
    ''' Nivel 0 and an empty name, so it prints as an empty line. With parNivel 0, only the blank
    ''' line is printed.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim locI As Short
        For locI = 1 To parNivel
            glbSQL = VB6Methods.String6(locTabNiveis(locI).Nivel, " ") & locTabNiveis(locI).nome
            Call supImprimeLinha(glbSQL, "<N>")
        Next

        Call supImprimeLinha("", "")

    End Sub


    ''' <summary>
    ''' Prints a level's subtotal only if the level is within nrNivelTotalizacao and counted at
    ''' least one row. Controle_Cabecalho is called with the header flag set both before and after
    ''' the total line. If the current lotação row's level is within nrNivelSaltoPagina and no page
    ''' jump just happened, a page jump is requested for the next detail row. The label "Total
    ''' &lt;name&gt; ..." is cut to 38 characters; the count goes at 102 and the value at 119.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        Dim LinSulib As String
        LinSulib = ""

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If locTabNiveis(Nivel).reglidos <> 0 Then
                If (snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And Not glbSaltouPagina Then
                    locSaltarDePagina = True
                End If
                locImprimeCabecalho = True
                Call Controle_Cabecalho()

                If locImprimeTotal Then
                    supImprimeLinha("", "")
                    locImprimeTotal = False
                End If
                LinSulib = Space(132)
                supMontaLinha(LinSulib, Left("Total " & locTabNiveis(Nivel).nome & " " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
                supMontaLinha(LinSulib, "(" & VB6Methods.Format6(locTabNiveis(Nivel).reglidos, "##,##0", 0, 0) & ")", 8, "D", 102)
                supMontaLinha(LinSulib, VB6Methods.Format6(locTabNiveis(Nivel).ValAtu, "###,###,##0.00", 0, 0), 14, "D", 119)
                supImprimeLinha(LinSulib, "")

                locImprimeCabecalho = True
                Call Controle_Cabecalho()

            End If
        End If

    End Sub

    ''' <summary>
    ''' A nonzero ZeraNivel clears the level's identity. Otherwise the level's code and name are
    ''' loaded from the current snpControleQuebra row, the name being the code under locMascara plus
    ''' "-" plus nmLotacao. The count and value restart in both cases.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra!cdLotacao.Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra!cdLotacao.Value, Me.locMascara) + "-" & snpControleQuebra!nmLotacao.Value
        End If

        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).reglidos = 0


    End Sub

    ''' <summary>
    ''' Returns the filter form to its starting state: first option of each group, division and
    ''' recovery controls disabled, both check boxes ticked, resume fields cleared and disabled,
    ''' layout arrays cut to one element, and the report code field editable again.
    ''' </summary>
    Private Sub LimpaForm()
        Me.mskCdRelatorio.Clear()
        Me.mskDataPagamentoDe.Clear()
        Me.mskDataPagamentoAte.Clear()
        Me.optTipoImpressao_000.Value = True
        Me.optTipoPagamento_000.Value = True
        Me.optTipoDivisao_000.Value = True
        Me.mskDtEmissao.Clear()
        Me.mskNumeroCheque.Clear()
        locnrCheque = Nothing

        Me.fraTipoDivisao.Enabled = False
        Me.optTipoDivisao_000.Enabled = False
        Me.optTipoDivisao_001.Enabled = False
        Me.mskQuantidadeCheques.Enabled = False
        Me.mskValorCheque.Enabled = False
        Me.mskValorMinimo.Enabled = False
        Me.fraRecuperacao.Enabled = False

        Me.chkControleEntrega.Value = 1
        Me.chkCheque.Value = 1

        Me.txtMatriculaInicial.Enabled = False
        Me.mskSequenciaInicial.Enabled = False

        Me.mskBanco.Clear()
        Me.mskQuantidadeCheques.Clear()
        Me.mskValorCheque.Clear()
        Me.mskValorMinimo.Clear()
        Me.txtMatriculaInicial.Clear()
        Me.mskSequenciaInicial.Clear()
        Me.lblFuncionarioInicial.Caption = ""

        ReDim TabPosicaoCampo(0)
        ReDim locLinha(0, 0)
        Me.mskCdRelatorio.Enabled = True
    End Sub

    ''' <summary>
    ''' Puts the amount in words into locVlExtenso. The value is first formatted with two decimals
    ''' (12.5 becomes "12.50") and passed to NumeroPorExtenso with True. The Mid statement then
    ''' uppercases the first character in place.
    ''' </summary>
    Private Sub MontaValorExtenso(ByVal parValor)

        locCalculo = Nothing : locI = Nothing : locVlExtenso = ""
        locVlExtenso = glbGenericas.NumeroPorExtenso(VB6Methods.Format6(parValor, "0.00", 0, 0), True)
        Mid(locVlExtenso, 1, 1) = UCase(Mid(locVlExtenso, 1, 1))
    End Sub

#End Region

#Region "Tratamento dos Componentes Visuais"


    Public Sub mskBanco_Leave()
        Dim snpBanco As DAORecordset

        Try


            ' Nothing is checked for an invalid or empty bank field. A filled field is looked up
            ' by its numeric value.
            If Not supValidaCampo(mskBanco) Then Exit Sub
            If Not supCampoPreenchido(mskBanco) Then Exit Sub

            glbSQL = "Select * from Banco Where nrBanco = " & CLng(Val(mskBanco.Text))
            ' When the query can't run, or the bank does not exist, focus goes back to the field.
            ' A found bank's name is shown as the field description.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpBanco) Then
                supVoltaCampo(mskBanco) : Exit Sub
            End If

            If snpBanco.EOF Then
                supSMsgBox("Código de Banco não cadastrado", vbExclamation)
                supVoltaCampo(mskBanco)
            Else
                Me.mskBanco.Description = snpBanco!NmBanco.Value
            End If

            snpBanco.Close()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' The Select Case has no branches, so a key press in the report code field only passes through
    ''' the error handler.
    ''' </summary>
    Public Sub mskcdRelatorio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

End Class
