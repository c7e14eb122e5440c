' Produces a configurable payroll report in one routine. It reads the layout for the chosen format
' code, selects the matching employees, and writes one or more rows per employee into a temporary
' table built from the header and detail fields. It then reads that table back in the layout's
' sort order and prints it line by line, firing lotação-level, cargo and field breaks, to the
' printer, a text file or an XLS file. The rows flow from the Gerador query, to ArraySnapshot(0),
' to the temporary table, and back into ArraySnapshot(0) for printing, while the break helpers
' share the class-level loc* fields and snpControleQuebra. Success, an empty result and most
' errors all end at the cleanup labels, which drop the work tables and restore the saved
' calculation type and sequence.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports VBLibrary
Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUWS

Partial Public Class clrGeradorRelatorio
    Inherits SUControlador

    Private Sub ImprimeRelatorio()

        Dim i As Integer
        Dim sqlClassificacao As String = ""
        Dim sqlSelecao As String = ""
        Dim XlsSql As String 'WKUS6078 - 9.2.0.1
        Dim XlsTemp As String 'WKUS6078 - 9.2.0.1
        Dim snrCalc_SqCalculo As Short 'WKUS6078 - 9.2.0.1
        Dim scdTpCalculo As Short 'WKUS6078 - 9.2.0.1

        ' The output format is fixed here for the whole run, and the XLS row and column cursors
        ' restart at 1, so every run writes from the top-left cell.
        saidaXLS = cbFormatoSaida.Text = FORMATO_SAIDA_XLS 'WKUS6078 -9.2.0.0
        nrLinhaXLS = 1
        nrColunaXLS = 1
        ' The cancel flag is cleared only after pending UI events are processed, so an old cancel
        ' click cannot abort this new run; the loops below test the flag between rows.
        VB6Methods.DoEvents6()
        glbRelatorioCancelado = False
        locDataSistema = Now                                            'Obtem data de execução do relatorio

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        HabilitaCampos(False)

        ' When trgCondicao is hidden on desktop, the progress panel is moved to mid-height of the
        ' form and the cancel button is placed just to its right.
        If Not trgCondicao.Visible Then
            If supAmbienteDesktop() Then
                pnlAviso.Top = Me.Form.Height / 2
                cmdCancelaProcesso.Top = pnlAviso.Top
                cmdCancelaProcesso.Left = pnlAviso.Left + pnlAviso.Width
            End If
        End If

        If supAmbienteDesktop() Then
            pnlAviso.Caption = "Aguarde... Gerando relatório."
            pnlAviso.Visible = True
            pnlAviso.BringToFront()

            cmdCancelaProcesso.Visible = True
            cmdCancelaProcesso.Enabled = True
        End If

        ' The header, page and footer counters restart at zero for each run, before any printing
        ' helper reads them.
        locContaCabecalho = 0
        locContaPagina = 0
        locContaRodape = 0

        'Identifica se deve gerar arquivo xml
        locXml = False

        VB6Methods.DoEvents6()

        '*** SELECIONA OS DADOS DA FORMATACAO PARA IMPRESSÃO
        glbSQL = "SELECT * FROM Gerador"
        ' Val turns the masked text into a number, so an empty or non-numeric code becomes 0 and
        ' simply matches no Gerador row.
        glbSQL = glbSQL & " WHERE Gerador.cdFormatacao = " & Val(mskCdFormatacao.Text)
        glbSQL = glbSQL & " AND Gerador.cdTipoFormatacao = " & glbTipoFormatacao
        ' If the query cannot be created, the routine leaves at once, before any work table
        ' exists, so there is nothing to clean up.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpGerador) Then Exit Sub

        ' An empty result means the format code has no layout; the hourglass and panel are cleared
        ' before the message so the UI is usable again.
        If snpGerador.EOF Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If supAmbienteDesktop() Then
                pnlAviso.Visible = False
                cmdCancelaProcesso.Visible = False
            End If
            supSMsgBox("Código do relatório não cadastrado!", 48)
        Else
            'Inicializa número sequencial do registro lógico
            locNroSequencial = 0
            locNroSequencialParcial = 0
            locNroSequencialRegistro = 0

            ' An organogram of 0 means none was chosen, so the main one is used; every lotação
            ' query and mask below depends on this value.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            ' The header level is the larger of the totalling level and the page-break level; for
            ' example, totalling 2 and page break 3 gives 3.
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            ' The mask length is the length of the lotação text built for the header level; a
            ' 5-character result makes the sort and the break matching compare only the first 5
            ' characters of cdLotacao, and level 0 leaves it at 0.
            LocTamanhoMascara = 0
            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            If supAmbienteDesktop() Then
                pnlAviso.Caption = "Aguarde... Criando Históricos."
            End If

            locTabelaWork = "Funcionario"
            ' The work table name comes from the timer formatted as six digits; for example, a
            ' timer of 3723.4 gives "Work003723". The earlier "Funcionario" value is what the
            ' cleanup checks against before deleting.
            locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            ' The employee work table must exist before the selection SQL is built, because the
            ' criteria and the substitution below refer to it by name.
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)

            If supAmbienteDesktop() Then
                pnlAviso.Caption = "Aguarde... Selecionando Funcionários."
            End If

            '*** SELECIONANDO OS FUCIONÁRIOS ***
            sqlSelecao = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            sqlSelecao = sqlSelecao & "Funcionario.*, Funcionario.cdCargo as cargo, "
            sqlSelecao = sqlSelecao & " Lotacao.cdOrganograma, "
            sqlSelecao = sqlSelecao & " Lotacao.CdLotacao "
            sqlSelecao = sqlSelecao & " FROM Funcionario, Pessoa , Lotacao "

            'Se usar quebra por lotação, inclui tabela controle
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                sqlSelecao = sqlSelecao & ",TMPSELECAOMATRICULAQUEBRA"
            End If

            sqlSelecao = sqlSelecao & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            sqlSelecao = sqlSelecao & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            'Inclusão/Exclusão de demitidos
            If locTipoCalculo = 1 Then
                dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S" 'Força a inclusão de demitidos na rescisão
                sqlSelecao = sqlSelecao & " AND (not(Funcionario.dtRescisao is null)) "
            ElseIf locTipoCalculo = 9 Then
                If Not dadosSelecaoFuncionario.inDemitidosMes Then
                    ' For type 9, unless terminated-in-month is selected, anyone terminated on or
                    ' before the day before one month after dtDe is dropped; for example, dtDe
                    ' 03/01 gives 04/01 minus one day, so the clause becomes dtRescisao >
                    ' #03/31/yyyy#.
                    sqlSelecao = sqlSelecao & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
                End If
            End If

            ' The lotação join depends on the organogram: the control table's break lotação above
            ' 100, otherwise the employee's cdLocal.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                sqlSelecao = sqlSelecao & " AND Lotacao.cdLotacao = TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra"
            Else
                sqlSelecao = sqlSelecao & " AND Funcionario.cdLocal = Lotacao.cdLocal"
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' The control table is filled for this work table and organogram before the query
                ' runs; the filters below restrict it to the current user's rows.
                GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            '*** INCLUI CRITÉRIOS DE SELEÇÃO DO USUÁRIO ***
            sqlSelecao = sqlSelecao & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            '*** FILTRO DE ORGANOGRAMA ***
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' These conditions pair the control rows with the employee's matricula and
                ' contract and keep only rows written for this user and session.
                sqlSelecao = sqlSelecao & " and cdMatriculaTMP = cdMatricula"
                sqlSelecao = sqlSelecao & " and sqContratoTMP = sqContrato"
                sqlSelecao = sqlSelecao & " and cdUsuario =" & glbCdUsuario
                sqlSelecao = sqlSelecao & " and nrUsuario =" & glbNrUsuario
            End If

            ' The finished SQL goes through the work-table substitution last, so any condition
            ' added after this line would bypass it.
            sqlSelecao = subTabWorkFuncionarioSubstituicao(locTabelaWork, sqlSelecao)

            '*** CRIA RECORSET ***
            If Not supCreateRecordset(sqlSelecao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, ArraySnapshot(0)) Then
            Else

                ' A failed query leaves the Then branch empty, so both a failed query and an empty
                ' result fall through to the cleanup labels.
                If ArraySnapshot(0).EOF Then
                    supSMsgBox("Não existem dados para impressão!", 48)
                Else

                    'Salva o tipo do cálculo e sequencial para gravar na tabela física corretamente
                    scdTpCalculo = dadosSelecaoFuncionario.tpCalculo

                    ' The original calculation type and sequence are saved before being
                    ' overwritten here, and they are restored at the very end of the routine.
                    snrCalc_SqCalculo = dadosSelecaoFuncionario.SqCalculo
                    dadosSelecaoFuncionario.tpCalculo = locTipoCalculo
                    dadosSelecaoFuncionario.SqCalculo = Val(Me.cboSqHabilitacao.Text)

                    ' The checkbox helper is enabled only for calculation type 9 and disabled for
                    ' every other type.
                    If locTipoCalculo = 9 Then
                        Call HabilitaCheckboxInstalacaoFerias13(True)
                    Else
                        Call HabilitaCheckboxInstalacaoFerias13(False)
                    End If

                    If supAmbienteDesktop() Then
                        Me.Form.Refresh()
                    End If
                    VB6Methods.DoEvents6()

                    ' The two grouping checkboxes override tpCalculo: 13th only gives 31,
                    ' termination only gives 100, both give 131, and neither keeps locTipoCalculo.
                    If chkAgrupaTipoCalculo13NaoTransita.Value = 1 And chkAgrupaTipoCalculoRescisaoNaoTransita.Value = 0 Then
                        dadosSelecaoFuncionario.tpCalculo = 31
                    End If
                    If chkAgrupaTipoCalculoRescisaoNaoTransita.Value = 1 And chkAgrupaTipoCalculo13NaoTransita.Value = 0 Then
                        dadosSelecaoFuncionario.tpCalculo = 100
                    End If
                    If chkAgrupaTipoCalculoRescisaoNaoTransita.Value = 1 And chkAgrupaTipoCalculo13NaoTransita.Value = 1 Then
                        dadosSelecaoFuncionario.tpCalculo = 131
                    End If

                    ' Totalizações sempre ocorrem
                    ArrayFlagCampos(1) = 0

                    ' Verificando o array de detalhe para verificar a necessidade
                    ' de utilizar Stored Procedures
                    CarregaArray()

                    ' After CarregaArray the layout arrays are used from index 1, so an upper
                    ' bound of 0 means the layout has no detail lines; this exit happens before
                    ' the temporary table is created.
                    If VB6ArrayMethods.UBound6(ArrayDetalhe, 1) = 0 Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        If supAmbienteDesktop() Then
                            pnlAviso.Visible = False
                            cmdCancelaProcesso.Visible = False
                        End If
                        supSMsgBox("Não há linhas de detalhe definidas para este relatório!", 48)
                        Exit Sub
                    End If

                    If VB6ArrayMethods.UBound6(ArrayCabecalho, 1) + VB6ArrayMethods.UBound6(ArrayDetalhe, 1) + VB6ArrayMethods.UBound6(ArrayRodape, 1) > 20 Then
                        locUtilizarSP = True
                    Else
                        locUtilizarSP = True
                    End If

                    'Verifica se poderá repetir registros conforme definido no Gerador
                    locinRepeteRegistro = "N"

                    ' If any detail field repeats with "D", every employee can produce several
                    ' temporary rows; the first match is enough, so the scan stops there.
                    For x = 1 To VB6ArrayMethods.UBound6(ArrayDetalhe, 1)
                        If ArrayDetalhe(x).inRepeteRegistro = "D" Then
                            locinRepeteRegistro = "D"
                            Exit For
                        End If
                    Next x

                    If supAmbienteDesktop() Then
                        pnlAviso.Caption = "Aguarde... Classificando."
                    End If

                    'Salva nome para poder apagar depois a tabela temporária
                    locTabelaTemp = "WorkGerador" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0) & glbCdUsuario

                    ' The temporary table name adds the six-digit timer and the user code, for
                    ' example "WorkGerador003723" followed by the user code. The same name is used
                    ' for the inserts, the select and the DROP of the table and its SP_ procedure.
                    If Not CriaTabelaTemp() Then
                        supSMsgBox("Ocorreu erro na criação da tabela temporária!", 48)
                    Else
                        Call HabilitaGeraTabelaIndicadorFuncionalFiltroGerador(mskDtAte.FormattedText, Val(mskCdFormatacao.Text))

                        locComandosSQL = ""
                        'Monta o insert para preencher a tabela temporária
                        'WKMP126 - 9.2.1.0
                        LOCSQLWORK = "INSERT INTO " & locTabelaTemp & "("

                        ' The six fixed columns always come first; they are what the final ORDER
                        ' BY and the break logic read by name.
                        LOCSQLWORK = LOCSQLWORK & "cdOrganograma,"
                        LOCSQLWORK = LOCSQLWORK & "cdLotacao,"
                        LOCSQLWORK = LOCSQLWORK & "cdMatricula,"
                        LOCSQLWORK = LOCSQLWORK & "sqContrato,"
                        LOCSQLWORK = LOCSQLWORK & "cdCargo,"
                        LOCSQLWORK = LOCSQLWORK & "nmFuncionario,"

                        If VB6ArrayMethods.UBound6(ArrayCabecalho, 1) > 0 Then
                            For x = 1 To VB6ArrayMethods.UBound6(ArrayCabecalho, 1)
                                ' Each field column is named with "c" for header or "d" for
                                ' detail, then its position, table and field, cut to 30
                                ' characters. The ORDER BY below builds the same names, so the two
                                ' must stay in step.
                                If ArrayCabecalho(x).nmTabela <> "" Then
                                    'Monta nome dos campos utilizados nos dados
                                    LOCSQLWORK = LOCSQLWORK & Mid("c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo, 1, 30) & ","
                                End If
                            Next
                        End If

                        If VB6ArrayMethods.UBound6(ArrayDetalhe, 1) > 0 Then
                            For x = 1 To VB6ArrayMethods.UBound6(ArrayDetalhe, 1)
                                If ArrayDetalhe(x).nmTabela <> "" Then
                                    'Monta nome dos campos utilizados nos dados
                                    LOCSQLWORK = LOCSQLWORK & Mid("d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo, 1, 30) & ","
                                End If
                            Next
                        End If

                        ' Every column was appended with a trailing comma, so the last character
                        ' is cut before the VALUES part is opened.
                        LOCSQLWORK = Mid(LOCSQLWORK, 1, VB6Methods.Len6(LOCSQLWORK) - 1)

                        LOCSQLWORK = LOCSQLWORK & ") Values ("

                        'Essa variavel esta somente aqui para exibir a quantidade de registros processados no label pnlAviso. Não afeta o relatório
                        i = 0

                        'Valor total do 13 salarial de funciona nãoativo no total geral
                        If glfTemVerba611_Totalizador Then
                            sugBuscaDataPagamento_Totalizador()
                        End If
                        'Caso nao for trabalhar com stored procedure, grava diretamente na tabela temporária
                        While Not ArraySnapshot(0).EOF

                            ' A cancel leaves the loop at once; the pending commands are still
                            ' flushed, and the check after the flush skips printing.
                            If glbRelatorioCancelado Then Exit While

                            i = i + 1 'Somente para exbir no label
                            If supAmbienteDesktop() Then
                                pnlAviso.Caption = "Aguarde... Classificando. (" & i & " de " & ArraySnapshot(0).RecordCount & ")"
                                pnlAviso.Refresh()
                            End If

                            'Filtra dados dos calculos e usa as StoredProcedures para preencher a tabela temporária
                            glbMaiorOcorrencia = 0
                            ' The occurrence count is reset before each employee's calculations
                            ' are loaded, so a count left over from the previous employee cannot
                            ' set the number of repeats.
                            Call CarregaSnapshot(0, -1, dadosSelecaoFuncionario)

                            ' With repetition, MontaInsert runs once per occurrence; for example,
                            ' glbMaiorOcorrencia 3 gives locContaRepete 1, 2 and 3 and three rows,
                            ' while 0 gives none.
                            If locinRepeteRegistro = "D" Then
                                locContaRepete = 0
                                Do
                                    locContaRepete = locContaRepete + 1
                                    If supAmbienteDesktop() Then
                                        pnlAviso.Refresh()
                                    End If

                                    If locContaRepete > glbMaiorOcorrencia Then Exit Do

                                    'Chama rotina que gera o insert
                                    Call MontaInsert()
                                Loop
                            Else
                                ' Without repetition, each employee produces exactly one row, with
                                ' the occurrence index fixed at 1.
                                locContaRepete = 1
                                If supAmbienteDesktop() Then
                                    pnlAviso.Refresh()
                                End If
                                'Chama rotina que gera o insert
                                Call MontaInsert()
                            End If

                            VB6Methods.DoEvents6()
                            ' The cursor moves to the next employee before FechaSnapshot releases
                            ' the current employee's calculation data.
                            ArraySnapshot(0).MoveNext()
                            Call FechaSnapshot()
                        End While

                        'Grava o que resta na tabela temporária
                        If locUtilizarSP Then
                            ' The per-employee calls collect commands in locComandosSQL; whatever
                            ' is still pending is executed here in one batch and then cleared.
                            If Trim(locComandosSQL) <> "" Then
                                'Executa comandos para gravar valores na tabela temporária
                                glbDataBaseWorkODBC.Execute(locComandosSQL, 0)
                                locComandosSQL = ""
                            End If
                        End If

                        ' A cancelled run skips printing but still goes through the cleanup that
                        ' drops the temporary tables.
                        If glbRelatorioCancelado Then GoTo Desbloqueie

                        'Processo de acumular valores por pessoa
                        If chkAcumularValoresPorPessoa.Value = 1 Then
                            ' Per-person accumulation runs on the filled temporary table before it
                            ' is read back; if it fails, printing is skipped and cleanup still
                            ' runs.
                            If Not AcumulaValores() Then
                                supSMsgBox("Ocorreu erro ao acumular os valores por pessoa.", 48)
                                GoTo Desbloqueie
                            End If
                        End If

                        If supAmbienteDesktop() Then
                            pnlAviso.Caption = "Aguarde... Imprimindo relatório."
                        End If

                        'Monta cláusula FROM
                        glbSQL = "Select * from " & locTabelaTemp

                        'Monta cláusula ORDER BY
                        glbSQL = glbSQL & " ORDER BY "

                        '1 - Lay-out quebra horizontal (quebra repetição do cargo)
                        '******************************
                        sqlClassificacao = "SELECT max(nrClassificacao) as Classifica  FROM GeradorCampo "
                        ' The ORDER BY starts with the header fields whose classification is above
                        ' zero, taken in order of their classification number 1 up to the maximum
                        ' stored for record type 1.
                        sqlClassificacao = sqlClassificacao & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
                        sqlClassificacao = sqlClassificacao & " AND   cdTipoFormatacao = " & glbTipoFormatacao
                        sqlClassificacao = sqlClassificacao & " AND   cdTipoRegistro = 1"
                        sqlClassificacao = sqlClassificacao & " AND   nrClassificacao > 0"
                        If Not supCreateRecordset(sqlClassificacao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpGeradorCampo) Then Exit Sub
                        If Not snpGeradorCampo.EOF Then
                            If snpGeradorCampo("Classifica").Value > 0 Then

                                ' For each classification number, every header column with that
                                ' number is appended, with DESC when tpClassificacao is 1; each
                                ' term ends in ", ", which the closing tie-breakers absorb.
                                For Y = 1 To snpGeradorCampo("Classifica").Value
                                    For x = 1 To VB6ArrayMethods.UBound6(ArrayCabecalho, 1)
                                        If ArrayCabecalho(x).nmTabela <> "" Then
                                            If ArrayCabecalho(x).nrClassificacao = Y Then
                                                glbSQL = glbSQL & Mid("c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo, 1, 30) & If(ArrayCabecalho(x).tpClassificacao = 1, " DESC", "") & ", "
                                            End If
                                        End If
                                    Next
                                Next

                            End If
                        End If

                        snpGeradorCampo.Close()

                        ' When cargo comes before lotação, CdCargo goes ahead of the lotação
                        ' prefix so rows group by cargo first.
                        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                            glbSQL = glbSQL & "CdCargo,"
                        End If

                        '2 - Lay-out igual
                        '*****************
                        If locNivelCabecalho > 0 Then
                            ' Rows sort on the same lotação prefix that the break loop compares;
                            ' for example, a mask length of 5 sorts on left(cdLotacao, 5).
                            glbSQL = glbSQL & " left(cdLotacao, " & LocTamanhoMascara & "), "
                        End If
                        ' When lotação comes before cargo, CdCargo is added after the lotação
                        ' prefix.
                        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                            glbSQL = glbSQL & "CdCargo,"
                        End If

                        '3 - Campos de detalhe
                        '*********************
                        sqlClassificacao = "SELECT max(nrClassificacao) as Classifica  FROM GeradorCampo "
                        sqlClassificacao = sqlClassificacao & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
                        sqlClassificacao = sqlClassificacao & " AND   cdTipoFormatacao = " & glbTipoFormatacao
                        sqlClassificacao = sqlClassificacao & " AND   cdTipoRegistro = 2"
                        sqlClassificacao = sqlClassificacao & " AND   nrClassificacao > 0"
                        If Not supCreateRecordset(sqlClassificacao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpGeradorCampo) Then Exit Sub
                        If Not snpGeradorCampo.EOF Then
                            If snpGeradorCampo("Classifica").Value > 0 Then

                                ' Detail fields add their own classification order after the
                                ' header and lotação terms, using the "d" column names from the
                                ' INSERT.
                                For Y = 1 To snpGeradorCampo("Classifica").Value
                                    For x = 1 To VB6ArrayMethods.UBound6(ArrayDetalhe, 1)
                                        If ArrayDetalhe(x).nrClassificacao = Y Then
                                            glbSQL = glbSQL & Mid("d" & x & ArrayDetalhe(x).nmTabela & ArrayDetalhe(x).cdCampo, 1, 30) & If(ArrayDetalhe(x).tpClassificacao = 1, " DESC", "") & ", "
                                        End If
                                    Next
                                Next

                            End If
                        End If

                        snpGeradorCampo.Close()

                        ' The order always ends with name, matricula and contract, or just
                        ' matricula and contract; this also closes the trailing ", " left by the
                        ' earlier terms.
                        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                            glbSQL = glbSQL & " NmFuncionario, cdmatricula, " & _
                            "SqContrato"
                        Else
                            glbSQL = glbSQL + " cdmatricula, SqContrato "
                        End If

                        ' The sorted rows are read from the work database into the same snapshot
                        ' slot the employee selection used.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.ForwardOnly, glbPlataforma, ArraySnapshot(0)) Then GoTo ApagaTemporarias
                        If ArraySnapshot(0).EOF Then

                            supSMsgBox("Não existem dados para impressão!", 48)

                        Else

                            '*** SELECIONA DADOS DA LOTAÇÃO PARA EFETUAR QUEBRAS
                            glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                            ' snpControleQuebra walks the organogram's lotações in code order,
                            ' down to the header level only, and drives the level breaks while
                            ' printing.
                            If locNivelCabecalho > 0 Then
                                glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
                            End If
                            glbSQL = glbSQL & " order by Lotacao.CdLotacao"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpControleQuebra) Then GoTo Desbloqueie
                            ' With no lotação to match, the break loop could not run, so the
                            ' report stops here.
                            If snpControleQuebra.EOF Then
                                snpControleQuebra.Close()
                                supSMsgBox("Não existe lotação para classificação!", 48)
                                GoTo Desbloqueie
                            End If

                            ' Trecho de código responsável por abrir o arquivo de saída
                            ' de dados em XLS - WKUS
                            If Not String.IsNullOrEmpty(txtdsArquivo.Text) Then
                                ' Identifica o número do arquivo de saída
                                locArquivoSaida = VB6FileMethods.FreeFile6(0)

                                ' The XLS file path joins the recovered directory and the typed
                                ' file name; the tag string is passed unchanged to the XLS
                                ' initializer.
                                If saidaXLS Then
                                    'WKUS6078 - 9.2.0.1 - Início
                                    XlsSql = String.Format("{0}\{1}", RecuperarDiretorio(), txtdsArquivo.Text)
                                    XlsTemp = "<ME:00,20><MD:01,00><MS:02,50><MI:02,50><CS:01,30><CI:01,30><ORIENT:1>"
                                    XlsTemp = XlsTemp & String.Format("<CAMINHOARQUIVO={0}>", XlsSql)
                                    ' Opening in Binary mode and closing at once creates the file
                                    ' if it does not yet exist, before its path is handed on.
                                    VB6FileMethods.FileOpen6(locArquivoSaida, XlsSql, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
                                    VB6FileMethods.FileClose6(locArquivoSaida)
                                    'WKUS6078 - 9.2.0.1 - Fim

                                    ' Inicializa relatório XLS
                                    If Not supXLSInicializaRelatorio(Val(mskCdFormatacao.Text) + 10000, XlsTemp, False) Then GoTo Desbloqueie

                                Else

                                    ' For a text file, the channel stays open for the whole print
                                    ' loop and is closed after the final breaks.
                                    VB6FileMethods.FileOpen6(locArquivoSaida, txtdsArquivo.Text, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

                                End If

                            Else

                                'Caso não tenha layouts para acumular, inicializa o relatório
                                CopiaParametrosRelatorio(Val(mskCdFormatacao.Text), Mid(mskCdFormatacao.Description, 1, 40))
                                ' Printer output copies the layout parameters first, then starts
                                ' the report with the code plus 10000 and a 1/8 or 1/6 tag chosen
                                ' by the checkbox.
                                If Not supInicializaRelatorio(10000 + CDbl(mskCdFormatacao.Text), "<SR>" & If(chkUmOitavo.Value <> 0, "<1/8>", "<1/6>"), Nothing) Then GoTo Desbloqueie
                            End If

                            VB6Methods.DoEvents6()

                            ' Guarda nome da lotação para controle de hierarquia
                            If locNivelCabecalho > 0 Then
                                ' The level table holds one entry per level from 0 to the header
                                ' level; with no header level it holds 0 to 1, and field totalling
                                ' is flagged with -1.
                                VB6ArrayMethods.Redim6(Of GlbTotaisGerador)(locTabNiveis, 0, locNivelCabecalho)
                                locTotalizaPorCampo = 0
                            Else
                                VB6ArrayMethods.Redim6(Of GlbTotaisGerador)(locTabNiveis, 0, 1)
                                locTotalizaPorCampo = -1
                            End If

                            ' Field-break totals get one slot per break field, matching
                            ' ArrayQuebraCampo's bounds.
                            If locTemQuebraCabecalho Then
                                VB6ArrayMethods.Redim6(Of GlbTotaisGerador)(locTotalQuebraCampo, 0, VB6ArrayMethods.UBound6(ArrayQuebraCampo, 1))
                            End If

                            ' Entry 0 is the grand-total level and starts empty with zeroed
                            ' counters.
                            locTabNiveis(0).nome = ""
                            locTabNiveis(0).Nivel = 0
                            locTabNiveis(0).cdLotacao = ""
                            locTabNiveis(0).ValAtu = 0
                            locTabNiveis(0).reglidos = 0
                            locCdCargoAnterior = 0
                            locVlrTotalCargo = 0
                            ' 510.13 - Não está recuperando o cdLotação. Não está atualizando o arquivo temporário.

                            Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

                            ' Primeira analise de troca de cargo. Com esta rotina ele
                            ' instala o indicador nrSeqcargo para colocar na tabela temporária
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                ' Cargo analysis runs once on the first row, before the loop, so
                                ' the starting cargo is known.
                                Analisar_Quebra_De_Cargo(ArraySnapshot(0).Fields("cdCargo").Value)
                            End If

                            'WKBM134534, 16/05/2004
                            'Inicializa os campos de quebra com espaço (Início).
                            For x = 1 To VB6ArrayMethods.UBound6(ArrayQuebraCampo, 1)

                                ' For break fields with a name in campo1, campo2 is seeded with
                                ' the first sorted row's value of the column named in campo3, with
                                ' an empty string for Null.
                                If (ArrayQuebraCampo(x).campo1 <> "") Then
                                    If IsNull(ArraySnapshot(0).Fields(ArrayQuebraCampo(x).campo3).Value) Then
                                        ArrayQuebraCampo(x).campo2 = ""
                                    Else
                                        ArrayQuebraCampo(x).campo2 = ArraySnapshot(0).Fields(ArrayQuebraCampo(x).campo3).Value
                                    End If
                                End If

                            Next x

                            'Inicializa os campos de quebra com espaço (Fim).

                            If txtdsArquivo.Text <> "" Then
                                ' File output starts as if a page had just been turned, so the
                                ' first row prints the header.
                                glbSaltouPagina = True
                            End If

                            'Rotina principal de impressão e quebra do relatório
                            While Not ArraySnapshot(0).EOF

                                VB6Methods.DoEvents6()

                                ' A cancel stops printing, but the final breaks and the closing of
                                ' the output below still run.
                                If glbRelatorioCancelado Then Exit While

                                'Se o cargo atual é diferente do cargo anterior
                                If locCdCargoAnterior <> ArraySnapshot(0).Fields("cdCargo").Value Then

                                    ' With cargo before lotação, a new cargo restarts the lotação
                                    ' walk: the control cursor rewinds and a level-1 break is
                                    ' fired.
                                    If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then

                                        'Posiciona na primeira lotação
                                        snpControleQuebra.MoveFirst()

                                        Analisar_Quebra_De_Nivel(1)

                                    End If

                                End If

                                'Ativa e desativa quebras conforme o nível configurado no gerador
                                If locTemQuebraCabecalho Then
                                    ' Field breaks are checked on every row, using the level of
                                    ' the lotação currently under the control cursor.
                                    Analisar_Quebra_De_Campo(snpControleQuebra("nrNivel").Value)
                                End If

                                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then

                                    Analisar_Quebra_De_Cargo(ArraySnapshot(0).Fields("cdCargo").Value)

                                End If

                                ' The control cursor can be left at EOF by the previous row's
                                ' walk, so it is rewound before it is used.
                                If snpControleQuebra.EOF Then
                                    snpControleQuebra.MoveFirst()
                                End If

                                ' The control cursor is advanced, wrapping to the first row at
                                ' EOF, until its lotação prefix equals the row's prefix; each
                                ' lotação passed fires a level break. With header level 0 the loop
                                ' does not move at all.
                                If Not snpControleQuebra.EOF Then

                                    'Verifica se o cod da lot. mudou, avanca o snpControleQuebra ate encontrá-lo
                                    '** 520.2 - 21/05/2001
                                    While Not (Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(ArraySnapshot(0).Fields("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0)
                                        snpControleQuebra.MoveNext()
                                        If snpControleQuebra.EOF Then
                                            snpControleQuebra.MoveFirst()
                                        End If

                                        'Verifica se há quebra de hierarquia
                                        Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                                    End While

                                End If

                                ' Verificando quebra de função
                                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                                    Analisar_Quebra_De_Cargo(ArraySnapshot(0).Fields("cdCargo").Value)

                                End If

                                ' A pending page jump is acted on only when header levels or field
                                ' breaks exist.
                                If ((locNivelCabecalho > 0) Or locTemQuebraCabecalho) Then
                                    'Se mudar hierarquia, salta de página !
                                    If locSaltarDePagina Then

                                        If txtdsArquivo.Text <> "" Then

                                            ImprimeLinha("", True)

                                        Else
                                            ' Printer output ejects the page with character 12,
                                            ' the form feed, while file output writes its own page
                                            ' break.
                                            supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")

                                        End If

                                        glbSaltouPagina = True

                                        locSaltarDePagina = False

                                        locImprimeCabecalho = True

                                    End If

                                End If

                                ' After a page jump the full header is printed; a level change
                                ' without a page jump only adds a blank separator line when header
                                ' levels exist.
                                If (glbSaltouPagina Or locImprimeCabecalho) Then

                                    'Verificando se na nova página
                                    'WKPL00000556 - 12/08/2014
                                    If glbSaltouPagina = True Then
                                        ImprimeCabecalho()
                                    End If

                                    locImprimeCabecalho = False

                                    If glbSaltouPagina = False Then

                                        If locNivelCabecalho > 0 Then

                                            If txtdsArquivo.Text <> "" Then

                                                ImprimeLinha("", True)

                                            Else
                                                supImprimeLinha("", "")

                                            End If

                                        End If

                                    End If

                                    glbSaltouPagina = False

                                    ' The cargo option decides what is printed under the header:
                                    ' lotação names only, or the cargo name followed by the
                                    ' lotação names.
                                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then

                                        If dadosSelecaoFuncionario.inSeqLotacaoCargo Then

                                            ImprimeNomeLotacoes(locNivelCabecalho)

                                        Else
                                            ImprimeNomeCargo(ArraySnapshot(0).Fields("cargo").Value, ArraySnapshot(0).Fields("dsCargo").Value)
                                            ImprimeNomeLotacoes(locNivelCabecalho)
                                        End If

                                    Else
                                        ImprimeNomeLotacoes(locNivelCabecalho)
                                    End If

                                Else

                                    'Somente para quebra de cargo
                                    If locQuebrouCargo Then
                                        ' With no header printed on this row, only a cargo change
                                        ' prints the cargo name.
                                        ImprimeNomeCargo(ArraySnapshot(0).Fields("cargo").Value, ArraySnapshot(0).Fields("dsCargo").Value)
                                    End If

                                End If
                                ' ** Final 517.0

                                ' Imprime detalhes do layout
                                ImprimeDetalhe()

                                ' The cursor advances only after the detail for the current row is
                                ' printed.
                                ArraySnapshot(0).MoveNext()
                            End While

                            ' Integrando quebra por campo
                            If txtdsArquivo.Text <> "" Then
                                ' The last field break fires for file output, or on the printer
                                ' when field totalling is on; for example, header level 2 sets
                                ' locTotalizaPorCampo to 0, so the printer path skips it.
                                Analisar_Quebra_De_CampoFIM()
                            ElseIf (locTemQuebraCabecalho And locTotalizaPorCampo) Then
                                Analisar_Quebra_De_CampoFIM()
                            End If

                            ' Integrando quebra de nível para imprimir todos os cod. totalizadores
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                ' The final breaks fire from level 1, then for cargo 0, then for
                                ' level 0, so every pending total prints from the innermost level
                                ' out to the grand total.
                                Analisar_Quebra_De_Nivel(1)
                                ' Integrando quebra de entidade e deptto
                                Analisar_Quebra_De_Cargo(0)
                                Analisar_Quebra_De_Nivel(0)
                            Else
                                Analisar_Quebra_De_Nivel(0)
                            End If

                            If supAmbienteDesktop() Then
                                pnlAviso.Visible = False
                                cmdCancelaProcesso.Visible = False
                            End If

                            If txtdsArquivo.Text <> "" Then

                                ' Fechando o arquivo de saída passado pelo usuário, em mm
                                VB6FileMethods.FileClose6(locArquivoSaida)
                                ' An XLS run closes its output through the XLS finalizer, while a
                                ' text file ends with a message and, unless the no-enter option is
                                ' checked, an offer to open it.
                                If saidaXLS Then
                                    supXLSFinalizaRelatorio("", Me.mskCdFormatacao.Description, "", False, True)
                                Else
                                    If chkSemEnter.Value <> 0 Then
                                        supSMsgBox("Arquivo " & txtdsArquivo.Text & " gerado com sucesso!", 64)
                                    Else
                                        ' The message box offers Yes and No, and 6 is the Yes
                                        ' answer, which opens the file in the viewer.
                                        If supFMsgBox("Arquivo " & txtdsArquivo.Text & " gerado com sucesso!" & vbCr & _
                                                      "              Você deseja visualizar o arquivo?", 4, 0) = 6 Then
                                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                                            supVisualizacaoRelatorio(True, txtdsArquivo.Text)
                                        End If
                                    End If
                                End If
                            Else

                                ' Fechando o relatório
                                If saidaXLS Then
                                    ' Printer runs are closed through the XLS or the normal
                                    ' finalizer, matching the way the report was started.
                                    supXLSFinalizaRelatorio("", "", "", True, True)
                                Else
                                    supFinalizaRelatorio(Nothing)
                                End If

                            End If

                            ' Normal completion closes the snapshot and then falls straight into
                            ' the cleanup labels below.
                            ArraySnapshot(0).Close()

                            HabilitaCampos(True)

                        End If

                    End If
                End If
            End If
Desbloqueie:
            ' The snapshot may already be closed by the success path, so errors are ignored while
            ' it is closed again and the fields re-enabled.
            On Error Resume Next
            ArraySnapshot(0).Close()
            HabilitaCampos(True)
            On Error GoTo 0
ApagaTemporarias:

            ' The employee work table is deleted only when its name is not "Funcionario".
            If locTabelaWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(locTabelaWork)
            End If
            '******************************************************************************************************************************************
            glbSQL = "Drop Table " & locTabelaTemp
            ' The DROP results are not checked, so a missing table or procedure does not stop the
            ' steps that follow.
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If

            ' The procedure name is "SP_" followed by the temporary table name, so both are tied
            ' to the same run.
            glbSQL = "Drop Procedure SP_" & locTabelaTemp
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If

            HabilitaCampos(True)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' The calculation type and sequence overwritten before the inserts are put back, so
            ' the selection data is unchanged for the next run.
            dadosSelecaoFuncionario.tpCalculo = scdTpCalculo
            dadosSelecaoFuncionario.SqCalculo = snrCalc_SqCalculo
            '*************************************************************************************************************************************
        End If
    End Sub
End Class
