' Builds a fixed-layout payment text file from a payroll net-pay selection, grouped by bank
' agency, and can print a matching report. Gera validates the form, copies the selected employee
' and beneficiary rows into a temporary table, then reads them back sorted by bank and agency.
' Header, detail and trailer lines are laid out from FormatacaoArquivo rows for the chosen format
' code, and each agency gets its own header, detail lines and trailer with a running total. The
' work tables, temporary table, output file and recordsets are cleaned up through a chain of
' labels at the end.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Label
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Variant
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Partial Public Class clrGeraLiquidos
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Runs one whole generation: each validation failure returns before the progress panel is
	''' shown, and the later GoTo labels unwind the resources opened so far.
	''' </summary>
	Private Sub Gera()
		Dim locItemTot As String = ""
		' Holds a copied bookmark of the current selection row so the cursor can return to it
		' after the agency total is computed.
		Dim locContadorAgencia As Object 'Bookmark
		Dim locAgencia As Short
		Dim locCdBeneficiario As New VB6FixedString(14) '1DA ALTERAÇÂO 23/05/2017
		' Composite key of the last row written, used to skip consecutive rows with the same key.
		Dim locMatriculaAnterior As String = ""

        If Not CalculoFechado("01/" & mskdtMovimento.Text, locTpCalculo) Then
        End If

        ' Allows the movement month to be the payroll reference month or the one after it. A
        ' reference in March with a movement in May gives a difference of 2 and is rejected; a
        ' movement in April gives 1 and passes.
        If DateDiff6("m", CDate6(glbDtRef), CDate6(LocDtMovimento), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 1 Then
            supSMsgBox("Data do Movimento maior que a Data da Folha (mes seguinte).", vbCritical)
            Exit Sub
        End If

        If Not supCampoPreenchido(txtNmArquivo) Then Exit Sub
        If Not supCampoPreenchido(mskCdFormatacao) Then Exit Sub
        If Not supCampoPreenchido(mskdtPagamentoArquivo) Then Exit Sub

        ' An empty or non-numeric bank becomes "0", which skips the bank lookup; only a positive
        ' number must exist in Banco.
        If Val(mskcdBanco.Text) = 0 Then mskcdBanco.Text = "0"
        If Val(mskcdBanco.Text) > 0 Then
            glbSQL = "Select * from Banco where "
            glbSQL &= " nrBanco = " & Val(mskcdBanco.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma, snpWork) Then Exit Sub

            If snpWork.EOF Then
                supSMsgBox("Código do Banco Inexistente.", vbCritical)
                snpWork.Close()
                supVoltaCampo(mskcdBanco)
                Exit Sub
            Else
                snpWork.Close()
            End If
        End If
        ' The agency is looked up together with the bank number, so a nonzero agency typed with
        ' bank 0 is looked up under nrBanco = 0.
        If Val(mskcdAgencia.Text) = 0 Then mskcdAgencia.Text = "0"
        If Val(mskcdAgencia.Text) > 0 Then
            glbSQL = "Select * from Agencia"
            glbSQL &= " where nrBanco = " & Val(mskcdBanco.Text)
            glbSQL &= " and nrAgencia = " & Val(mskcdAgencia.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma, snpWork) Then Exit Sub

            If snpWork.EOF Then
                supSMsgBox("Código da Agência Inexistente.", vbCritical)
                snpWork.Close()
                supVoltaCampo(mskcdAgencia)
                Exit Sub
            Else
                snpWork.Close()
            End If
        End If
        If Not IsDate6(mskDataPagamentoDe.Text) Then
            supSMsgBox("Data Pagamento (De) inválida.", vbCritical)
            supVoltaCampo(mskDataPagamentoDe)
            Exit Sub
        End If
        If Not IsDate6(mskDataPagamentoAte.Text) Then
            supSMsgBox("Data Pagamento (Ate) inválida.", vbCritical)
            supVoltaCampo(mskDataPagamentoAte)
            Exit Sub
        End If
        If chkGeraHeader.Value = 1 Then
            If Not supCampoPreenchido(cbotpRegHeader) Then
                Exit Sub
            End If
        End If
        If chkGeraTrailer.Value = 1 Then
            If Not supCampoPreenchido(cbotpRegTrailer) Then
                Exit Sub
            End If
        End If
        ' The payment-file date decides whether a block has ended. The user may go on without it,
        ' and the later filter then rejects only by a missing end date and by the send status.
        If fraCreditoBloqueado.Enabled And chkIgnoraBloqueado.Value = 0 And Not IsDate6(mskdtPagamentoArquivo.Text) Then
            If supFMsgBox("Falta Data Pagamento Arquivo que determina o crédito bloqueado.Deseja Prosseguir?", vbYesNo + vbQuestion, 0) <> vbYes Then
                supVoltaCampo(mskdtPagamentoArquivo)
                Exit Sub
            End If
        End If
        ' With blocked-credit handling active, a choice in cboEmissaoBloq is required, because the
        ' detail loop branches on its index.
        If fraCreditoBloqueado.Enabled And chkIgnoraBloqueado.Value = 0 Then
            If cboEmissaoBloq.ListIndex = -1 Then
                supSMsgBox("Informe a seleção do Crédito bloqueado.", vbExclamation)
                supVoltaCampo(cboEmissaoBloq)
                Exit Sub
            End If
        End If
        ' Reset to 999 on every run. These values are later excluded from the detail format query.
        LocTpRegHeader = 999
        LocTpRegTrailer = 999
        locNumeroSequencial = 0
        locColunaTotal = 0
        locTotalBanco = 0
        ' From this point the form is disabled and the progress panel is shown, and the Finaliza
        ' label restores them.
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        pnlProcesso.Visible = True
        pnlProgresso.Visible = True
        cmdCancela.Visible = True
        sbbButtonBar.Enabled = False
        ocxFormato.Enabled = False
        locAviso = "Aguarde Selecionando Funcionários..."
        pnlProcesso.Caption = locAviso

        glbSQL = "Select nmEmpresa, nrInscricao"
        glbSQL = glbSQL & " from Empresa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma, snpEmpresa) Then Exit Sub

        If snpEmpresa.EOF Then
            supSMsgBox("Não existem dados da Empresa.", vbCritical)
            supVoltaCampo(mskCdFormatacao)
            GoTo FechaEmpresa
        End If
        ' The rescission setting is read from the first InstalacaoRescisao row, and the run stops
        ' if that table has no rows.
        LocNaoTransitaResciFolha = False
        glbSQL = "Select * from InstalacaoRescisao "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma) Then Exit Sub
        If glbSnapShot.EOF Then Exit Sub

        LocNaoTransitaResciFolha = glbSnapShot("inNaoTransitaRescFolha").Value
        glbSnapShot.Close()
        glbTrataBeneficiario = False
        ' Beneficiary handling is turned on whenever the net-pay selection value contains "1".
        If dadosSelecaoFuncionario.dsLiquido = "1" Or InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then
            glbTrataBeneficiario = True
        End If
        locTabelaWork = "Funcionario"
        ' The shared Funcionario table is queried directly only when the selection ends in the
        ' payroll reference month and neither the cedência nor the função filter is set. Otherwise
        ' a work table is built for this run.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The work table name comes from the seconds since midnight. A Timer of 45296.7 gives
            ' "Work045297".
            locTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If
        LocTabelaLiquidoTemp = "TMP" & Format6(Timer6(), "000000", 0, 0)
        'Criar a Tabela Temporária
        CriaTabelaTemp()

        ' Sorting needs the deeper of the totalization and page-break levels. Levels 2 and 3 give
        ' 3, and any value above 0 adds the lotação prefix to the sort.
        Dim locNivelTotalizacao As Short = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        ' A value of exactly "1" loads only beneficiaries and jumps past the employee query. A
        ' longer value that contains "1" loads employees first and then beneficiaries into the
        ' same temporary table.
        If dadosSelecaoFuncionario.dsLiquido = "1" Then
            locItemTot = funMontaSQLBeneficiario()
            If locTabelaWork <> "Funcionario" Then
                ' The generated SQL names the standard tables, so the work table names are
                ' substituted in before the rows are copied.
                locItemTot = subTabWorkFuncionarioSubstituicao(locTabelaWork, locItemTot)
                locItemTot = subTabWorkBeneficiarioSubstituicao(glbTabelaWorkBeneficiario, locItemTot)
            End If

            GravaTabelaTemp(RTrim(locItemTot))
            If locCancela = True Then GoTo Finaliza
            GoTo Prossegue
        End If

        locItemTot = funMontaSQLCadastro()
        If locTabelaWork <> "Funcionario" Then
            locItemTot = subTabWorkFuncionarioSubstituicao(locTabelaWork, locItemTot)
        End If

        GravaTabelaTemp(RTrim(locItemTot))

        If locCancela = True Then GoTo Finaliza

        If InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then
            locItemTot = funMontaSQLBeneficiario()
            If locTabelaWork <> "Funcionario" Then
                locItemTot = subTabWorkFuncionarioSubstituicao(locTabelaWork, locItemTot)
                locItemTot = subTabWorkBeneficiarioSubstituicao(glbTabelaWorkBeneficiario, locItemTot)
            End If

            GravaTabelaTemp(RTrim(locItemTot))

            If locCancela = True Then GoTo Finaliza
        End If
' Every path that fills the temporary table meets here. A cancel during the fill skips to Finaliza
' instead.
Prossegue:

        glbSQL = "Select * from " & LocTabelaLiquidoTemp
        glbSQL = glbSQL & " ORDER BY "

        ' When totalization or page breaks are used, rows are grouped first by the leading
        ' LocTamanhoMascara characters of cdLotacao, written in each platform's SQL dialect.
        If locNivelTotalizacao > 0 Then
            Select Case glbPlataforma
                Case 1
                    glbSQL = glbSQL & " left$(cdLotacao, " & CStr(LocTamanhoMascara) & "), "
                Case 2
                    glbSQL = glbSQL & "substring(cdLotacao,1, " & CStr(LocTamanhoMascara) & "), "
                Case 3
                    glbSQL = glbSQL & "substr(cdLotacao,1, " & CStr(LocTamanhoMascara) & "), "
            End Select
        End If
        ' Bank and agency come next, so rows of one agency are adjacent within a lotação group,
        ' and the agency loop below depends on that. inLiquido DESC puts higher inLiquido values
        ' first among rows that share the preceding sort keys.
        glbSQL = glbSQL & " nrBancoContaCorrente, nrAgenciaContaCorrente, "
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " nmFuncionario,  cdMatricula, sqContrato, tpPensao, cdBeneficiario, inLiquido DESC"
        Else
            glbSQL = glbSQL & " cdMatricula, sqContrato, tpPensao, cdBeneficiario, inLiquido DESC "
        End If
        'SCR 69786 - Retirado o orderby, acertado a query
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma, snpSelecao) Then Exit Sub

        ' An empty selection goes straight to Sair, which reports that there is no data because no
        ' detail was counted.
        If snpSelecao.EOF Then
            If mskCdFormatacao.Enabled Then
                supVoltaCampo(mskCdFormatacao)
            End If
            GoTo Sair
        End If
        DoEvents6()
        'COMPENSACAO
        Err.Number = 0

        ' Errors are suppressed while closing a handle that may not be open and deleting a file
        ' that may not exist, so a fresh output file is always created.
        On Error Resume Next
        FileClose6(locNumeroArquivo)
        Kill(Trim(txtNmArquivo.Text))
        On Error GoTo 0

        locNumeroArquivo = FreeFile6(0)
        FileOpen6(locNumeroArquivo, Trim(txtNmArquivo.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        'Criar o Arquivo Texto

        'IMPRIMIR RELATORIO DETALHADO ou RESUMIDO?
        inImpressao = False
        If supFMsgBox("Deseja Imprimir o Relatório?", vbYesNo + vbQuestion, 0) = vbYes Then inImpressao = True
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        If inImpressao Then
            ' The report title is built from marker-delimited segments: company name, bank code
            ' with its description, and movement month. If the report cannot start, the run goes
            ' to AcabaGera.
            If Not supInicializaRelatorio(168, "<@" & glbNomeEmpresa & "@><@Banco..: " & mskcdBanco.Text & " - " & mskcdBanco.Description & "@><@" & Format6(LocDtMovimento, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                supVoltaCampo(mskCdFormatacao)
                GoTo AcabaGera
            End If
        End If
        'Gravar o Registro Header
        'Arquivo Texto

        locTotalLancamentos = snpSelecao.RecordCount

        VerificaCampoTotalizacao()

        Call TotalizaValor()
        '************************** HEADER *********************
        glbSQL = "SELECT * FROM FormatacaoArquivo WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
        glbSQL = glbSQL & " AND cdTipoFormatacao = 2 "
        glbSQL = glbSQL & " and cdTipoRegistro = 1 ORDER BY nrLinha, nrColuna"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma, snpFormatacaoArquivo) Then Exit Sub

        ' The header layout is optional, and no header line is written when the format defines
        ' none.
        If Not snpFormatacaoArquivo.EOF Then
            Call MontaLinhaHeader()
        End If
        snpFormatacaoArquivo.Close()
        BuscaRegistroSelecionado(2)

        '************************ DETALHE **********************
        glbSQL = "SELECT * FROM FormatacaoArquivo WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
        glbSQL = glbSQL & " AND cdTipoFormatacao = 2 "
        ' Detail layouts exclude the record types held in LocTpRegHeader and LocTpRegTrailer at
        ' this point, so agency header and trailer rows are not repeated as detail lines.
        glbSQL = glbSQL & " AND nrSequenciaTipoRegistro <> " & LocTpRegHeader
        glbSQL = glbSQL & " AND nrSequenciaTipoRegistro <> " & LocTpRegTrailer

        glbSQL = glbSQL & " and cdTipoRegistro = 2 ORDER BY nrLinha, nrColuna"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma, snpFormatacaoArquivo) Then Exit Sub

        ' A format without detail layout rows cannot produce a file, so the run stops here.
        If snpFormatacaoArquivo.EOF Then
            supSMsgBox("Registro Detalhe Não Cadastrado", vbCritical)
            snpFormatacaoArquivo.Close()
            supVoltaCampo(mskCdFormatacao)
            supFinalizaRelatorio(Nothing)
            GoTo Finaliza
        End If
        Call Monta_Cabecalho()

        locAviso = "Aguarde Gravando Arquivo de Saída..."
        pnlProcesso.Caption = locAviso
        LocCdContador = 0

        ' Each pass of this outer loop handles one agency: header, detail lines, trailer and
        ' printed total.
        Do While Not snpSelecao.EOF
            DoEvents6()
            ' A cancel request is confirmed first. Answering no clears the flag and processing
            ' goes on.
            If locCancela = True Then
                If supFMsgBox("Confirma o Cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then GoTo Sair
                locCancela = False
            End If
            'CAPTURANDO O STRING BOOKMARK PARA VOLTAR AO REGISTRO CORRENTE
            'APÓS AS VÉRIAS CHAMADAS A PROCEDIMENTOS GENÉRICOS
            locAgencia = snpSelecao("nrAgenciaContaCorrente").Value
            ' TotalizaAgencia moves the shared cursor, so the bookmark is copied and restored to
            ' resume at the agency's first row.
            locContadorAgencia = CloneArray6(snpSelecao.Bookmark, False)
            TotalizaAgencia(locAgencia)
            snpSelecao.Bookmark = CloneArray6(locContadorAgencia)
            'MONTAGEM DO REGISTRO HEADER AGENCIA
            'SOMENTE SE HOUVER PRIMEIRA LINHA
            Call MontaRegHeaderAgencia(LocTpRegHeader)
            'MONTAGEM DO CABECALHO A SER IMPRESSO NO TOPO DO FORMULÁRIO
            Call Monta_Cabecalho_Agencia()
            'IMPRESSAO DAS 2 LINHAS DO CABEÇALHO DE PAGAMENTO
            If inImpressao = True Then
                locItemTot = LinhaAgencia
                supImprimeLinha(RTrim$(locItemTot), "")
                supImprimeLinha(" ", "")
                locItemTot = RTrim$(locCabecalhoVariavel)
                supImprimeLinha(RTrim$(locItemTot), "")
                supImprimeLinha(" ", "")
            End If
            locMatriculaAnterior = ""
            Do While Not snpSelecao.EOF
                ' Only consecutive rows with the same matrícula, contrato, pensão, beneficiário,
                ' cálculo and habilitação key are skipped, so the first of such a run is the one
                ' written.
                If locMatriculaAnterior = snpSelecao("cdMatricula").Value & snpSelecao("Sqcontrato").Value & snpSelecao("tpPensao").Value & snpSelecao("cdBeneficiario").Value & snpSelecao("tpCalculo").Value & snpSelecao("sqHabilitacao").Value Then '1DA ALTERAÇÂO 23/05/2017
                    snpSelecao.MoveNext()
                    If snpSelecao.EOF Then Exit Do
                    Continue Do
                End If
                locMatriculaAnterior = snpSelecao("cdMatricula").Value & snpSelecao("Sqcontrato").Value & snpSelecao("tpPensao").Value & snpSelecao("cdBeneficiario").Value & snpSelecao("tpCalculo").Value & snpSelecao("sqHabilitacao").Value
                ' Index 0 emits only rows whose inPago is not "N", index 1 only rows where it is
                ' "N", and any other index emits both.
                Select Case cboEmissao.ListIndex
                    Case 0
                        If snpSelecao("inPago").Value = "N" Then
                            snpSelecao.MoveNext()
                            If snpSelecao.EOF Then Exit Do
                            Continue Do
                        End If
                    Case 1
                        If snpSelecao("inPago").Value <> "N" Then
                            snpSelecao.MoveNext()
                            If snpSelecao.EOF Then Exit Do
                            Continue Do
                        End If
                End Select

                ' Each row is checked against its active block records for the movement
                ' competency. Any one failing record rejects the row and advances the cursor.
                If fraCreditoBloqueado.Enabled And chkIgnoraBloqueado.Value = 0 Then
                    locRejeita = 0
                    glbSQL = "SELECT distinct dtFimBloqueio, dtEnvio from HistoricoCreditoBloqueado"
                    ' The competency is written as a #mm/dd/yyyy# date literal.
                    glbSQL = glbSQL & " Where DtCompetencia  = #" & Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "   and inCancelado = 0"

                    glbSQL = glbSQL & "   and cdMatricula = " & snpSelecao("cdMatricula").Value
                    glbSQL = glbSQL & "   and sqContrato = " & snpSelecao("Sqcontrato").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma, snpbloqueado) Then

                    End If
                    Do While Not snpbloqueado.EOF
                        ' A block with no end date always rejects the row. With a payment-file
                        ' date, a block ending on or after that date rejects it too.
                        If Not IsDate6(snpbloqueado("dtFimBloqueio").Value) Then
                            snpSelecao.MoveNext()
                            locRejeita = -1
                            Exit Do
                        ElseIf IsDate6(mskdtPagamentoArquivo.Text) Then
                            If CDate6(snpbloqueado("dtFimBloqueio").Value) >= CDate6(mskdtPagamentoArquivo.FormattedText) Then
                                snpSelecao.MoveNext()
                                locRejeita = -1
                                Exit Do
                            End If
                        End If
                        ' Index 0 keeps only rows whose block records have a send date, and index
                        ' 1 only rows whose block records have none.
                        Select Case cboEmissaoBloq.ListIndex
                            Case 0
                                If Not IsDate6(snpbloqueado("dtEnvio").Value) Then
                                    snpSelecao.MoveNext()
                                    locRejeita = -1
                                    Exit Do
                                End If
                            Case 1
                                If IsDate6(snpbloqueado("dtEnvio").Value) Then
                                    snpSelecao.MoveNext()
                                    locRejeita = -1
                                    Exit Do
                                End If
                        End Select
                        snpbloqueado.MoveNext()
                    Loop
                    snpbloqueado.Close()
                    ' The cursor was already moved on rejection, so the loop restarts on the next
                    ' row without writing a detail.
                    If locRejeita = -1 Then Continue Do
                End If

                If glbRelatorioCancelado = True Then GoTo AcabaGera

                If inImpressao Then
                    ' After the report moves to a new page, the agency line and column heading are
                    ' printed again at its top.
                    If glbSaltouPagina Then
                        locItemTot = LinhaAgencia
                        supImprimeLinha(RTrim$(locItemTot), "")
                        supImprimeLinha(" ", "")
                        locItemTot = RTrim$(locCabecalhoVariavel)
                        supImprimeLinha(RTrim$(locItemTot), "")
                        supImprimeLinha(" ", "")
                    End If
                End If
                'MONTAGEM DO REGISTRO DETALHE 2
                Call MontaLinhaDetalhe()

                ' The detail line is written before the optional parcel updates, which use the
                ' current row's payment date.
                If chkAtualiza.Value = 1 Then
                    AtualizaParcela(snpSelecao("DtPagamento").Value)
                End If
                If chkAtualizaBloq.Value = 1 Then
                    AtualizaParcelaBloqueado()
                End If
                snpSelecao.MoveNext()
                LocCdContador = LocCdContador + 1
                pnlProcesso.Caption = locAviso
                ' Progress is the number of written details over the whole selection size. 50
                ' written out of 200 rows shows 25 percent, and skipped rows never add to it.
                glbItemSelect = LocCdContador * 100 / snpSelecao.RecordCount
                pnlProgresso.FloodPercent = glbItemSelect
                If snpSelecao.EOF Then Exit Do

                ' The inner loop ends at the first row of a different agency, leaving the cursor
                ' there for the next outer pass.
                If locAgencia = snpSelecao("nrAgenciaContaCorrente").Value Then Continue Do
                Exit Do
            Loop

            Call MontaRegTrailerAgencia(LocTpRegTrailer)

            ' The agency total is formatted with thousands separators, so 1234567.5 prints as
            ' "1,234,567.50".
            If inImpressao = True Then LinhaImp = "Total da Agência      " & Format6(locValorTotalAgencia, "###,###,##0.00", 0, 0)
            'Monta o Total no Registro Trailer
            locTotalBanco = locTotalBanco + locValorTotalAgencia

            If inImpressao Then
                supImprimeLinha(" ", "")
                supImprimeLinha(LinhaImp, "<N>")
            End If
            If snpSelecao.EOF Then Exit Do
            ' A form feed starts each later agency on a new report page, and the last agency gets
            ' none.
            If inImpressao Then supImprimeLinha(Chr6(12S), "")
        Loop

        If inImpressao Then
            LinhaImp = "Total do Banco        " & Format6(locTotalBanco, "##,###,##0.00", 0, 0)
            supImprimeLinha(" ", "")
            supImprimeLinha(LinhaImp, "<N>")
        End If

        snpFormatacaoArquivo.Close()
        '**************************** TRAILLER **********************
        glbSQL = "SELECT * FROM FormatacaoArquivo WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
        glbSQL = glbSQL & " AND cdTipoFormatacao = 2 "
        glbSQL = glbSQL & " and cdTipoRegistro = 3 ORDER BY nrLinha, nrColuna"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma, snpFormatacaoArquivo) Then Exit Sub

        If Not snpFormatacaoArquivo.EOF Then
            ' The loop leaves the cursor at EOF, so it is rewound before the trailer builder reads
            ' the selection.
            snpSelecao.MoveFirst()
            Call MontaLinhaTrailer()
        End If
        snpFormatacaoArquivo.Close()

        ' The file is closed before the log entry, so it is complete once the run is recorded.
        FileClose6(locNumeroArquivo)

        ' The run's parameters are logged inside their own transaction.
        Call supBeginTrans()
        supLogAtualizacao(sbbButtonBar.Menu, "INC LIQUIDO-dtMovimento:" & LocDtMovimento & ";cdFormato:" & mskCdFormatacao.Text & ";tpCalculo:" & cboTpCalculo.Text & ";cdBanco:" & mskcdBanco.Text & ";cdAgencia:" & mskcdAgencia.Text)
        Call supCommitTrans()
' Reached from the normal path or a cancelled report, so an open report is always finalized.
AcabaGera:
        If inImpressao Then supFinalizaRelatorio(Nothing)
' Reached also on an empty selection or a confirmed cancel. LocCdContador decides between offering
' to view the file and reporting that there is no data.
Sair:
        snpSelecao.Close()
        If LocCdContador > 0 Then
            If supFMsgBox("Processo concluído. Deseja visualizar o arquivo?", vbYesNo + vbQuestion, 0) = vbYes Then
                glbNomeArquivoDisco = txtNmArquivo.Text
                supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
            End If
        Else
            supSMsgBox("Não existe dados para Processamento.", vbExclamation)
        End If

' Reached also when the company has no data. The work tables are dropped only when they are not
' the standard Funcionario and Beneficiario tables.
FechaEmpresa:
        snpEmpresa.Close()
        'Eliminar as Tabelas de Trabalho dos Dependentes
        If locTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        If glbTabelaWorkBeneficiario <> "Beneficiario" Then
            Call subTabWorkFuncionarioDelecao(glbTabelaWorkBeneficiario)
        End If

        DestroiTabelaTemp()
' Restores the form's controls and the pointer, and is the jump target when the run is cancelled
' during the temporary-table fill or lacks a detail layout.
Finaliza:
        pnlProcesso.Visible = True
        pnlProgresso.Visible = True
        cmdCancela.Visible = True
        LocCdContador = 0
        pnlProcesso.Visible = False
        pnlProgresso.Visible = False
        cmdCancela.Visible = False
        sbbButtonBar.Enabled = True
        ocxFormato.Enabled = True
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
' supVerificaErro decides the outcome: OK retries the failing statement, Cancel clears the form
' and resets the pointer, and any other answer leaves at once.
ErrorHandler:
        Select Case supVerificaErro(Err())
            Case vbOK
                Resume
            Case vbCancel
            Case Else
                Exit Sub
        End Select
        Call supLimpaForm(Me.Form)
        Screen6.MousePointer = MousePointerConstants.vbDefault
	End Sub
End Class
