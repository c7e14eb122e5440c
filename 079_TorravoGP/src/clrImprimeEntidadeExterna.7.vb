' Prints a report for an external entity and manages the screen that drives it. The report lists
' the chosen verba's monthly values per employee contract, grouped by lotação and optionally by
' cargo. subImprimeVerba builds one grouped query for the rows to print and a second recordset of
' lotações, then walks both in the same code order so that break routines fire as the lotação
' prefix changes. The loop relies on module state that cmdSeleciona_Click sets:
' dadosSelecaoFuncionario, LocDataInicio and LocDataFim. sbbButtonBar_Imprime checks the screen
' inputs and then chooses Impressao or Impressao_sefip.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrImprimeEntidadeExterna
    Inherits SUControlador

    ''' <summary>
    ''' Declared WithEvents so that the handlers below, such as chkParticipaSefip_Click and
    ''' mskCdEntidade_ButtonClick, react to these controls.
    ''' </summary>
    Public WithEvents mskCdEntidade As SUControls.ISUMask
    Public WithEvents mskdtAte As SUControls.ISUMask
    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents chkParticipaSefip As SUControls.ISUCheckBox
    Public WithEvents ChkProdutoRural As SUControls.ISUCheckBox
    Public WithEvents mskcdVerba As SUControls.ISUMask
    Public WithEvents optVerba As SUControls.ISUOptionButton
    Public WithEvents optPagto As SUControls.ISUOptionButton


    Private Sub subImprimeVerba()
        Dim subLinha As String

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' A zero organograma means none was chosen. The main one is stored back into
        ' dadosSelecaoFuncionario, so the query filter and the lotação read below use the same
        ' value.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)


        ' The header level is the larger of the totalização and salto de página levels. For
        ' example, totalização 2 and salto 3 give 3; zero for both turns off lotação grouping.
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            ' The prefix length is the length of the code Monta_Lotacao builds for that level. It
            ' is used to cut lotação codes to that level, both in the SQL and in the matching
            ' loop.
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        ' "Funcionario" is the marker for no work table. The checks before the query is run and
        ' after printing compare against it to decide on substitution and deletion.
        Dim NomeTabela As Object = "Funcionario"

        ' A work table is built when dtAte falls in a different month/year from glbDtRef, or when
        ' cedência or função is selected.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or
            dadosSelecaoFuncionario.inCedencia Or
            dadosSelecaoFuncionario.inFuncao) Then

            ' The name comes from Timer6() formatted to six digits; for example, 45296.7 becomes
            ' Work045297.
            NomeTabela = "Work" & Format6(Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(NomeTabela, dadosSelecaoFuncionario, falso, falso, falso)
        End If

        glbSQL = "SELECT FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, "
        glbSQL = glbSQL & " FichaFinanceira.cdVerba, Verba.DsAbreviada,  "
        glbSQL = glbSQL & " Pessoa.nmFuncionario, sum(fichaFinanceira.vlMensal) as VlTotal, "
        glbSQL = glbSQL & " Lotacao.cdLotacao, Funcionario.cdCargo "

        If locNivelCabecalho > 0 Then
            If glbPlataforma = 1 Then
                ' Platform 1 uses left$ and other platforms use substring. The same prefix is
                ' repeated in ORDER BY.
                glbSQL = glbSQL & ", left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
            Else
                glbSQL = glbSQL & ", substring(Lotacao.cdLotacao,1, " & LocTamanhoMascara & ") as x "
            End If
        End If

        glbSQL = glbSQL & " FROM FichaFinanceira, Pessoa, Verba, Funcionario, Lotacao"

        glbSQL = glbSQL & " WHERE funcionario.CdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND  (FichaFinanceira.CdMatricula = Funcionario.CdMatricula"
        glbSQL = glbSQL & " AND   FichaFinanceira.SqContrato = Funcionario.SqContrato)"
        glbSQL = glbSQL & " AND   FichaFinanceira.tpCalculo = 9"
        glbSQL = glbSQL & " AND   FichaFinanceira.sqHabilitacao = 1"
        glbSQL = glbSQL & " AND   Pessoa.CdPessoa = Funcionario.CdPessoa"
        glbSQL = glbSQL & " AND   Verba.CdVerba = FichaFinanceira.CdVerba"
        ' The dates are sent in mm/dd/yyyy between # delimiters. They come from LocDataInicio and
        ' LocDataFim, which only cmdSeleciona_Click sets, each to the first day of its month.
        glbSQL = glbSQL & " AND   FichaFinanceira.DtCompetencia Between #"
        glbSQL = glbSQL & Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# AND #" & Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"
        ' Val returns 0 for text that is empty or not numeric, which matches no verba code above
        ' zero.
        glbSQL = glbSQL & " and FichaFinanceira.cdVerba=" & Val(mskcdVerba.Text)

        ' When inIncluiDemitidos is "S", contracts that have a HistoricoRescisao row are filtered
        ' out.
        If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S" Then
            glbSQL = glbSQL & "  and not Exists (Select HistoricoRescisao.CdMatricula from HistoricoRescisao "
            glbSQL = glbSQL & " where HistoricoRescisao.CdMatricula = FichaFinanceira.CdMatricula and HistoricoRescisao.SqContrato = FichaFinanceira.SqContrato) "
        End If

        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        ' funSQLSelecao appends the selection screen's criteria, written against NomeTabela.
        glbSQL = glbSQL & funSQLSelecao(NomeTabela, dadosSelecaoFuncionario)

        glbSQL = glbSQL & " GROUP BY FichaFinanceira.CdVerba, FichaFinanceira.cdMatricula, "
        glbSQL = glbSQL & " FichaFinanceira.sqContrato, FichaFinanceira.CdVerba, "
        glbSQL = glbSQL & " Verba.DsAbreviada, Pessoa.nmFuncionario, Lotacao.cdLotacao, Funcionario.cdCargo "

        ' The sort pieces are added in a fixed order: cargo first when the cargo-then-lotação
        ' sequence is chosen, then the full lotação and its prefix, then cargo for the
        ' lotação-then-cargo sequence. The verba/matrícula tail always closes the list, so every
        ' earlier piece can end with a comma.
        glbSQL = glbSQL & " ORDER BY "

        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
            glbSQL = glbSQL & "funcionario.CdCargo" & ","
        End If

        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL + "Lotacao.cdLotacao" & ","
            If glbPlataforma = 1 Then
                glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
            Else
                glbSQL = glbSQL & "substring(Lotacao.cdLotacao,1, " & LocTamanhoMascara & "), "
            End If
        End If

        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
            glbSQL = glbSQL & "Funcionario.CdCargo" & ","
        End If

        ' Ordering "A" puts the employee name before the matrícula; any other value sorts by
        ' matrícula only.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " FichaFinanceira.CdVerba, Pessoa.nmFuncionario, FichaFinanceira.CdMatricula, FichaFinanceira.SqContrato "
        Else
            glbSQL = glbSQL & " FichaFinanceira.CdVerba, FichaFinanceira.CdMatricula, FichaFinanceira.SqContrato "
        End If

        ' The finished SQL goes through the substitution routine only when a work table was
        ' created.
        If NomeTabela <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(NomeTabela, glbSQL)
        End If

        'PARTE 1 RELATORIO SIMPLES

        If (Not supCreateRecordset(glbSQL, falso, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpRelato)) = 0 Then
            ' An empty result shows a message and ends the routine before any report is opened.
            If snpRelato.EOF Then
                Call MsgBox6("Não existe a verba informada para este período.", MsgBoxStyle.Exclamation, Nothing)
                Exit Sub
            End If

            ' -- ler de Lotacao --------------------------
            glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
            End If

            glbSQL = glbSQL & " order by Lotacao.CdLotacao"
            If (Not supCreateRecordset(glbSQL, falso, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpControleQuebra)) = 0 Then
                If snpControleQuebra.EOF Then
                    snpControleQuebra.Close()
                    Call supSMsgBox("Não existe Lotação para Classificação.", 48)
                    Exit Sub
                End If

                ' The title is sent as <@...@> segments: company name, entity description and end
                ' month/year. A False return stops printing.
                If Not supInicializaRelatorio(153, "<@" & glbNomeEmpresa & "@>" &
                                                   "<@Empresa: " & mskCdEntidade.Description & "@>" &
                                                   "<@" & Format6(LocDataFim, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                    Exit Sub
                End If

                locTotalVerba = 0


                ' Index 0 holds the grand total, and indexes 1..locNivelCabecalho hold one entry
                ' per lotação level. With no header level the array still spans 0..1.
                If locNivelCabecalho > 0 Then
                    VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
                Else
                    VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
                End If


                locTabNiveis(0).Nivel = 0
                locTabNiveis(0).cdLotacao = ""
                locTabNiveis(0).nome = "Total Geral"
                locTabNiveis(0).ValAtu = 0
                locTabNiveis(0).reglidos = 0

                locCdCargoAnterior = 0
                locVlrTotalCargo = 0

                'Inicializa Variavel com Zero que indica o nivel de quebra verdadeira
                locIndNivel = 0
                ' The first break is primed with the level of the first lotação, so headings exist
                ' before the first row prints.
                Call Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    Call Analisar_Quebra_De_Cargo(snpRelato!cdCargo.Value)
                End If

                ' Each report row may first trigger cargo or lotação breaks, then headings and
                ' page feeds, then its detail line.
                Do While Not snpRelato.EOF
                    ' In cargo-then-lotação mode, a new cargo rewinds the lotação driver and
                    ' forces a level-1 break, so the lotação headings print again under the new
                    ' cargo.
                    If locCdCargoAnterior <> snpRelato!cdCargo.Value AndAlso (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                        snpControleQuebra.MoveFirst()
                        Call Analisar_Quebra_De_Nivel(1)                    'Obriga Imprimir a Descricao da Lotacao
                    End If

                    If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                        Call Analisar_Quebra_De_Cargo(snpRelato!cdCargo.Value)
                    End If

                    ' The driver advances until its code prefix matches the row's. For example,
                    ' with prefix length 4 and row lotação 0102030, it moves past codes starting
                    ' 0101 until one starts 0102. Each step runs the break check for the new
                    ' level. With no header level the loop is skipped.
                    Do Until Left(snpControleQuebra!cdLotacao.Value, LocTamanhoMascara) = Left(snpRelato!cdLotacao.Value, LocTamanhoMascara) Or locNivelCabecalho = 0
                        snpControleQuebra.MoveNext()
                        Call Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)
                    Loop
                    If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                        Call Analisar_Quebra_De_Cargo(snpRelato!cdCargo.Value)
                    End If

                    If locNivelCabecalho > 0 Then
                        If locSaltarDePagina Then
                            ' Character 12 (form feed) starts a new page when a break has asked
                            ' for one. The heading flag is then set so lotação names print at the
                            ' top.
                            subLinha = VB6VariantMethods.Chr6(CShort(12))
                            Call supImprimeLinha(subLinha, "")
                            glbSaltouPagina = Verdadeiro
                            locSaltarDePagina = Falso
                            locImprimeCabecalho = Verdadeiro
                        End If
                    End If

                    ' Cancelling stops the row loop, but the closing breaks and totals below still
                    ' run.
                    If glbRelatorioCancelado Then
                        Exit Do
                    End If

                    If glbSaltouPagina Or locImprimeCabecalho Then
                        locImprimeCabecalho = Falso
                        ' If no page feed just happened, two blank lines separate the new heading
                        ' block from the previous rows.
                        If glbSaltouPagina = Falso Then
                            subLinha = ""
                            Call supImprimeLinha(subLinha, "")
                            subLinha = ""
                            Call supImprimeLinha(subLinha, "")
                        End If
                        ' In cargo-then-lotação mode the cargo name prints before the lotação
                        ' names. In lotação-then-cargo mode only the lotação names print here.
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                Call ImprimeNomeLotacoes(locNivelCabecalho)
                            Else
                                Call ImprimeNomeCargo(snpRelato!cdCargo.Value, snpRelato!DsCargo.Value)
                                Call ImprimeNomeLotacoes(locNivelCabecalho)
                            End If
                        Else
                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                        End If
                    ElseIf locQuebrouCargo Then
                        Call ImprimeNomeCargo(snpRelato!cdCargo.Value, snpRelato!DsCargo.Value)

                    End If

                    Call ImprimeDados()

                    ' Row counts are kept at the level of the lotação the driver currently points
                    ' at. locVlrTotalCargo also goes up by one for each row.
                    locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos += 1
                    locVlrTotalCargo += 1

                    snpRelato.MoveNext()
                Loop

                'PARTE 2 RELATORIO SIMPLES

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    Call Analisar_Quebra_De_Nivel(1)
                    Call Analisar_Quebra_De_Cargo(0)
                    Call Analisar_Quebra_De_Nivel(0)
                Else
                    Call Analisar_Quebra_De_Nivel(0)
                End If

                ' In analytic layout the label sits in column 3 beside the value. Otherwise the
                ' label prints on its own line and the value follows in column 5. For example,
                ' 1234567.5 formats as 1,234,567.50.
                If dadosSelecaoFuncionario.inAnalitico Then
                    glbColunas(1).dsTexto = ""
                    glbColunas(2).dsTexto = ""
                    glbColunas(3).dsTexto = "      Total Geral da Entidade"
                    glbColunas(4).dsTexto = ""
                    glbColunas(5).dsTexto = Format6(locTotalVerba, "###,###,##0.00", 0, 0)
                    Call supMontaImprimeLinhaDetalhe()
                Else
                    glbSQL = "  Total Geral da Entidade"
                    Call supImprimeLinha(glbSQL, "<N><CR>")
                    glbColunas(5).dsTexto = Format6(locTotalVerba, "###,###,##0.00", 0, 0)
                    Call supMontaImprimeLinhaDetalhe()
                End If
                Call supFinalizaRelatorio(Nothing)

                ' The work table is dropped only after the report is finished and the row
                ' recordset is closed.
                snpRelato.Close()
                '
                If NomeTabela <> "Funcionario" Then
                    Call subTabWorkFuncionarioDelecao(NomeTabela)
                End If

                Call supLimpaForm(MyBase.Form)
            End If
        End If


    End Sub


    ''' <summary>
    ''' Runs the shared field validation when focus leaves the filial check box; errors go to
    ''' supTrataErro.
    ''' </summary>
    Public Sub ChkFilial_Leave()
        Try
            Call supValidaCampo(ChkFilial)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Participa SEFIP and Produto Rural exclude each other: checking this box clears the other
    ''' one.
    ''' </summary>
    Public Sub chkParticipaSefip_Click()
        Try

            If Me.chkParticipaSefip.Value = 1 Then
                Me.ChkProdutoRural.Value = 0
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Validates the SEFIP box on leave. Its value later decides which print routine runs.
    ''' </summary>
    Public Sub chkParticipaSefip_Leave()
        Try
            Call supValidaCampo(chkParticipaSefip)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' This is the mirror rule: checking Produto Rural clears Participa SEFIP.
    ''' </summary>
    Public Sub ChkProdutoRural_Click()
        Try
            If Me.ChkProdutoRural.Value = 1 Then
                Me.chkParticipaSefip.Value = 0
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Only the "Seleciona" event is handled; any other event name is ignored. Errors are shown as
    ''' a translated message with style 16 rather than through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try

            Select Case parEvento

                Case "Seleciona"
                    Call cmdSeleciona_Click()

            End Select

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try


    End Sub


    ''' <summary>
    ''' Fills the global lookup settings that supConsultaTabela reads: connection, title, table,
    ''' columns, return field and SQL. The list shows only entities with nrCampo1 above zero and
    ''' category 0, joined to their verba and sorted by name.
    ''' </summary>
    Public Sub mskCdEntidade_ButtonClick()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Entidade Externa"
            glbNomeTabela = "EntidadeExterna"
            glbCampo = "EntidadeExterna.cdEntidade @EntidadeExterna.nmEntidade EntidadeExterna.nrCampo1 verba.dsVerba"
            glbNomeColunas = "[Código][Nome da Entidade][Verba][Descrição]"
            glbRetorno = "cdEntidade"

            glbSQL = "Select EntidadeExterna.cdEntidade,EntidadeExterna.nmEntidade,EntidadeExterna.nrCampo1,verba.dsverba "
            glbSQL = glbSQL & " FROM EntidadeExterna, verba "
            glbSQL = glbSQL & " where nrCampo1 > 0 "
            glbSQL = glbSQL & " AND cdCategoriaTrabalhador = 0"
            glbSQL = glbSQL & " AND EntidadeExterna.nrCampo1 = Verba.cdVerba "
            glbSQL = glbSQL & " ORDER BY nmEntidade"
            Call supConsultaTabela("", Nothing)

            ' An empty selection returns focus to the code field and restores the pointer before
            ' leaving. A chosen code loads its data through MostraDados.
            If glbItemSelect <> "" Then
                Me.mskCdEntidade.Text = glbItemSelect
            Else
                Call supVoltaCampo(mskCdEntidade)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Me.mskCdEntidade.Text = "" Then
                Call supVoltaCampo(mskCdEntidade)
            Else
                Call MostraDados(True)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub sbbButtonBar_Imprime()
        Try

            ' verifica se a seleção da entidade não foi executada
            If optVerba.Value = True Then
                If Not supCampoPreenchido(mskCdEntidade) Then
                    Exit Sub
                End If

                ' verifica se a verba está correta
                If Val(mskcdVerba.Text) = 0 Then
                    Call supSMsgBox("Verba não informada para Entidade.", 48)
                    Call supVoltaCampo(mskCdEntidade)
                    Exit Sub
                End If
            Else
                If mskDtDe.Text = "" Then
                    Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    Call supVoltaCampo(mskDtDe)
                    Exit Sub
                Else
                    If Not IsDate6(mskDtDe.Text) Then
                        Call supSMsgBox("Data inválida.", 48)
                        Call supVoltaCampo(mskDtDe)
                        Exit Sub
                    End If
                End If

                If mskdtAte.Text = "" Then
                    Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    Call supVoltaCampo(mskdtAte)
                    Exit Sub
                Else
                    If Not IsDate6(mskdtAte.Text) Then
                        Call supSMsgBox("Data inválida.", 48)
                        Call supVoltaCampo(mskdtAte)
                        Exit Sub
                    End If
                End If

                ' The end date may equal the start date; only an end date earlier than the start
                ' is rejected.
                If CDate6(mskdtAte.Text) < CDate6(mskDtDe.Text) Then
                    Call supSMsgBox("Valor final " & mskDtDe.Text & " não pode ser maior que valor inicial (" & CStr(mskdtAte.Text) & ") para o campo Até.", 48)
                    Call supVoltaCampo(mskDtDe)
                    Exit Sub
                End If
            End If

            ' Same header-level rule as in subImprimeVerba. It is used here only to warn that
            ' quebra por filial overrides lotação grouping.
            If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
            Else
                locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
            End If

            If Me.ChkFilial.Value <> 0 And locNivelCabecalho > 0 Then
                Call supSMsgBox("A opção de quebra indicada no seleciona vai ser ignorada devido a opção de Quebra por filial não permitir impressão junto com a lotação.", 64)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' An unchecked SEFIP box leads to Impressao; a checked one leads to Impressao_sefip.
            If Me.chkParticipaSefip.Value = 0 Then
                Call Impressao()
            Else
                Call Impressao_sefip()
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub sbbButtonBar_Limpa()
        Try


            ' After the form is cleared, focus moves to the verba option.
            Call Limpa_form()
            Call supVoltaCampo(optVerba)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub


    Private Sub cmdSeleciona_Click()
        Try

            ' Payment mode hides the demitidos choice and forces inIncluiDemitidos to "N". Verba
            ' mode shows the demitidos, cedência and função choices, and both modes show the date
            ' range.
            If optPagto.Value Then
                dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
                dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            Else
                dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
                dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                dadosSelecaoFuncionario.inMostraFuncao.Value = "S"

                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            End If

            ' Lotação grouping is enabled on the selection screen; cargo and vínculo grouping are
            ' disabled.
            dadosSelecaoFuncionario.inOpcaoQuebraLotacaoEnabled = Verdadeiro
            dadosSelecaoFuncionario.inOpcaoQuebraCargoEnabled = Falso
            dadosSelecaoFuncionario.inOpcaoQuebraVinculoEnabled = Falso

            dadosSelecaoFuncionario.dtDe = Format6(Me.mskDtDe.Text, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = Format6(Me.mskdtAte.Text, "dd/mm/yyyy", 0, 0)

            ' frmSeleciona receives dadosSelecaoFuncionario and may change its dates. They are
            ' read back after it returns.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' Both limits are snapped to the first of their month, so a dtDe of 15/03 in any year
            ' becomes 01/03 of that year. These are the bounds subImprimeVerba puts in its
            ' competência filter.
            LocDataInicio = "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            LocDataFim = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            ' The fields are rewritten from the selection, so the screen shows the dates that were
            ' actually chosen.
            Me.mskDtDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            Me.mskdtAte.Text = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
