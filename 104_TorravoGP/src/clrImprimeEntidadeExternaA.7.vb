' Drives a report screen for external entities: the user picks an entity and a verba or a
' payment-date range, refines the employee filter through the shared selection dialog, and then
' prints. subImprimeVerba builds one SQL query that sums financial records per employee for the
' chosen verba, sometimes against a temporary work copy of the employee table. It walks that
' result in step with a second recordset of lotações ordered by code, handing each change of
' lotação level or cargo to the break routines before printing each row. Selection state travels
' through dadosSelecaoFuncionario and module-level glf/glb variables, and the query's date bounds
' glfDataInicio and glfDataFim are filled by cmdSeleciona_Click. The SEFIP and rural-producer
' boxes exclude each other, and the SEFIP box decides which print routine sbbButtonBar_Imprime
' runs.
Imports VB = Microsoft.VisualBasic
Imports VBs = Microsoft.VisualBasic.Strings
Imports VBFSO = Microsoft.VisualBasic.FileIO.FileSystem
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.ADODB
Imports GPComum
Imports SuLibrary
Imports SUControls

Partial Public Class clrImprimeEntidadeExternaA
    Inherits SUControlador

    ' Campos do Form
    Public WithEvents mskCdEntidade As ISUMask
    ''' <summary>
    ''' mskDtDe and mskdtAte hold the payment-date range. sbbButtonBar_Imprime checks that both are
    ''' filled, valid and in order only when optVerba is not set, and cmdSeleciona_Click rewrites
    ''' them from the selection dialog.
    ''' </summary>
    Public WithEvents mskDtDe As ISUMask
    Public WithEvents mskdtAte As ISUMask
    ''' <summary>
    ''' The Click handlers keep these two boxes mutually exclusive. chkParticipaSefip also chooses
    ''' between Impressao and Impressao_sefip at print time.
    ''' </summary>
    Public WithEvents chkParticipaSefip As ISUCheckBox
    Public WithEvents ChkProdutoRural As ISUCheckBox
    ''' <summary>
    ''' Its numeric value filters the verba in the report query and must be non-zero to print in
    ''' verba mode. Val turns blank or non-numeric text into 0.
    ''' </summary>
    Public WithEvents mskcdVerba As ISUMask
    Public WithEvents optVerba As ISUOptionButton
    Public WithEvents optPagto As ISUOptionButton

    ''' <summary>
    ''' Builds and prints the verba report in this order: resolve the organograma and heading level,
    ''' optionally create a work table, query the summed FichaFinanceira values, load the lotação
    ''' control recordset, and open the report. It then walks both recordsets together while closing
    ''' break groups, and finally prints the grand total and drops the work table.
    ''' </summary>
    Private Sub subImprimeVerba()

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' An unset organograma (0) falls back to the main one, because the mask, the query and the
        ' lotação list all filter on it.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' The heading level is the larger of the totalization and page-break levels. For example,
        ' totalization 2 and page break 3 give 3, while 0 for both turns lotação breaking off.
        glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        glfTamanhoMascara = 0
        If glfNivelCabecalho > 0 Then
            ' The mask length is the character length of a lotação code built to the heading
            ' level. Only that many leading characters are compared, so deeper lotações fall into
            ' their ancestor's group.
            glfTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))
        End If

        Dim strTabela As Object = "Funcionario"
        Dim strSQL As String

        ' A work copy of the employee table is needed when the end month differs from glbDtRef's
        ' month or when cedência or função filtering is on. Its name gets a six-digit suffix
        ' formatted from Timer6.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            strTabela = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(strTabela, dadosSelecaoFuncionario, False, False, False)
        End If

        ' Values are summed per employee, contract and verba. Lotação and cargo are carried along
        ' so the loop can detect breaks.
        strSQL = "SELECT FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, 
                         FichaFinanceira.cdVerba, Verba.DsAbreviada,  
                         Pessoa.nmFuncionario, SUM(fichaFinanceira.vlMensal) AS VlTotal, 
                         Lotacao.cdLotacao, Funcionario.cdCargo "

        If glfNivelCabecalho > 0 Then
            ' The prefix column x uses left$ when glbPlataforma is 1 and substring otherwise,
            ' matching each database's string syntax. Its length is glfTamanhoMascara.
            strSQL = strSQL & If(glbPlataforma = 1, ", left$(Lotacao.cdLotacao, " & glfTamanhoMascara & ") as x ", ", substring(Lotacao.cdLotacao,1, " & glfTamanhoMascara & ") as x ")
        End If

        ' Date bounds go in as mm/dd/yyyy between # delimiters. The verba is appended last as a
        ' bare number from Val.
        strSQL = strSQL & String.Format(" FROM FichaFinanceira, Pessoa, Verba, Funcionario, Lotacao
                    WHERE funcionario.CdLocal = Lotacao.cdLocal
                      AND  (
                              FichaFinanceira.CdMatricula    = Funcionario.CdMatricula
                              AND FichaFinanceira.SqContrato = Funcionario.SqContrato
                           )
                      AND FichaFinanceira.tpCalculo     = 9
                      And FichaFinanceira.sqHabilitacao = 1
                      AND Pessoa.CdPessoa               = Funcionario.CdPessoa
                      AND Verba.CdVerba                 = FichaFinanceira.CdVerba
                      AND FichaFinanceira.DtCompetencia BETWEEN #{0}# 
                                                            AND #{1}#
        AND FichaFinanceira.cdVerba=", Format6(glfDataInicio, "mm/dd/yyyy"),
                                                                    Format6(glfDataFim, "mm/dd/yyyy")) & Val(mskcdVerba.Text)

        If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S" Then
            strSQL = strSQL & "  AND NOT EXISTS (
                                           SELECT HistoricoRescisao.CdMatricula 
                                             FROM HistoricoRescisao 
                                            WHERE HistoricoRescisao.CdMatricula = FichaFinanceira.CdMatricula 
                                              AND HistoricoRescisao.SqContrato  = FichaFinanceira.SqContrato
                                        ) "
        End If

        ' funSQLSelecao adds the filters chosen in the selection dialog, and the string ends at
        ' ORDER BY so the next blocks can append sort keys. Each optional key ends with a comma,
        ' and the verba block, which is always appended, closes the list.
        strSQL = strSQL & String.Format(" AND Lotacao.cdOrganograma = {0}
                     {1}
                GROUP BY FichaFinanceira.CdVerba, FichaFinanceira.cdMatricula, 
                FichaFinanceira.sqContrato, FichaFinanceira.CdVerba, 
                Verba.DsAbreviada, Pessoa.nmFuncionario, Lotacao.cdLotacao, Funcionario.cdCargo 
                ORDER BY ", dadosSelecaoFuncionario.cdOrganograma, funSQLSelecao(strTabela, dadosSelecaoFuncionario))

        'Ordena por cargo se a opção de quebra por cargo não está em branco
        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
            ' In cargo-then-lotação order, cargo is sorted first so each cargo's rows arrive
            ' together.
            strSQL = strSQL & "funcionario.CdCargo,"
        End If

        If glfNivelCabecalho > 0 Then
            ' Sorting by full code and then prefix keeps rows in the same order as the lotação
            ' control recordset, which the forward-only matching loop below depends on.
            strSQL = strSQL & "Lotacao.cdLotacao," & If(glbPlataforma = 1, " left$(Lotacao.cdLotacao, " & glfTamanhoMascara & "), ", "substring(Lotacao.cdLotacao,1, " & glfTamanhoMascara & "), ")
        End If

        'Ordena por cargo se a opção de quebra por cargo não está em branco
        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
            ' In lotação-then-cargo order, cargo is sorted inside each lotação group.
            strSQL = strSQL & "Funcionario.CdCargo,"
        End If

        ' Option "A" sorts employees by name within each verba. Any other value sorts by
        ' registration and contract.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            strSQL = strSQL & " FichaFinanceira.CdVerba, Pessoa.nmFuncionario, FichaFinanceira.CdMatricula, FichaFinanceira.SqContrato "
        Else
            strSQL = strSQL & " FichaFinanceira.CdVerba, FichaFinanceira.CdMatricula, FichaFinanceira.SqContrato "
        End If

        If strTabela <> "Funcionario" Then
            ' Replaces the employee table references in the finished SQL with the work table
            ' created above.
            strSQL = subTabWorkFuncionarioSubstituicao(strTabela, strSQL)
        End If

        ' A failed query leaves silently, while an empty result means the verba has no entries in
        ' the period.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, glbPlataforma, snpRelato) Then Exit Sub
        If snpRelato.EOF Then
            MsgBox6("Não existe a verba informada para este período.", 48)
            Exit Sub
        End If

        'Carrega o Recordset com as lotações a ser usada posteriormente na impressão
        strSQL = String.Format("SELECT * 
                     FROM Lotacao 
                    WHERE Lotacao.cdOrganograma = {0}
                    {1} 
                 ORDER BY Lotacao.CdLotacao", dadosSelecaoFuncionario.cdOrganograma, If(glfNivelCabecalho > 0, " AND Lotacao.nrNivel <= " & glfNivelCabecalho, ""))

        ' Loads the organograma's lotações up to the heading level, sorted by code like the report
        ' rows, so this cursor can be advanced in step with them. At heading level 0 no level
        ' filter is added.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, glbPlataforma, SnpControleQuebra) Then Exit Sub

        If SnpControleQuebra.EOF Then
            SnpControleQuebra.Close()
            supSMsgBox("Não existe Lotação para Classificação.", vbOKOnly + vbExclamation)
            Exit Sub
        End If

        ' Opens report layout 153 with three header tokens: company name, entity description, and
        ' the end month as mm/yyyy.
        If Not supInicializaRelatorio(153, "<@" & glbNomeEmpresa & "@>" & _
                                  "<@Empresa: " & mskCdEntidade.Description & "@>" & _
                                  "<@" & Format6(glfDataFim, "mm/yyyy") & "@>", Nothing) Then Exit Sub

        'Limpa as variáveis do procedimento
        glfTotalVerba = 0
        ' glfTabNiveis is indexed by lotação level, with slot 0 for the grand total. At heading
        ' level 0 it still gets slots 0 and 1.
        If glfNivelCabecalho > 0 Then
            Redim6(glfTabNiveis, 0, glfNivelCabecalho)
        Else
            Redim6(glfTabNiveis, 0, 1)
        End If

        'Inicializa as variáveis da Linha flutuante
        glfTabNiveis(0).Nivel = 0
        ' Slot 0 is the grand-total entry labelled "Total Geral", with its value and row count
        ' zeroed.
        glfTabNiveis(0).cdLotacao = ""
        glfTabNiveis(0).nome = "Total Geral"
        glfTabNiveis(0).ValAtu = 0
        glfTabNiveis(0).reglidos = 0

        glfCdCargoAnterior = 0
        glfVlrTotalCargo = 0
        glfIndNivel = 0

        'Inicializa o Nivel
        Analisar_Quebra_De_Nivel(SnpControleQuebra("nrNivel").Value)

        ' With cargo breaking on, the first row's cargo is passed to the cargo break routine
        ' before the loop starts.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Analisar_Quebra_De_Cargo(snpRelato("cdCargo").Value)
        End If

        Do While Not snpRelato.EOF
            'Controla a quebra de página
            If glfCdCargoAnterior <> snpRelato("cdCargo").Value Then
                ' On a cargo change in cargo-then-lotação order, the lotação cursor is rewound and
                ' level 1 is passed again, so the lotação walk begins anew for the new cargo.
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                    'Reinicia o controle para analisar todos os níveis
                    SnpControleQuebra.MoveFirst()
                    Analisar_Quebra_De_Nivel(1)
                End If
            End If

            'Verifica se houve quebra de cargo
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                Analisar_Quebra_De_Cargo(snpRelato("cdCargo").Value)
            End If

            'Verifica se está no primeiro nível ou ainda está dentro da lotação selecionada
            Do
                ' Advances the lotação cursor until its code prefix equals the current row's,
                ' passing each visited level to the break routine. At heading level 0 it exits at
                ' once. This relies on both recordsets being sorted by code so that the match
                ' always lies ahead.
                If Left(SnpControleQuebra("cdLotacao").Value, glfTamanhoMascara) = Left(snpRelato("cdLotacao").Value, glfTamanhoMascara) Or glfNivelCabecalho = 0 Then Exit Do
                SnpControleQuebra.MoveNext()
                Analisar_Quebra_De_Nivel(SnpControleQuebra("nrNivel").Value)
            Loop

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                ' In cargo-then-lotação order, the cargo check runs after the lotação has been
                ' positioned.
                Analisar_Quebra_De_Cargo(snpRelato("cdCargo").Value)
            End If

            If glfNivelCabecalho > 0 AndAlso glfSaltarDePagina Then
                ' Chr6(12) is a form feed that starts a new page. The flags set next force the
                ' heading onto that page.
                Dim strSaida As String = Chr6(12S)
                supImprimeLinha(strSaida, "")
                glbSaltouPagina = True
                glfSaltarDePagina = False
                glfImprimeCabecalho = True
            End If

            'Verifica se o botão cancelar foi acionado
            If glbRelatorioCancelado Then Exit Do

            'Verifica se é necessário imprimir o nome do nível
            If glbSaltouPagina Or glfImprimeCabecalho Then
                ' When no page break has just occurred, two blank lines separate the new heading
                ' from the previous group. The heading shows cargo and/or lotação names in the
                ' configured break order.
                glfImprimeCabecalho = False
                If glbSaltouPagina = False Then
                    Dim strSaida As String = ""
                    supImprimeLinha(strSaida, "")
                    strSaida = ""
                    supImprimeLinha(strSaida, "")
                End If
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        ImprimeNomeLotacoes(glfNivelCabecalho)
                    Else
                        ImprimeNomeCargo(snpRelato("cdCargo").Value, snpRelato("DsCargo").Value)
                        ImprimeNomeLotacoes(glfNivelCabecalho)
                    End If
                Else
                    ImprimeNomeLotacoes(glfNivelCabecalho)
                End If
            Else
                ' Without a full heading, only a cargo change prints the cargo name.
                If glfQuebrouCargo Then
                    ImprimeNomeCargo(snpRelato("cdCargo").Value, snpRelato("DsCargo").Value)
                End If
            End If

            ImprimeDados()

            'Contabiliza os registros lidos
            glfTabNiveis(SnpControleQuebra("nrNivel").Value).reglidos += 1
            ' For each printed row, reglidos of the slot for the cursor's current lotação level
            ' and glfVlrTotalCargo each grow by one.
            glfVlrTotalCargo += 1

            snpRelato.MoveNext()
        Loop

        ' repassa último totalizador
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            ' After the last row, the break routines are called once more, with level 1, cargo 0
            ' and level 0, to close the groups the last row left open before the grand total.
            Analisar_Quebra_De_Nivel(1)
            Analisar_Quebra_De_Cargo(0)
            Analisar_Quebra_De_Nivel(0)
        Else
            Analisar_Quebra_De_Nivel(0)
        End If

        ' Imprime Total de Empregado da Entidade Externa
        If dadosSelecaoFuncionario.inAnalitico Then
            ' Analytic mode fills all five columns, with the label in column 3. Summary mode
            ' prints the label as its own line first and then the amount in column 5.
            glbColunas(1).dsTexto = ""
            glbColunas(2).dsTexto = ""
            glbColunas(3).dsTexto = "      Total Geral da Entidade"
            glbColunas(4).dsTexto = ""
            glbColunas(5).dsTexto = Format6(glfTotalVerba, "###,###,##0.00")
            supMontaImprimeLinhaDetalhe()
        Else
            strSQL = "  " & "Total Geral da Entidade"
            supImprimeLinha(strSQL, "<N><CR>")
            glbColunas(5).dsTexto = Format6(glfTotalVerba, "###,###,##0.00")
            supMontaImprimeLinhaDetalhe()
        End If

        ' The work table is dropped only when the query used one, which the table name shows.
        supFinalizaRelatorio(Nothing)
        snpRelato.Close()
        If strTabela <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(strTabela)
        End If
        supLimpaForm(Form)
    End Sub
    ''' <summary>
    ''' Validates the branch checkbox when it loses focus; errors go to supTrataErro.
    ''' </summary>
    Public Sub chkFilial_Leave()

        Try
            supValidaCampo(ChkFilial)



        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checking SEFIP unchecks rural producer, while unchecking it leaves the other box as it is.
    ''' </summary>
    Public Sub chkParticipaSefip_Click()

        Try
            If chkParticipaSefip.Value = BST_CHECKED Then
                ChkProdutoRural.Value = BST_UNCHECKED
            End If


        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkParticipaSefip_Leave()

        Try
            supValidaCampo(chkParticipaSefip)


        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors chkParticipaSefip_Click, so at most one of the two boxes ends up checked.
    ''' </summary>
    Public Sub ChkProdutoRural_Click()

        Try
            If ChkProdutoRural.Value = BST_CHECKED Then
                chkParticipaSefip.Value = BST_UNCHECKED
            End If


        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only the "Seleciona" event is handled and other names are ignored. Errors here show a
    ''' translated message box instead of going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try
            Select Case parEvento
                Case "Seleciona" : cmdSeleciona_Click()
            End Select

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Configures the generic lookup through glb variables. Its SQL lists entities with nrCampo1
    ''' &gt; 0 and cdCategoriaTrabalhador 0, joined to Verba where nrCampo1 equals the verba code
    ''' and sorted by name. The chosen cdEntidade comes back in glbItemSelect.
    ''' </summary>
    Public Sub mskCdEntidade_ButtonClick()

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Entidade Externa"
            glbNomeTabela = "ENTIDADEEXTERNAOUTROS"

            glbCampo = "ENTIDADEEXTERNAOUTROS.cdEntidade @" &
                "ENTIDADEEXTERNAOUTROS.nmEntidade " &
                "ENTIDADEEXTERNAOUTROS.nrCampo1 " &
                "verba.dsVerba"

            glbNomeColunas = "[Código][Nome da Entidade][Verba][Descrição]"
            glbRetorno = "cdEntidade"
            glbSQL = "SELECT ENTIDADEEXTERNAOUTROS.cdEntidade," &
                        "ENTIDADEEXTERNAOUTROS.nmEntidade," &
                        "ENTIDADEEXTERNAOUTROS.nrCampo1," &
                        "verba.dsverba 
                        FROM ENTIDADEEXTERNAOUTROS, verba 
                       WHERE nrCampo1                       > 0 
                         AND cdCategoriaTrabalhador         = 0
                         AND ENTIDADEEXTERNAOUTROS.nrCampo1 = Verba.cdVerba 
                    ORDER BY nmEntidade"

            supConsultaTabela("", Nothing)

            ' A cancelled lookup (empty glbItemSelect) returns focus to the field and restores the
            ' mouse pointer before leaving.
            If glbItemSelect <> "" Then
                mskCdEntidade.Text = glbItemSelect
            Else
                supVoltaCampo(mskCdEntidade)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskCdEntidade.Text = "" Then
                supVoltaCampo(mskCdEntidade)
            Else
                MostraDados(True)
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the current mode's inputs, then prints. Verba mode needs an entity and a non-zero
    ''' verba. Payment mode needs both dates present and valid, with the end not before the start.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Try
            If optVerba.Value = True Then
                If Not supCampoPreenchido(mskCdEntidade) Then
                    Exit Sub
                End If
                ' Since Val("") is 0, a blank verba also fails here, and focus returns to the
                ' entity field.
                If Val(mskcdVerba.Text) = 0 Then
                    supSMsgBox("Verba não informada para Entidade.", vbOKOnly + vbExclamation)
                    supVoltaCampo(mskCdEntidade)
                    Exit Sub
                End If
            Else
                If mskDtDe.Text = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDtDe)
                    Exit Sub
                End If

                If Not IsDate6(mskDtDe.Text) Then
                    supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDtDe)
                    Exit Sub
                End If

                If mskdtAte.Text = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskdtAte)
                    Exit Sub
                End If

                If Not IsDate6(mskdtAte.Text) Then
                    supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskdtAte)
                    Exit Sub
                End If

                If CDate6(mskdtAte.Text) < CDate6(mskDtDe.Text) Then
                    supSMsgBox("Valor final " & mskDtDe.Text & " não pode ser maior que valor inicial (" & _
                               mskdtAte.Text & ") para o campo Até.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDtDe)
                    Exit Sub
                End If
            End If

            ' Uses the same larger-of-two-levels rule as subImprimeVerba, computed here only to
            ' warn when the branch break is combined with lotação totals.
            glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            ' Chk Filial com totalizadores configura no Seleciona
            If ChkFilial.Value <> BST_UNCHECKED AndAlso glfNivelCabecalho > 0 Then
                supSMsgBox("A opção de quebra indicada no seleciona vai ser ignorada devido a opção de Quebra por filial não permitir impressão junto com a lotação.",
                           vbOKOnly + vbInformation)
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' The SEFIP box chooses the print routine.
            If chkParticipaSefip.Value = BST_UNCHECKED Then
                Impressao()
            Else
                Impressao_sefip()
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault


        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try
            ' Resets the form, then puts focus on the verba option.
            Limpa_form()
            supVoltaCampo(optVerba)


        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets up the shared selection dialog for the current mode, shows it, then reads the dates
    ''' back.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try
            ' Payment mode hides the terminated-employee choice and forces it to "N". Verba mode
            ' shows it together with the cedência and função filters.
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

            ' Only lotação breaking is enabled in the dialog; cargo and vínculo breaks are
            ' disabled.
            dadosSelecaoFuncionario.inOpcaoQuebraLotacaoEnabled = True
            dadosSelecaoFuncionario.inOpcaoQuebraCargoEnabled = False
            dadosSelecaoFuncionario.inOpcaoQuebraVinculoEnabled = False

            dadosSelecaoFuncionario.dtDe = Format6(mskDtDe.Text, "dd/mm/yyyy")
            dadosSelecaoFuncionario.dtAte = Format6(mskdtAte.Text, "dd/mm/yyyy")
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            ' Both bounds become day 01 of their month ("01/" plus mm/yyyy), so any day of month
            ' 03 yields 01/03 of that year. subImprimeVerba later reformats them as mm/dd/yyyy for
            ' the query.
            glfDataInicio = "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
            glfDataFim = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
            ' The masks show the dialog's dates again in dd/mm/yyyy.
            mskDtDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
            mskdtAte.Text = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
            ' ReDim without Preserve leaves glbSelecaoAutonomo2 with a single default element.
            ReDim glbSelecaoAutonomo2(0)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Reports whether the code in mskCdEntidade exists in the named table. As a Short, True
    ''' becomes -1 and False 0, and a failed query returns the default 0. The table name goes into
    ''' the SQL as given.
    ''' </summary>
    Private Function Existe(parTabela As String) As Short

        Dim snpTabela As DAORecordset
        Dim strSQL As String

        strSQL = String.Format("SELECT cdEntidade 
                         FROM {0}
                        WHERE cdEntidade = {1}", parTabela, Val(mskCdEntidade.Text))
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenStatic, glbPlataforma, snpTabela) Then Exit Function
        Existe = Not snpTabela.EOF
        snpTabela.Close()

    End Function

End Class
