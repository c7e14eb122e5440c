' Prints payslips for a range of employees and one or more competence months, either to the
' printer through the report helpers or to a text file chosen on the form. The button handler
' first checks the De/Até months against glbDtRef, the figure path, the matriculation fields and
' the priority lists. It then builds shared module state: the output file handle, the verb list,
' company and installation settings, the employee recordset (possibly read from a per-user work
' table), the indicator work table and a stored procedure. Depending on locTipoContraCheque, it
' hands off to a front/back routine or runs its own employee-by-month loop. That loop fills the
' locLinha page matrix through the Monta/Trata helpers and writes each page out once every column
' is used. The labels FinalizaCcheque, skpErro and FimPrograma share the cleanup: flushing the
' last page, dropping work tables, restoring printer settings, closing recordsets and resetting
' the form.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Class clrImprimeContracheque
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Runs the whole print job in one pass. It exits early on any failed check, and once the
	''' output file or printer setup exists, it routes failures through skpErro or FimPrograma so
	''' that the file and the work tables are released.
	''' </summary>
	Public Sub sbbButtonBar_Imprime() 'Cód. Rotina U099
		
        Dim LocNrFolha As Short
        Dim locXOcorr As Short
        Dim locXColuna As Short
        Dim locNrFuncionario As Double
        Dim locTempo As Double
        Dim EscalaFormatacao As Double
        Dim locBook As Object = Nothing
        Dim locNomeTabelaWorkIFF As String = ""

        ' Any nonzero value turns on the test-print block near the end of the month loop, so every
        ' run starts with that control active.
        locUltimoCcheque = -1
        SULibrary.modSUPRINT.glbRelatorioCancelado = False
		' Cleared here and set to -1 (True) below only when the De and Até months differ. That
		' True value is what makes the month loop repeat once per month.
		locinDataDeAte = 0

        'Data De não pode passar do mês seguinte ao da Folha
        If VB6VariantMethods.DateDiff6("m", VB6Methods.CDate6(glbDtRef), VB6Methods.CDate6("01/" & mskDataCompetencia.FormattedText), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 1 Then
            ' Reached when the De month is two or more months past glbDtRef. For example,
            ' reference month 03 with De 05 gives a difference of 2 and is refused, while De 04
            ' gives 1 and passes.
            supSMsgBox("Data De maior que a Data da Folha (mês seguinte).", MsgBoxStyle.Exclamation)
            supVoltaCampo(sbbButtonBar)
            Exit Sub
        End If

        'Data Até não pode passar do mês seguinte ao da Folha
        If VB6VariantMethods.DateDiff6("m", VB6Methods.CDate6(glbDtRef), VB6Methods.CDate6("01/" & mskDtAte.FormattedText), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 1 Then
            supSMsgBox("Data Até maior que a Data da Folha (mês seguinte).", MsgBoxStyle.Exclamation)
            supVoltaCampo(sbbButtonBar)
            Exit Sub
        End If

        'Data De não pode ser maior que a Data Até
        If VB6VariantMethods.DateDiff6("m", VB6Methods.CDate6("01/" & mskDtAte.FormattedText), VB6Methods.CDate6("01/" & mskDataCompetencia.FormattedText), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
            ' DateDiff runs from Até to De, so a positive result means De is later. For example,
            ' De 06 and Até 05 give 1 and are refused.
            supSMsgBox("Data De maior que a Data Até.", MsgBoxStyle.Exclamation)
            supVoltaCampo(sbbButtonBar)
            Exit Sub
        End If

        'Pode ser que esteja sendo recuperado por data diferente
        If optTipoImpressao_001.Value Then

            ' Together with the previous check this forces De and Até into the same month in
            ' recovery mode. Here a positive value means Até is later than De.
            If VB6VariantMethods.DateDiff6("m", VB6Methods.CDate6("01/" & mskDataCompetencia.FormattedText), VB6Methods.CDate6("01/" & mskDtAte.FormattedText), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                supSMsgBox("Recuperação não permitida com datas De/Até diferentes.", MsgBoxStyle.Exclamation)
                supVoltaCampo(sbbButtonBar)
                Exit Sub
            End If

        End If

        'Faz teste para ver se datas 'De' e 'Até' são diferentes
        If VB6VariantMethods.DateDiff6("m", VB6Methods.CDate6("01/" & mskDataCompetencia.FormattedText), VB6Methods.CDate6("01/" & mskDtAte.FormattedText), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <> 0 Then
            ' Both months differ, for example De 01 and Até 03, so each employee is processed once
            ' per month in that range.
            locinDataDeAte = -1
        End If

        'b) Verifica Integridade do Caminho da Figura
        locTempo = VB6Support.DateToDouble6(TimeOfDay)
        If Trim(loccaminhoFigura) <> "" Then
            ' Whether Dir6 raises an error or returns an empty string for the path, control lands
            ' on the same message and the handler exits before anything has been opened.
            On Error GoTo Erro_locCaminhoFigura
            If VB6Methods.Dir6(loccaminhoFigura, FileAttribute.Normal) = "" Then
Erro_locCaminhoFigura:
                supSMsgBox("O caminho da Figura da Frente do Contracheque não está acessível.", MsgBoxStyle.Exclamation)
                Exit Sub

            End If

            ' The picture kept in picFigura is drawn behind every printed page when a figure path
            ' is set.
            picFigura.Picture = VB6Methods.LoadPicture6(loccaminhoFigura, Nothing, Nothing, Nothing, Nothing)
        Else
            ' Loading Nothing clears any picture left over from an earlier run.
            picFigura.Picture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
        End If

        'c) Verifica Integridade das Matrículas e Seqüências
        On Error Resume Next
		' Recovery mode needs both matriculation bounds. Because On Error Resume Next is active
		' from this point, errors in these checks and in the file deletion below are skipped, not
		' raised.
		If optTipoImpressao_001.Value Then
            If Not supCampoPreenchido(txtMatriculaInicial) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtMatriculaFinal) Then
                Exit Sub
            End If
        End If

        'd) Verifica Integridade das Prioridades e Mensagens
        If lstPrioridade.ListCount = 0 And lstMensagem.ListCount = 0 Then
            'Nao existe Prioridade
        Else

            ' Processing continues only when lstPrioridade holds more entries than lstMensagem.
            ' Equal counts are refused and focus returns to the message list.
            If lstPrioridade.ListCount <= lstMensagem.ListCount Then
                supSMsgBox("Selecione todas as mensagens para prioridade.", MsgBoxStyle.Exclamation)
                supVoltaCampo(lstMensagem)
                Exit Sub
            End If

        End If

        'e) Cria Arquivo de Saída
        On Error Resume Next
		' An existing file is deleted only after the user confirms. Answering No returns focus to
		' the file name and stops.
		If Trim(txtNmArquivo.Text) <> "" Then
            If VB6Methods.Dir6(txtNmArquivo.Text, FileAttribute.Normal) <> "" Then
                If SULibrary.modSULIB.supFMsgBox("Arquivo " & txtNmArquivo.Text & " existente. Deseja recriar?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, 0) = MsgBoxResult.No Then
                    supVoltaCampo(txtNmArquivo)
                    Exit Sub
                Else
                    Kill(Trim(txtNmArquivo.Text))
                End If
            End If
        End If
		' Error trapping is switched off again, so a failure to open the output file surfaces
		' instead of being skipped.
		On Error GoTo 0
		If Trim(txtNmArquivo.Text) <> "" Then
			' FreeFile6 supplies an unused handle. locArquivoSaida is then used by every
			' FilePrintLine6 call and closed either at the end or at skpErro.
			locArquivoSaida = VB6FileMethods.FreeFile6(0)
			VB6FileMethods.FileOpen6(locArquivoSaida, txtNmArquivo.Text, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		End If
		
		subMoveParametrosBoletimForm()

        'Inserido 10/03/2014
        locVerbas = ""
        ' Collects the verbs of process type 3 with category F into a comma-separated list of
        ' codes.
        If chkImprimeFormadoras.Value = 1 Then
            locVerbas = "SELECT VerbaTipoProcesso.cdVerba FROM VerbaTipoProcesso,Verba "
            locVerbas = locVerbas & " WHERE cdTipoProcesso = 3"
            locVerbas = locVerbas & " AND Verba.cdVerba = VerbaTipoProcesso.cdVerba AND tpCategoria = 'F'"
            If Not supCreateRecordset(locVerbas, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSomenteLeitura, SULibrary.modSUSQL.glbPlataforma) Then Exit Sub
            locVerbas = ""
            Do Until glbSnapShot.EOF
                locVerbas = locVerbas & glbSnapShot("cdVerba").Value & ","
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If
        ' The trailing 0 means the list is never empty and never ends in a comma. For example,
        ' codes 10 and 20 give "10,20,0", and with the box unchecked the list is just "0".
        locVerbas = locVerbas & "0"

        'f) Recebe ICChequeDemitidos
        glbSQL = "SELECT * FROM InstalacaoFolha"
        ' Reads the single installation row. When the table is empty, LocinImprimeCChDemitidos
        ' keeps its previous value.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSomenteLeitura, SULibrary.modSUSQL.glbPlataforma)
        If Not glbSnapShot.EOF Then
            ' When this flag is False, an employee whose rescission falls in the printed month is
            ' skipped whenever VerificaLiquido0 returns True.
            LocinImprimeCChDemitidos = glbSnapShot("inImprimeCChDemitidos").Value
        End If
        glbSnapShot.Close()
		
		'g) Abre Tabela de Empresa
		glbSQL = "SELECT * FROM Empresa"
        ' snpEmpresa stays open for the whole run and is closed at FimPrograma.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSomenteLeitura, SULibrary.modSUSQL.glbPlataforma, snpEmpresa) Then Exit Sub

        SULibrary.modSUPRINT.glbRelatorioCancelado = False
        'Inibe os botões da Barra de Botões
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
        ' The buttons stay disabled while printing, so the handler cannot be started again
        ' mid-run. Only Limpa is re-enabled at the end.
        sbbButtonBar.Buttons.Item("Imprime").Enabled = False
        sbbButtonBar.Buttons.Item("Limpa").Enabled = False

        pnlAviso.Visible = True
		cmdCancela.Visible = True
		
		' Refresh and DoEvents6 let the panel paint and let cmdCancela set glbRelatorioCancelado,
		' which the loops test at several points.
		pnlAviso.Caption = "Aguarde... Gerando o Contracheque"
		pnlAviso.Refresh()
		VB6Methods.DoEvents6()
        ' Inclusive month count. For example, De 01 and Até 03 give a DateDiff of 2, plus 1, so 3
        ' months.
        locMeses = VB6VariantMethods.DateDiff6("m", VB6Methods.CDate6("01/" & mskDataCompetencia.FormattedText), VB6Methods.CDate6("01/" & mskDtAte.FormattedText), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
        LocDtInicio = "01/" & mskDataCompetencia.FormattedText
        locLoop = 0

        ReDim LocArrayFaixa(0)

        ' Employee data comes from the Funcionario table unless a work table is built below.
        locTabelaWork = "Funcionario"
        If optTipoImpressao_000.Value Then
            ' In this mode a work table is needed when dtAte is in a different month from
            ' glbDtRef, or when the cedência or função filters are on.
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ApagaContrachequeWorkAnteriores()
                ' The table name joins the numeric user code with the seconds since midnight
                ' padded to six digits. For example, user 12 at Timer6 3600 gives
                ' Contracheque_Work12003600.
                locTabelaWork = "Contracheque_Work" & Val(glbCdUsuario) & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If
            ' Only this mode rebuilds locSqlCadastro. In the other mode it keeps whatever value it
            ' already holds.
            locSqlCadastro = funMontaSQLCadastro()
            If locTabelaWork <> "Funcionario" Then
                ' Rewrites the query so that it reads from the work table in place of Funcionario.
                locSqlCadastro = subTabWorkFuncionarioSubstituicao(locTabelaWork, locSqlCadastro)
            End If
        End If

        If Not supCreateRecordset(locSqlCadastro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSomenteLeitura, SULibrary.modSUSQL.glbPlataforma, snpFuncionario) Then
            supSMsgBox("Não existem dados para impressão.", MsgBoxStyle.Exclamation)
            ' Jumps straight to FimPrograma without closing the output file, unlike the
            ' empty-result case below, which goes through skpErro.
            GoTo FimPrograma
        End If

        If snpFuncionario.EOF Then
            supSMsgBox("Não existem dados para impressão.", MsgBoxStyle.Exclamation)
            GoTo skpErro
        End If


        'Cria arquivo de trabalho temporario com a linhas da IFF
        If VB6ArrayMethods.UBound6(LocIndicadores, 1) > 0 Then
            ' Index 0 of LocIndicadores is never read. The loop runs from 1, so the table is built
            ' only when at least one indicator sits at index 1 or above.
            locTabelaIndicador = "WorkIndicador1" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            ' The condition cdMatricula = -1 copies the table structure with no rows, giving an
            ' empty table that each indicator pass appends to.
            glbSQL = "SELECT * INTO " & locTabelaIndicador & " FROM IndicadorFuncionalFuncionario WITH(NOLOCK) "
            glbSQL = glbSQL & " WHERE cdMatricula = -1"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecutaSQL, SULibrary.modSUSQL.glbPlataforma) Then Exit Sub

            For LocNrFolha = 1 To VB6ArrayMethods.UBound6(LocIndicadores, 1)

                ' A new temporary name is taken on each pass. That table is filled by
                ' GeraMovimentoIndicador and dropped at the end of the same pass.
                locNomeTabelaWorkIFF = "WorkIndicador" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

                'Gerando valor das IFF para o mês
                If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then

                    ' The "yyyy/mm" strings compare correctly as text because the year comes
                    ' first. For a past dtAte month mm/yyyy, the range runs from 01/mm/yyyy to the
                    ' day before the first of the next month, which is the last day of that month.
                    GeraMovimentoIndicador("", locNomeTabelaWorkIFF, locTabelaWork, LocIndicadores(LocNrFolha), True, 
						"01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0))))

                Else
                    GeraMovimentoIndicador("", locNomeTabelaWorkIFF, locTabelaWork, LocIndicadores(LocNrFolha), False, "", "")
                End If


                ' Copies only the rows of the current indicator into the shared table. A failure
                ' here or in the DROP exits without cleanup.
                glbSQL = "INSERT INTO " & locTabelaIndicador
                glbSQL = glbSQL & " SELECT * FROM " & locNomeTabelaWorkIFF
                glbSQL = glbSQL & " WHERE cdIndicador = " & Val(LocIndicadores(LocNrFolha))
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecutaSQL, SULibrary.modSUSQL.glbPlataforma) Then Exit Sub

                glbSQL = "DROP TABLE " & locNomeTabelaWorkIFF
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecutaSQL, SULibrary.modSUSQL.glbPlataforma) Then Exit Sub

            Next

        End If

        If locTabelaWork <> "Funcionario" Then
            ' The field query is redirected to the same work table as the employee query.
            LocSqlCampos = subTabWorkFuncionarioSubstituicao(locTabelaWork, LocSqlCampos)
        End If

        'Criação da Stored Procedure para agregação das informações da Ficha
        Cria_Stored_ProcedureFichaCC()

        'Parâmetros da Impressora Padrão
        If Trim(loccaminhoFigura) = "" And Trim(txtNmArquivo.Text) = "" Then

            ' The printer's settings are saved before two attributes are overwritten, and they are
            ' restored under the same condition after printing. The attribute-4 value scales the
            ' lines per payslip plus the gap lines. For example, 40 + 6 lines gives 46 × 43.9925 =
            ' 2023.655, which CShort rounds to 2024.
            If Not supNomeImpressoraPadrao(locnmImpressoraPadrao) Then Exit Sub
            If Not supSalvaParametrosImpressora(locnmImpressoraPadrao, locParametrosImpressoraPadrao) Then
                supSMsgBox("Não foi possível salvar os parâmetros da Impressora Padrão.", MsgBoxStyle.Exclamation)
                GoTo skpErro
            End If

            If Not supGravaUnicoAtributoImpressora(locnmImpressoraPadrao, 4, CShort((locNrLinhaCcheque + locnrLinhaEntreCcheque) * 4.39925 * 10)) Then GoTo skpErro

            If Not supGravaUnicoAtributoImpressora(locnmImpressoraPadrao, 8, 3300) Then GoTo skpErro

            Impressora.EndDoc()
        End If

        ' The report code chosen here is the one passed to supInicializaRelatorio below.
        locCodigoRelatorio = zzzSelecionaRelatorioPCL(locCodigoRelatorio)

        ' The report is initialized only for printer output, and the tag string depends on the
        ' layout. A back-side field table gives "<SR><NRL>". A figure gives "<SR>" plus a spacing
        ' tag. Otherwise "<NP><NRL>" is added as well. The spacing tag is "<1/6>" when
        ' locTipoImpressao is 6 and "<1/8>" for any other value.
        If VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1) > 0 Then
            If Trim(txtNmArquivo.Text) = "" Then
                If Not supInicializaRelatorio(locCodigoRelatorio, "<SR><NRL>", Nothing) Then GoTo skpErro
            End If
        Else
            If Trim(loccaminhoFigura) <> "" Then
                If Trim(txtNmArquivo.Text) = "" Then
                    If Not supInicializaRelatorio(locCodigoRelatorio, "<SR>" & If(locTipoImpressao = 6, "<1/6>", "<1/8>"), Nothing) Then GoTo skpErro

                End If
            Else
                If Trim(txtNmArquivo.Text) = "" Then
                    If Not supInicializaRelatorio(locCodigoRelatorio, "<SR><NP><NRL>" & If(locTipoImpressao = 6, "<1/6>", "<1/8>"), Nothing) Then GoTo skpErro
                End If
            End If
        End If

        ' The page column counter and the sequence counters start from zero for every run.
        locXOcorr = 0
        LocnrCChequeImp = 0
        locnrSequencia = 0
        locnrSequenciaPorLotacao = 0

        ' Recovery data is written only in mode 000 and only when the range spans one or two
        ' months.
        If locMeses <= 2 Then
            If optTipoImpressao_000.Value Then
                GravaRecuperacao()
            End If
        End If

        ' Skips employees until the starting matriculation and sequence are found. Both sequence
        ' counters still advance, so numbering continues as if the skipped employees had been
        ' printed.
        If loccdMatriculaInicial > 0 Then
            Do Until snpFuncionario.EOF
                If snpFuncionario("cdMatricula").Value = loccdMatriculaInicial And snpFuncionario("sqContrato").Value = Val(mskSequenciaInicial.Text) Then
                    Exit Do
                End If
                locnrSequencia += 1
                locnrSequenciaPorLotacao += 1
                snpFuncionario.MoveNext()
            Loop
        End If

        ' If the starting employee is never found, the recordset reaches EOF and nothing is
        ' printed, but the cleanup below still runs.
        If loccdMatriculaInicial > 0 And snpFuncionario.EOF Then
            'Se a Matrícula Inicial não for encontrada não imprime Contracheques
        Else

            ' Opens the filial recordsets that are closed after the printing branch.
            AbreEnderecoFilial()


            locXOcorrencia = 0
            ' Page buffer indexed by column (payslip position across the page) and by line.
            ' Columns run from 1 to locnrOcorrenciaCcheque, and index 0 is unused by the writers
            ' below.
            ReDim locLinha(locnrOcorrenciaCcheque, locNrLinhaCcheque)
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' In copy-beside mode the copy takes the next column, so only one via is printed.
            If LocinCopiaLado Then LocNrVias = 1

            ' Layout "L" and layouts "3"/"4" are handled entirely by their own routines. All other
            ' layouts use the loop below.
            If locTipoContraCheque = "L" Then
                FrenteVersoImprime()
            ElseIf locTipoContraCheque = "3" Or locTipoContraCheque = "4" Then
                FrenteVersoImprimeLandscape()
            Else

                'Estrutura de Loop para Controle de Reemissão do Contracheque
                Do Until snpFuncionario.EOF
                    ' Month loop for one employee. When locinDataDeAte is False, the Loop While
                    ' ends it after a single pass.
                    Do
                        'a) Verifica se data de competência = data ate.

                        If locinDataDeAte Then
                            ' With locMeses 3, passes 1 to 3 use De, De+1 and De+2. Pass 4 resets
                            ' locLoop and LocDtInicio for the next employee and leaves.
                            locLoop += 1

                            'b) Controla a saida do loop
                            If locLoop > locMeses Then
                                locLoop = 0
                                LocDtInicio = "01/" & mskDataCompetencia.FormattedText
                                Exit Do
                            End If

                            'c) Desloca data de competência 1 mês.
                            If locLoop > 1 Then
                                LocDtInicio = VB6VariantMethods.DateAdd6("m", locLoop - 1, "01/" & mskDataCompetencia.FormattedText)
                            End If
                        End If

                        ' The empty string gives locBook a Length of 0 until a copy-beside
                        ' bookmark is stored in it.
                        locBook = ""
                        locXColuna += 1

                        If VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) Then
                            If VB6Methods.Format6(VB6Methods.CDate6(snpFuncionario("dtRescisao").Value), "mm/yyyy", 0, 0) = VB6Methods.Format6(VB6Methods.CDate6(LocDtInicio), "mm/yyyy", 0, 0) Then
                                'c) Verifica Brancos e Zeros no Contracheque
                                If Not LocinImprimeCChDemitidos Then
                                    If VerificaLiquido0(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value) Then
                                        ' Continue Do goes to the Loop While test of the month
                                        ' loop. In single-month runs this moves on to the next
                                        ' employee, and otherwise to the next month.
                                        Continue Do
                                    End If
                                End If
                            End If
                        End If

                        'Atualiza a tabela do arquivo de trabalho temporário
                        LocSQL = funSqlFichaFinanceira(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, snpFuncionario("cdLotacao").Value)

                        'Seleciona a Ficha Financeira Temporária
                        If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSomenteLeitura, SULibrary.modSUSQL.glbPlataforma, snpSelecao) Then Exit Sub

                        'Conectado Primeiro SELECT da Ficha Financeira Temporária
                        If glbRelatorioCancelado Then GoTo FinalizaCcheque
InicioFicha:
                        ' InicioFicha is re-entered by the test-print repeat and by the second
                        ' copy-beside column, in both cases with snpSelecao already repositioned.
                        Do

                            ' The per-lotação counter restarts when heading levels are in use and
                            ' the first LocTamanhoMascara characters of the lotação change. For
                            ' example, with mask 2, going from 0102 to 0201 compares "01" with
                            ' "02" and resets the counter to 1.
                            If Not snpSelecao.EOF Then
                                locnrSequencia += 1
                                If locNivelCabecalho > 0 And Mid(LocCdLotacao, 1, LocTamanhoMascara) <> Mid(snpFuncionario("cdLotacao").Value, 1, LocTamanhoMascara) Then
                                    locnrSequenciaPorLotacao = 1
                                Else
                                    locnrSequenciaPorLotacao += 1
                                End If
                                locMatricula = snpSelecao("cdMatricula").Value
                                locSqcontrato = snpSelecao("sqContrato").Value
                                LocCdLotacao = snpFuncionario("cdLotacao").Value
                                locBookMark = VB6Support.CloneArray6(Of Byte)(snpSelecao.Bookmark, False)
                                loccdVerba = snpSelecao("cdVerba").Value
                                locidRetificacao = snpSelecao("inRetificacao").Value

                                ' The "next" fields start equal to the current row. The payslip
                                ' helpers read both sets to detect a change of employee, contract,
                                ' verb or retification.
                                locProximaMatricula = snpSelecao("cdMatricula").Value
                                locProximasqContrato = snpSelecao("sqContrato").Value
                                locProximoBookMark = VB6Support.CloneArray6(Of Byte)(snpSelecao.Bookmark, False)
                                locProximaVerba = snpSelecao("cdVerba").Value
                                locProximaRetificacao = snpSelecao("inRetificacao").Value


                                If LocUsaEndereco Then LeituraEndereco()

                                If locTipoContraCheque = "P" Then
                                    MontaProventoDescontoVantagem()
                                End If
                            Else
                                ' There are no financial rows for this month. Copy-beside still
                                ' moves to its next column before skipping to skpOcorrencias.
                                If LocinCopiaLado Then
                                    'Começa a 2ª coluna.
                                    locXColuna += 1
                                End If
                                GoTo skpOcorrencias
                            End If


                            locTemRepeticao = True

                            'Atualizar as Ocorrências
                            'Loop de Atualização das Ocorrências
                            If LocVerbasEspecFrente <> "" Then
                                SelecionaVerbasEspecificas(LocVerbasEspecFrente)
                            End If


                            ' Each pass fills one column of the page. The last column uses
                            ' IncluiPosicaoRecuoCampos instead of the normal field initialization.
                            Do
                                locXOcorrencia += 1
                                If locXOcorrencia = locnrOcorrenciaCcheque Then
                                    'Introduza Processos de Movimentação Especiais, para
                                    'a Inclusão do Processo de Movimentação Diferencial
                                    'Inicial da Próxima Página
                                    IncluiPosicaoRecuoCampos()
                                Else
                                    'Inicializar Posição de Campos (Matriz 'locLinha')
                                    InicializaPosicaoCampos()
                                End If

                                Do Until snpSelecao.EOF
                                    If snpSelecao.EOF Then
                                        Exit Do
                                    End If

                                    ' Sequential layouts let TrataCchequeSequencial consume rows
                                    ' until EOF or until a repeat bookmark is set. Parallel
                                    ' layouts fill exactly one payslip and leave.
                                    If locTipoContraCheque = "S" Then

                                        'c) Trata Contracheques Sequenciais
                                        TrataCchequeSequencial()
                                        'Imprime Contracheques Paralelos
                                    Else

                                        'Insere informações no contracheque e desvia quando o spoll encher.

                                        If locTemRepeticao = False Or (locPPValor > VB6ArrayMethods.UBound6(TabProvento, 1) And locPDValor > VB6ArrayMethods.UBound6(TabDesconto, 1) And locPVValor > VB6ArrayMethods.UBound6(TabVantagem, 1) And locPXValor > VB6ArrayMethods.UBound6(TabProvvant, 1)) Then
                                            ' The provento, desconto, vantagem and combined tables
                                            ' are rebuilt only on the first fill or once every
                                            ' pointer has passed its table's upper bound.
                                            MontaProventoDescontoVantagem()
                                        End If

                                        TrataCchequeParalelo()


                                        Exit Do
                                    End If

                                    If locTipoContraCheque = "S" Then
                                        If LocBookMarkRepet.Length > 0 Then
                                            Exit Do
                                        End If
                                    End If

                                Loop

                                'Descarga da Página no Arquivo. Em caso de 2 ou 3 Páginas/Contracheques,
                                'o Descarregamento da Página faz parte de 'Fim de Contra Cheque'
                                'Fim de Contra cheque.
                                If locXOcorrencia = locnrOcorrenciaCcheque Then
                                    ' The page is written out only when every column is filled.
                                    ' Each via repeats the figure, drawn in ScaleMode 6
                                    ' (millimetres) with the previous scale restored afterwards,
                                    ' and then all the lines.
                                    For locXOcorr = 1 To LocNrVias
                                        If Trim(loccaminhoFigura) <> "" Then
                                            EscalaFormatacao = Impressora.ScaleMode
                                            Impressora.ScaleMode = 6
                                            If supAmbienteDesktop() Then
                                                glbParametro = supImprimeFigura(picFigura, 0, Impressora.CurrentY, picFigura.ScaleWidth, picFigura.ScaleHeight, False)
                                            End If
                                            Impressora.ScaleMode = EscalaFormatacao
                                        End If
                                        For locXlinha = 1 To locNrLinhaCcheque
                                            locLinhaImpressao = ""
                                            For locXOcorrencia = 1 To locnrOcorrenciaCcheque
                                                ' Each cell is padded or cut to locnrColunaCcheque
                                                ' characters and followed by the column gap. For
                                                ' example, width 5 and gap 2 turn "AB" and "CDEFGH"
                                                ' into "AB   " + "  " + "CDEFG" + "  ".
                                                locLinhaImpressao = locLinhaImpressao & Mid(locLinha(locXOcorrencia, locXlinha) & Space(locnrColunaCcheque), 1, locnrColunaCcheque) & Space(locnrColunaEntreCcheque)
                                            Next
                                            ' TiraEnter works on glbParametro, so the line is
                                            ' passed in and read back through it.
                                            glbParametro = locLinhaImpressao
                                            TiraEnter()
                                            locLinhaImpressao = glbParametro


                                            If Trim(txtNmArquivo.Text) <> "" Then

                                                ' Accents are converted unless the accent box is
                                                ' checked. This applies only to file output.
                                                If chkAcentuacao.Value <> 1 Then
                                                    locLinhaImpressao = funConverteAcento(locLinhaImpressao)
                                                End If

                                                VB6FileMethods.FilePrintLine6(locArquivoSaida, locLinhaImpressao)

                                            Else
                                                supImprimeLinha(locLinhaImpressao, "")
                                            End If
                                        Next

                                        'Salta Linhas entre Contracheques
                                        If snpFuncionario.AbsolutePosition + 1 <> snpFuncionario.RecordCount Then
                                            For locXlinha = 1 To locnrLinhaEntreCcheque

                                                If Trim(txtNmArquivo.Text) <> "" Then
                                                    VB6FileMethods.FilePrintLine6(locArquivoSaida, "")
                                                Else
                                                    supImprimeLinha("", "")
                                                End If

                                            Next
                                        End If
                                    Next
                                    ' The buffer is blanked and the column counter reset, so the
                                    ' next payslip starts a new page at column 1.
                                    For locXlinha = 1 To locNrLinhaCcheque
                                        For locXOcorrencia = 1 To locnrOcorrenciaCcheque
                                            locLinha(locXOcorrencia, locXlinha) = ""
                                        Next
                                    Next
                                    locXOcorrencia = 0
                                End If

                                'Controle da impressão de teste
                                If locUltimoCcheque <> 0 Then
                                    ' With msknrTeste 2, the first payslip is built twice as a
                                    ' test, the second time followed by the confirmation prompt.
                                    ' After Yes, a third pass builds the real one. An empty field
                                    ' gives Val 0, which turns the test off.
                                    LocnrCChequeImp += 1
                                    If LocnrCChequeImp <= Val(msknrTeste.Text) Then
                                        snpSelecao.MoveFirst()

                                        If LocnrCChequeImp = Val(msknrTeste.Text) Then
                                            If SULibrary.modSULIB.supFMsgBox("Fim do Teste. Confirma Impressão dos Contracheques?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, 0) = MsgBoxResult.No Then
                                                snpSelecao.Close()
                                                snpVerbasEspec.Close()
                                                GoTo FinalizaCcheque
                                            End If
                                        End If
                                        GoTo InicioFicha
                                    End If
                                End If

                                'Controla o 'Loop' da Matricula
                                If Not LocTemRepet Then
                                    ' When LocTemRepet is False, no repetition is needed and
                                    ' processing goes straight to the column handling at
                                    ' skpOcorrencias.
                                    GoTo skpOcorrencias
                                ElseIf locTipoContraCheque = "S" Then
                                    'Salta as Operações

                                    If LocBookMarkRepet.Length > 0 Then
                                        'Se Cópia ao Lado, ao passar para a 
                                        'segunda coluna, volta a emitir
                                        'repetidores de cada Cch
                                        If LocinCopiaLado Then
                                            ' Under copy-beside, an overflowing payslip keeps
                                            ' going in the next column until the last one. It then
                                            ' rewinds to the repeat bookmark and restarts at
                                            ' column 1.
                                            If locEstouraCcheque Then
                                                If locXColuna < locnrOcorrenciaCcheque Then
                                                    Exit Do
                                                Else
                                                    snpSelecao.Bookmark = VB6Support.CloneArray6(LocBookMarkRepet)
                                                    locBook = LocBookMarkRepet
                                                    locXColuna = 1
                                                End If
                                            Else
                                                Exit Do
                                            End If
                                        Else
                                            snpSelecao.Bookmark = VB6Support.CloneArray6(LocBookMarkRepet)
                                        End If
                                    Else
                                        'Controla o 'Loop' da Matricula na Segunda Coluna
                                        If LocinCopiaLado And locXColuna < locnrOcorrenciaCcheque And locBook.Length > 0 Then
                                            ' This runs only after a bookmark was saved in
                                            ' locBook. The same rows are then replayed into the
                                            ' next column.
                                            snpSelecao.Bookmark = VB6Support.CloneArray6(locBook)
                                            locProximaMatricula = snpSelecao("cdMatricula").Value
                                            locXColuna += 1
                                            GoTo InicioFicha
                                        Else
                                            Exit Do
                                        End If
                                    End If
                                Else
                                    ' A parallel payslip is finished once all four tables have
                                    ' been printed past their upper bounds.
                                    If locTemRepeticao And (locPPValor > VB6ArrayMethods.UBound6(TabProvento, 1) And locPDValor > VB6ArrayMethods.UBound6(TabDesconto, 1) And locPVValor > VB6ArrayMethods.UBound6(TabVantagem, 1) And locPXValor > VB6ArrayMethods.UBound6(TabProvvant, 1)) Then
                                        Exit Do
                                    End If
                                End If
                            Loop 'Controla o 'Loop' para a Segunda Coluna

                            If loccdMatriculaFinal > 0 Then
                                ' Reaching the final matriculation and sequence ends the whole
                                ' run, not just this employee.
                                If snpFuncionario("cdMatricula").Value = loccdMatriculaFinal And snpFuncionario("sqContrato").Value = Val(mskSequenciaFinal.Text) Then
                                    GoTo FinalizaCcheque
                                End If
                            End If

                            If LocVerbasEspecFrente <> "" Then
                                snpVerbasEspec.Close()
                            End If
skpOcorrencias:
                            ' Cancellation is checked after each ficha pass, and a cancelled run
                            ' goes straight to the final flush.
                            If glbRelatorioCancelado Then GoTo FinalizaCcheque
                            ' Copy-beside repeats the same data in the next column. The rows are
                            ' rewound unless the payslip overflowed.
                            If LocinCopiaLado Then
                                If locXColuna < locnrOcorrenciaCcheque Then
                                    locXColuna += 1
                                    If snpSelecao.RecordCount > 0 Then
                                        If Not locEstouraCcheque Then
                                            snpSelecao.MoveFirst()
                                        End If
                                        IncluiPosicaoRecuoCampos()
                                    Else
                                        GoTo FimDoVerso
                                    End If
                                Else
                                    Exit Do
                                End If
                            Else
                                GoTo FimDoVerso
                            End If
                        Loop 'Loop da Ficha Financeira Temporária
                        ' Paths that jump to FimDoVerso skip this reset, so they keep the column
                        ' position.
                        locXColuna = 0
FimDoVerso:
                        ' The financial recordset is reopened for every month pass, so it is
                        ' closed on every pass here.
                        snpSelecao.Close()
                    Loop While locinDataDeAte

                    locNrFuncionario += 1
                    ' Shows progress, for example matriculation 1234567, contract 1 and employee 5
                    ' of 120 appear as "123456-7/1-name (5 de 120)".
                    pnlAviso.Caption = VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "######-#", 0, 0) & "/" & snpFuncionario("sqContrato").Value & "-" & snpFuncionario("nmFuncionario").Value & " (" & locNrFuncionario & " de " & snpFuncionario.RecordCount & ")"
                    VB6Methods.DoEvents6()

                    snpFuncionario.MoveNext()
                Loop

FinalizaCcheque:
                'Controla o Buffer de Impressão
                If locXOcorrencia > 0 Then
                    ' Flushes a page that was only partly filled. Unlike the page flush above, it
                    ' blanks the cells while building each line, calls TiraEnter only for file
                    ' output, and always writes the gap lines.
                    For locXOcorr = 1 To LocNrVias
                        If Trim(loccaminhoFigura) <> "" Then
                            EscalaFormatacao = Impressora.ScaleMode
                            Impressora.ScaleMode = 6
                            If supAmbienteDesktop() Then
                                glbParametro = supImprimeFigura(picFigura, 0, Impressora.CurrentY, picFigura.ScaleWidth, picFigura.ScaleHeight, False)
                            End If
                            Impressora.ScaleMode = EscalaFormatacao
                        End If
                        For locXlinha = 1 To locNrLinhaCcheque
                            locLinhaImpressao = ""
                            For locXOcorrencia = 1 To locnrOcorrenciaCcheque
                                locLinhaImpressao = locLinhaImpressao & Mid(locLinha(locXOcorrencia, locXlinha) & Space(locnrColunaCcheque), 1, locnrColunaCcheque) & Space(locnrColunaEntreCcheque)
                                locLinha(locXOcorrencia, locXlinha) = ""
                            Next

                            If Trim(txtNmArquivo.Text) <> "" Then
                                glbParametro = locLinhaImpressao
                                TiraEnter()
                                locLinhaImpressao = glbParametro

                                If chkAcentuacao.Value <> 1 Then
                                    locLinhaImpressao = funConverteAcento(locLinhaImpressao)
                                End If
                                VB6FileMethods.FilePrintLine6(locArquivoSaida, locLinhaImpressao)
                            Else
                                supImprimeLinha(locLinhaImpressao, "")
                            End If
                        Next
                        For locXlinha = 1 To locnrLinhaEntreCcheque
                            If Trim(txtNmArquivo.Text) <> "" Then
                                VB6FileMethods.FilePrintLine6(locArquivoSaida, "")
                            Else
                                supImprimeLinha("", "")
                            End If
                        Next
                    Next
                End If
                ' Drops the procedure created by Cria_Stored_ProcedureFichaCC.
                ExcluiStoredProcedure()
            End If

            snpEnderecoFilial.Close()
            snpLogradouroFilial.Close()

        End If

        ' The elapsed time is a difference of day fractions, so Format6 can show it as hh:mm:ss.
        locTempo = VB6Support.DateToDouble6(TimeOfDay) - locTempo
        pnlAviso.Caption = "Tempo: " & VB6Methods.Format6(locTempo, "hh:mm:ss", 0, 0)
        VB6Methods.DoEvents6()

        'Restaura parâmetros da Impressora Padrão
        If Trim(loccaminhoFigura) = "" And Trim(txtNmArquivo.Text) = "" Then
            ' Uses the same condition as the save, so the settings are restored only when they
            ' were changed.
            If Not supRestauraParametrosImpressora(locnmImpressoraPadrao, locParametrosImpressoraPadrao) Then
                supSMsgBox("Não foi possível restaurar os parâmetros da Impressora Padrão.", MsgBoxStyle.Exclamation)
            End If
        End If

        pnlAviso.Visible = False
        cmdCancela.Visible = False
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        If Trim(txtNmArquivo.Text) <> "" Then VB6FileMethods.FileClose6(locArquivoSaida)

        If Trim(txtNmArquivo.Text) <> "" Then
            If Not glbRelatorioCancelado Then
                ' A finished file can be previewed. A cancelled run deletes the partial file.
                ' Printer output is closed by supFinalizaRelatorio instead.
                If supFMsgBox("Visualização do Arquivo?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, 0) = MsgBoxResult.Yes Then
                    supVisualizacaoRelatorio(True, txtNmArquivo.Text)
                End If
            Else
                Kill(Trim(txtNmArquivo.Text))
            End If
        Else
            supFinalizaRelatorio(Nothing)
        End If
        GoTo FimPrograma

skpErro:
        ' Error path: only the output file needs closing here, and execution then falls through
        ' into the shared cleanup.
        If Trim(txtNmArquivo.Text) <> "" Then VB6FileMethods.FileClose6(locArquivoSaida)
FimPrograma:

        ' Drops the indicator table on every path that reaches FimPrograma, as long as indicators
        ' were configured and the table name was set.
        If VB6ArrayMethods.UBound6(LocIndicadores, 1) > 0 Then
            If locTabelaIndicador <> "" Then
                glbSQL = "DROP TABLE " & locTabelaIndicador
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpExecutaSQL, SULibrary.modSUSQL.glbPlataforma) Then Exit Sub
            End If
        End If

        ' Closes the company recordset opened before the employee query.
        snpEmpresa.Close()

        'Gravar na tabela de InstalacaoFolha a data e usuário de impressão de Contracheque ou Crédito.
        GravaInstalacaoCredito()

        pnlAviso.Visible = False

        cmdCancela.Visible = False

        'Não Cancela Adaptação de Txt
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True

        ' Resets the form fields after a completed or abandoned run.
        supLimpaForm(MyBase.Form)
        Exit Sub

Erro:
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' The result of supVerificaErro decides what happens next: 1 retries the failing
        ' statement, 2 falls through to clear the form, and anything else leaves the handler.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2
            Case Else : Exit Sub
        End Select

        supLimpaForm(MyBase.Form)
    End Sub

End Class
