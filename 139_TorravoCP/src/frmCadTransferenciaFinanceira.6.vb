' Builds and prints a listing of financial transfers to a spreadsheet report, resets the entry
' fields, prepares the form on load and validates the origin unit field when focus leaves it.
' Form_Load creates glfServicoTransfFinanc, and both the report and the origin validation read its
' UtilizaOrgao to choose between organ/unit codes and UG codes, so Form_Load must run first.
' Form_Load also computes the zero-code flags and movement parameters before subInicializaGrid
' reads them to configure the funding-source grid. The "#LIMPAR#" tag set in Form_Load makes the
' first Form_Paint clear the form exactly once.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmCadTransferenciaFinanceira
    Inherits SUControls.SUForm

    '------------------------------------------------------------------------------------------------------------------------------
    Private Sub ImprimeAnexoXI()
        '------------------------------------------------------------------------------------------------------------------------------
        Dim rsTmp As DAORecordset = Nothing
        ' Running sum of vlTransferido over every printed row; it feeds the bold TOTAL cell after
        ' the loop.
        Dim vlTotal As Decimal
        vlTotal = 0
        Dim strParametros As String = ""
        Dim dsOrigem As String = ""
        Dim dsDestino As String = ""

        locLinhaXLS = 1
        locNmroPagina = 1

        ' Under LOA the rows are limited to the current exercise year, under LDO to the LDO
        ' reference year; with neither flag set every row is listed, always in id order.
        glbSQL = "SELECT * FROM PPATransferenciaFinanceira"
        If glbModuloLOA Then
            glbSQL = glbSQL & " WHERE YEAR(DTALTERACAO) =  " & glbExercicio
        End If
        If glbModuloLDO Then
            glbSQL = glbSQL & " WHERE YEAR(DTALTERACAO) = " & CInt(glbDadosLDO.DtAnoReferencia)
        End If
        glbSQL = glbSQL & " ORDER BY idTransferenciaFinanceira "

        ' If the recordset cannot be created the report is abandoned with no message here.
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RS_FOR_UPDATE, glbPlataforma, rsTmp) Then Exit Sub

        ' An empty result shows a notice and closes the recordset before leaving, so no empty
        ' report is started.
        If rsTmp.EOF Then
            Call supSMsgBox("Não existem transferências a serem listadas", vbInformation)
            rsTmp.Close()
            Exit Sub
        End If

        ' Layout tag string for the report engine; the header line carries the current-page,
        ' last-page, date and time placeholders, and the footer text comes from
        ' ObterInformacoesRodape.
        strParametros = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:09>"
        strParametros = strParametros & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>>"
        strParametros = strParametros & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        ' 686 is the same report number registered with funParametrosRelatorio in Form_Load; on
        ' failure the form is cleared and nothing is printed.
        If Not supXLSInicializaRelatorio(686, strParametros, True) Then
            Call supLimpaForm(Me)
            Exit Sub
        End If

        ' When glbSaltouPagina is 99 the body is skipped entirely, and the loop below also stops
        ' as soon as it becomes 99.
        If glbSaltouPagina <> 99 Then

            Call ImprimeCabecalhoAnexoXI()

            Do While Not rsTmp.EOF
                If glbSaltouPagina = 99 Then Exit Do

                ' Page break when the line passes the capacity of the pages used so far; e.g. with
                ' 50 lines per page, page 1 breaks when locLinhaXLS reaches 51 and page 2 at 101.
                If locLinhaXLS > glbnrLinhasPorPagina * locNmroPagina Then
                    Call supXLSNovaPagina(locLinhaXLS)
                    locNmroPagina += 1
                End If

                ' Descriptions come from the organ/unit lookup or from the UG lookup (which takes
                ' the numeric value of the code), following the same mode that Form_Load uses to
                ' set the field captions.
                If glfServicoTransfFinanc.UtilizaOrgao() Then
                    dsOrigem = funBuscaOrgaoUnidade(rsTmp("cdOrgaoUGOrigem").Value, 0, 0, False)
                    dsDestino = funBuscaOrgaoUnidade(rsTmp("cdOrgaoUGDestino").Value, 0, 0, False)
                Else
                    dsOrigem = funBuscaUG(Val(rsTmp("cdOrgaoUGOrigem").Value), False)
                    dsDestino = funBuscaUG(Val(rsTmp("cdOrgaoUGDestino").Value), False)
                End If

                ' Codes are shown with at least two digits followed by the description, e.g. code
                ' 5 prints as "05 - " plus its name.
                Call supXLSImprimeCelula(VB6Methods.Format6(rsTmp("cdOrgaoUGOrigem").Value, "00", 0, 0) & " - " & dsOrigem, locLinhaXLS, 1, "E", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "C", XL_FORMATO.xlGeral, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(rsTmp("cdOrgaoUGDestino").Value, "00", 0, 0) & " - " & dsDestino, locLinhaXLS, 2, "E", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "C", XL_FORMATO.xlGeral, "", False, 0)
                Call supXLSImprimeCelula(rsTmp("dsFinalidade"), locLinhaXLS, 3, "E", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "C", XL_FORMATO.xlGeral, "", True, 0)
                ' Value is formatted with thousands grouping and two decimals and right-aligned in
                ' column 4.
                Call supXLSImprimeCelula(VB6Methods.Format6(rsTmp("vlTransferido").Value, "#,###,###,###,##0.00", 0, 0), locLinhaXLS, 4, "D", 8, XL_ESTILO.xlNormal, "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "C", XL_FORMATO.xlGeral, "", False, 0)
                Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.xlBordaTodas, 0, 0, XL_BORDAINTERNA.xlBordaVertical, 0, 0, enuIndiceCores.Automatico, enuIndiceCores.Automatico)
                Call supXLSPulaLinha(1, locLinhaXLS)

                ' The raw field value is added, not the formatted text, so the total keeps full
                ' precision.
                vlTotal = vlTotal + rsTmp("vlTransferido").Value

                rsTmp.MoveNext()
            Loop

            ' Reached both when the recordset runs out and when the loop stops early on
            ' glbSaltouPagina 99.
            rsTmp.Close()

            ' Called after the last detail row and before the total row is drawn at the current
            ' locLinhaXLS.
            Call subPreencheLinhaAnexoXI()

            ' Columns 1 to 3 of the total row are merged for the TOTAL label so the sum sits under
            ' the value column.
            Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
            Call supXLSImprimeCelula("TOTAL", locLinhaXLS, 1, "D", 10, XL_ESTILO.xlNegrito, "", enuIndiceCores.Automatico, enuIndiceCores.Cinza25, "", XL_FORMATO.xlGeral, "", False, 0)
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.xlBordaTodas, 0, 0, XL_BORDAINTERNA.xlBordaVertical, 0, 0, enuIndiceCores.Automatico, enuIndiceCores.Automatico)

            ' The sum is written only when positive; a zero or negative total leaves the value
            ' cell empty.
            If vlTotal > 0 Then
                Call supXLSImprimeCelula(VB6Methods.Format6(vlTotal, "#,###,###,###,##0.00", 0, 0), locLinhaXLS, 4, "D", 10, XL_ESTILO.xlNegrito, "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", XL_FORMATO.xlGeral, "", False, 0)
            End If

            Call supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 95)
            Call supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
        End If

    End Sub

    '------------------------------------------------------------------------------------------------------------------------------
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        '------------------------------------------------------------------------------------------------------------------------------
        mskcdTransferenciaFinanceira.Text = ""
        ' Every entry field and both origin/destination descriptions are emptied so no text from
        ' the previous record survives.
        mskdtAlteracao.Text = ""
        mskcdUGOrigem.Text = ""
        mskcdUGOrigem.Description = ""
        mskcdUGDestino.Text = ""
        mskcdUGDestino.Description = ""
        txtdsFinalidade.Text = ""
        txtVlMovimento.Text = ""
        mskcdUnidadeConcessora.Text = ""
        mskcdUnidadeRecebedora.Text = ""

        ' All fields are re-enabled so a new code can be typed in.
        mskdtAlteracao.Enabled = True
        mskcdTransferenciaFinanceira.Enabled = True
        ocxdtAlteracao.Enabled = True
        mskcdUGOrigem.Enabled = True
        mskcdUGDestino.Enabled = True
        txtdsFinalidade.Enabled = True
        txtVlMovimento.Enabled = True
        mskcdUnidadeConcessora.Enabled = True
        mskcdUnidadeRecebedora.Enabled = True

        ' The funding-source grid exists only in LOA (see Form_Load), so it is reloaded with 0
        ' only there.
        If glbModuloLOA Then
            Call subCarregaGrid(0)
        End If

        ' Save and delete stay off until a record is in the form; printing stays on because the
        ' report reads the table, not the form.
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Imprime") = True

        ' Focus returns to the transfer code field, the starting point for the next entry.
        Call supVoltaCampo(mskcdTransferenciaFinanceira)
    End Sub

    '------------------------------------------------------------------------------------------------------------------------------
    Private Sub Form_Load()
        '------------------------------------------------------------------------------------------------------------------------------
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
        ' The service object must exist before anything below or in the other handlers asks
        ' UtilizaOrgao or UtilizaUnidade.
        glfServicoTransfFinanc = New clsServicoTransfFinanc
        glfServicoTransfFinanc.Inicializa(glbUFPrefeitura, glbUsaAudesp, glbExercicio)

        ' In PPA the first report option is hidden and the second is moved into its position,
        ' leaving no gap.
        If glbModuloPPA Then
            optOpcaoRelatorio(0).Visible = False
            optOpcaoRelatorio(1).Left = optOpcaoRelatorio(0).Left
        End If


        ' Registers the parameters of reports 686 and 741 with their titles and header/footer
        ' templates; 686 is the number ImprimeAnexoXI later initializes.
        Call funParametrosRelatorio("ORcetil", 686, 126, "I", "Transferências Financeiras", _
                                    "<@                                           @><@                                                         @>            Folha: " & ChrW(14) & "#### ", _
                                    "<@                                                   @>", " ")

        Call funParametrosRelatorio("ORcetil", 741, 1, "I", "Detalhes das Transferências Financeiras", _
                                    "<@                                      @>          Fontes de Recursos/Detalhamentos das Transferências Financeiras                     Folha: " & ChrW(14) & "####", _
                                    "<@                                               @> Exercício <@    @>", " ")

        Call subPoeHelpContexIdObjetos(Me)


        ' Reads the blocked-month marker of the creation UG for the row with dtMesMovimento 0;
        ' idMesBloqueado 2 sets locOrcamentoAprovado, any other value clears it, and with no row
        ' the flag keeps its previous value.
        glbSQL = "Select idMesBloqueado from MovimentoBloqueado"
        glbSQL = glbSQL & " WHERE cdunidadeGestora = " & Val(glbCdUgCriacao)
        glbSQL = glbSQL & " And dtMesMovimento = 0"

        Dim rsTmp As DAORecordset = Nothing
        ' If this query cannot run, Form_Load ends here and the rest of the setup (tag, grid,
        ' captions, button) does not happen.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, RS_FOR_UPDATE, glbPlataforma, rsTmp) Then Exit Sub

        If Not rsTmp.EOF Then
            If rsTmp("idMesBloqueado").Value = 2 Then
                locOrcamentoAprovado = True
            Else
                locOrcamentoAprovado = False
            End If
        End If
        rsTmp.Close()

        ' These three calls repeat the ones at the top of Form_Load.
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

        ' Marks the form so the first Form_Paint clears it.
        Me.Tag = "#LIMPAR#"

        trgTransferenciaFinanceiraFR.Enabled = True

        ' Must run before subInicializaGrid, which reads the masks and options of
        ' glfParametrosMovimento.
        Call subInicializaParametrosMovimento()

        ' Both flags are read by subInicializaGrid to set SaiZerado, so they are computed first.
        glfExisteFonteRecursoZero = funExisteFonteRecursoZero
        glfExisteDetalhamentoZero = funExisteDetalhamentoZero

        ' Outside LOA the value field and the funding-source grid are hidden and the grid is never
        ' built.
        If glbModuloLOA Then
            Call subInicializaGrid()
        Else
            txtVlMovimento.Visible = False
            trgTransferenciaFinanceiraFR.Visible = False
        End If

        ' In UG mode the origin and destination fields are relabeled as granting and receiving UG.
        If Not glfServicoTransfFinanc.UtilizaOrgao() Then
            mskcdUGOrigem.Caption = "UG Concessora:"
            mskcdUGDestino.Caption = "UG Recebedora:"
        End If

        ' Unit fields are shown only when the service reports that units are used.
        mskcdUnidadeConcessora.Visible = glfServicoTransfFinanc.UtilizaUnidade
        mskcdUnidadeRecebedora.Visible = glfServicoTransfFinanc.UtilizaUnidade


        ' The adjustment button is enabled only when funLocalizaProximaAtualizacao(918) returns
        ' False, the base type is not Portal, the state is MG and the exercise is 2017 or later.
        If Not funLocalizaProximaAtualizacao(918) And _
           Not fugRetornaTipoBaseDados() = enuTipoBaseDados.Portal And _
           glbUFPrefeitura = "MG" And glbExercicio >= 2017 Then
            sbbButtonBar.ButtonEnabled("Ajuste de Transferência Financeira de UG para Órgão") = True
        End If

        ' The report options panel starts hidden.
        PanRelatorio.Visible = False

    End Sub

    ''' <summary>
    ''' Clears the form only on the first paint after Form_Load: the tag is emptied before
    ''' supLimpaForm so later repaints skip the block, and KeyPreview is then turned on so the form
    ''' sees keys before its controls.
    ''' </summary>
    Private Sub Form_Paint()
        '------------------------------------------------------------------------------------------------------------------------------
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

#Region "Subs das Seções"

    '------------------------------------------------------------------------------------------------------------------------------
    Private Sub mskcdUGOrigem_Leave() Handles mskcdUGOrigem.Leave
        '------------------------------------------------------------------------------------------------------------------------------
        Call VB6Methods.DoEvents6()

        ' Created only inside the date-filled branch and used only in UG mode.
        Dim lrtSQLAux As RecordSetFinanceira

        ' Stops on a value that fails the generic field validation.
        If supValidaCampo(mskcdUGOrigem) = False Then
            Exit Sub
        End If

        ' Lookup runs only when the change date is filled; otherwise leaving the field does
        ' nothing more.
        If supCampoPreenchido(mskdtAlteracao) Then

            lrtSQLAux = New RecordSetFinanceira


            If glfServicoTransfFinanc.UtilizaOrgao Then
                ' In organ mode a denied organ sends focus back to the field before any lookup.
                If funVerificaPermissaoNegadaOrgao(Val(mskcdUGOrigem.Text)) Then
                    Call supVoltaCampo(mskcdUGOrigem)
                    Exit Sub
                End If

                If supCampoPreenchido(mskcdUGOrigem) Then
                    ' An empty description from the organ/unit lookup means the code was not
                    ' found, so focus returns to the field.
                    mskcdUGOrigem.Description = funBuscaOrgaoUnidade(mskcdUGOrigem.Text, 0, 9999, True)
                    If mskcdUGOrigem.Description = "" Then
                        Call supVoltaCampo(mskcdUGOrigem)
                        Exit Sub
                    End If
                End If

            Else
                ' In UG mode a blank field defaults to the creation UG, then is padded to four
                ' digits, e.g. "7" becomes "0007".
                If Trim(mskcdUGOrigem.Text) = "" Then
                    mskcdUGOrigem.Text = glbCdUgCriacao
                End If

                mskcdUGOrigem.Text = VB6Methods.Format6(Val(mskcdUGOrigem.Text), "0000", 0, 0)

                ' Codes 9998 and above are rejected before the database is queried.
                If Val(mskcdUGOrigem.Text) >= 9998 Then
                    Call supSMsgBox("Unidade Gestora inválida.", vbInformation)
                    Call subVoltaCampo(mskcdUGOrigem)
                    Exit Sub
                End If

                ' Among active rows of this UG whose vigência year is not after the exercise,
                ' descending date with TOP 1 picks the latest description.
                glbSQL = "         SELECT top 1 dsUnidadeGestora"
                glbSQL = glbSQL & "  FROM " & glbPrefixoPPA & "PPA.dbo.PPAUnidadeGestora"
                glbSQL = glbSQL & " Where idSituacao = 0"
                glbSQL = glbSQL & "   and cdUnidadeGestora = " & Val(mskcdUGOrigem.Text)
                glbSQL = glbSQL & "   and Year(dtVigencia) <= " & glbExercicio
                glbSQL = glbSQL & " ORDER  BY dtVigencia desc"


                ' Runs against the PPA database, whose name is built with glbPrefixoPPA.
                lrtSQLAux.setSQL(glbSQL, enuBancoFinanceira.PPA)

                If lrtSQLAux.Exec Then
                    If Not lrtSQLAux.EOF Then
                        mskcdUGOrigem.Description = lrtSQLAux.Value("dsUnidadeGestora")
                    End If

                    ' An empty description after the query means the UG is not registered; the
                    ' message is shown and focus returns.
                    If mskcdUGOrigem.Description = "" Then
                        Call supSMsgBox("Unidade Gestora não cadastrada!", vbExclamation)
                        Call subVoltaCampo(mskcdUGOrigem)
                    Else
                        If mskcdUGOrigem.Description = "" Then
                            Call supVoltaCampo(mskcdUGOrigem)
                        End If
                    End If

                    lrtSQLAux = Nothing
                End If
            End If
        End If

    End Sub

    '------------------------------------------------------------------------------------------------------------------------------
    Private Sub subInicializaGrid()
        '------------------------------------------------------------------------------------------------------------------------------
        trgTransferenciaFinanceiraFR.Clear()

        ' glfGridData is replaced by the object fugLiberaCriaGridData returns before the columns
        ' are defined.
        glfGridData = fugLiberaCriaGridData(glfGridData)

        With glfGridData
            .Grid = trgTransferenciaFinanceiraFR
            .PermiteInserirRegistros = True
            .ExcluirLinhaVaziaAoSair = True

            ' Two hidden id columns, four editable data columns and four hidden, optional "_Old"
            ' copies of the data columns.
            .AdicionaColuna("idTransferenciaFinanceiraFR", enuGridColumnType.Numero, "idTransferenciaFinanceiraFR")
            .AdicionaColuna("idTransferenciaFinanceira", enuGridColumnType.Numero, "idTransferenciaFinanceira")

            .AdicionaColuna("cdFonteRecurso", enuGridColumnType.Numero, "Fonte de Recurso")
            .AdicionaColuna("cdAplicacao", enuGridColumnType.Texto, "Código de Aplicação")
            .AdicionaColuna("vlTransferidoFR", enuGridColumnType.Valor, "Valor")
            .AdicionaColuna("nmTransferencia", enuGridColumnType.Texto, "Nome da Transferência")

            .AdicionaColuna("cdFonteRecurso_Old", enuGridColumnType.Numero, "Fonte de Recurso Old")
            .AdicionaColuna("cdAplicacao_Old", enuGridColumnType.Texto, "Código de Aplicação Old")
            .AdicionaColuna("vlTransferidoFR_Old", enuGridColumnType.Valor, "Valor Old")
            .AdicionaColuna("nmTransferencia_Old", enuGridColumnType.Texto, "Nome da Transferência Old")

            .ColunaPorNome("idTransferenciaFinanceiraFR").Visivel = False
            .ColunaPorNome("idTransferenciaFinanceiraFR").Tamanho = 10

            .ColunaPorNome("idTransferenciaFinanceira").Visivel = False
            .ColunaPorNome("idTransferenciaFinanceira").Tamanho = 10

            .ColunaPorNome("cdFonteRecurso_Old").Visivel = False
            .ColunaPorNome("cdFonteRecurso_Old").Obrigatorio = False
            .ColunaPorNome("cdFonteRecurso_Old").Tamanho = 16

            .ColunaPorNome("cdAplicacao_Old").Visivel = False
            .ColunaPorNome("cdAplicacao_Old").Obrigatorio = False
            .ColunaPorNome("cdAplicacao_Old").Tamanho = 7

            .ColunaPorNome("nmTransferencia_Old").Visivel = False
            .ColunaPorNome("nmTransferencia_Old").Obrigatorio = False
            .ColunaPorNome("nmTransferencia_Old").Tamanho = 70

            .ColunaPorNome("vlTransferidoFR_Old").Visivel = False
            .ColunaPorNome("vlTransferidoFR_Old").Obrigatorio = False
            .ColunaPorNome("vlTransferidoFR_Old").Tamanho = 13

            '********
            .ColunaPorNome("cdFonteRecurso").Editavel = True
            .ColunaPorNome("cdFonteRecurso").ExibirBotaoConsulta = True
            .ColunaPorNome("cdFonteRecurso").Obrigatorio = False
            ' Field length follows the funding-source mask length.
            .ColunaPorNome("cdFonteRecurso").Tamanho = VB6Methods.Len6(glfParametrosMovimento.MascaraFonteRecursos)
            .ColunaPorNome("cdFonteRecurso").Largura = 16
            ' The form itself receives the lookup-button and cell-validation callbacks for this
            ' column.
            .ColunaPorNome("cdFonteRecurso").subClickButton = Me
            .ColunaPorNome("cdFonteRecurso").subValidateCell = Me
            ' SaiZerado is the opposite of whether code 0 exists in FonteRecurso.
            If glfExisteFonteRecursoZero Then
                .ColunaPorNome("cdFonteRecurso").SaiZerado = False
            Else
                .ColunaPorNome("cdFonteRecurso").SaiZerado = True
            End If
            '********
            .ColunaPorNome("cdAplicacao").Editavel = True
            .ColunaPorNome("cdAplicacao").ExibirBotaoConsulta = True
            .ColunaPorNome("cdAplicacao").Obrigatorio = False
            .ColunaPorNome("cdAplicacao").Tamanho = 7
            .ColunaPorNome("cdAplicacao").Largura = 18
            .ColunaPorNome("cdAplicacao").subClickButton = Me
            .ColunaPorNome("cdAplicacao").subValidateCell = Me
            ' Same rule as the funding-source column, driven by whether code 0 exists in
            ' CodigoAplicacao.
            If glfExisteDetalhamentoZero Then
                .ColunaPorNome("cdAplicacao").SaiZerado = False
            Else
                .ColunaPorNome("cdAplicacao").SaiZerado = True
            End If
            '********
            If glfParametrosMovimento.UtilizaCodigoAplicacao = True Then
                .ColunaPorNome("cdAplicacao").Visivel = True
                glfMascaraAplicacao = glfParametrosMovimento.MascaraCodigoAplicacao
                .ColunaPorNome("cdAplicacao").Tamanho = VB6Methods.Len6(glfMascaraAplicacao) - 1
                .ColunaPorNome("cdAplicacao").Largura = 18
                '********
            ElseIf glfParametrosMovimento.UtilizaDetalhamentoFR = True Then
                .ColunaPorNome("cdAplicacao").Visivel = True
                glfMascaraAplicacao = glfParametrosMovimento.MascaraDetalhamentoFR
                .ColunaPorNome("cdAplicacao").Tamanho = VB6Methods.Len6(glfMascaraAplicacao)
                .ColunaPorNome("cdAplicacao").Largura = 30
                .ColunaPorNome("cdAplicacao").Titulo = "Detalhamento da Fonte de Recursos"
                '********
            Else
                .ColunaPorNome("cdAplicacao").Visivel = False
            End If
            '********
            .ColunaPorNome("nmTransferencia").Editavel = True
            .ColunaPorNome("nmTransferencia").Obrigatorio = True
            .ColunaPorNome("nmTransferencia").Tamanho = 70
            .ColunaPorNome("nmTransferencia").Largura = 60

            .ColunaPorNome("vlTransferidoFR").Editavel = True
            .ColunaPorNome("vlTransferidoFR").Obrigatorio = True
            .ColunaPorNome("vlTransferidoFR").Tamanho = 13
            .ColunaPorNome("vlTransferidoFR").Largura = 27


            ' The form also receives the before-delete and after-insert grid callbacks.
            .subAntesExcluir = Me
            .subDepoisInserir = Me

            .PermiteInserirRegistros = True
            .PermiteExcluirRegistros = True

            ' Builds the grid only after every column property above is set.
            .MontaGrid()

        End With

        ' Container recreated on every grid setup with the names and types of the four editable
        ' data columns.
        glfContainerAuxGridExcluiLinha = Nothing
        Call VB6SpecialMethods.AutoNew6(glfContainerAuxGridExcluiLinha)
        glfContainerAuxGridExcluiLinha.AddField("nmTransferencia", enuContainerDataType.Texto)
        glfContainerAuxGridExcluiLinha.AddField("vlTransferidoFR", enuContainerDataType.Valor)
        glfContainerAuxGridExcluiLinha.AddField("cdFonteRecurso", enuContainerDataType.Numero)
        glfContainerAuxGridExcluiLinha.AddField("cdAplicacao", enuContainerDataType.Texto)

    End Sub

    ''' <summary>
    ''' Checks whether code 0 exists in the FonteRecurso table of the financial database; returns
    ''' False when it does not or when the query raises, in which case a translated error message is
    ''' shown.
    ''' </summary>
    Private Function funExisteFonteRecursoZero() As Boolean

        Dim rsTmp As New RecordSetFinanceira

        Try

            ' Set first so an exception inside the Try still leaves the result False.
            funExisteFonteRecursoZero = False

            rsTmp.setSQL("SELECT TOP 1 cdFonteRecurso FROM FonteRecurso WHERE cdFonteRecurso = 0", enuBancoFinanceira.financeiro)

            rsTmp.Exec()

            If Not rsTmp.EOF Then
                funExisteFonteRecursoZero = True
            End If

            rsTmp = Nothing

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Same check as funExisteFonteRecursoZero, against CodigoAplicacao in the PPA database,
    ''' feeding glfExisteDetalhamentoZero.
    ''' </summary>
    Private Function funExisteDetalhamentoZero() As Boolean

        Dim rsTmp As New RecordSetFinanceira

        Try

            funExisteDetalhamentoZero = False

            rsTmp.setSQL("SELECT TOP 1 cdAplicacao FROM CodigoAplicacao WHERE CdAplicacao = 0", enuBancoFinanceira.PPA)

            rsTmp.Exec()

            If Not rsTmp.EOF Then
                funExisteDetalhamentoZero = True
            End If

            rsTmp = Nothing

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Function

#End Region

End Class
