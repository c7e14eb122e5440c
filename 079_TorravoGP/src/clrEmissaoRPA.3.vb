' Prints payment receipts for non-juridical external entities in one of three modes chosen by form
' controls. Update assigns receipt numbers and logs payments that already have an emission to an
' error file; simulate reads the same payments without writing; reprint copies selected earlier
' emissions into a temporary work table. Every mode ends in one recordset, snpRelatorio, whose
' rows are walked once. For each printed row the deduction items are loaded into glfVlDescPagto
' and handed to ImpressaoRecibo. FimRelatorio receives the temporary table name at the normal end,
' when a data read fails and when report setup fails.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEmissaoRPA
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Takes no arguments. It reads the date range from mskDtDe and mskdtAte, the mode from
    ''' optAtualiza, optSimula and chkReimpressao, and the selections from glfMatrizEntidade and
    ''' glfMatrizReciboGPS. For each printed row it sets glfCdEntidade, glfMensagem, glfNrRecibo and
    ''' glfVlDescPagto before calling ImpressaoRecibo, so those fields must be filled first. Every
    ''' date comparison formats its date as mm/dd/yyyy and wraps it in # marks.
    ''' </summary>
    Private Sub ImpressaoEntidade()
        Dim lCont As Short
        ' Counts payments rejected in update mode because GPSControle already holds an emission
        ' for them. At the end it is compared with wiContRegEntidade to decide whether the report
        ' is cancelled.
        Dim wiQtdErros As Short
        ' Counts every non-juridical row reached in the main loop, including rejected ones,
        ' because it is incremented before the GPSControle check.
        Dim wiContRegEntidade As Short

        'Monta nome da tabela temporaria
        Dim wstabelaTemp As String = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        ' Set to -1 when at least one reprint row has campo6 = "1". It stays 0 otherwise, and then
        ' the reprint stops with a message.
        Dim wiSelecionado As Short
        ' Holds the file number returned by FreeFile6 for the error log. It is opened only in
        ' update mode and is closed again under the same test near the end.
        Dim wiObsAtualizaRecibo As Object = Nothing
        ' Error-log file name. It is also the file deleted when no errors occur and the file shown
        ' in the preview when errors occur.
        Dim ErroString As String = ""
        ' Built only in update mode for the closing summary box.
        Dim wsMensagem As String

        ' One SQL buffer is reused by every query and command; each step overwrites it before use.
        Dim wSQL As String

        ' Index over glfMatrizEntidade when the entity filter is built; it starts at 1.
        Dim i As Integer
        ' Index over glfMatrizReciboGPS in both reprint passes.
        Dim iPagina As Integer
        ' Index over the deduction items in glfVlDescPagto, used to decide when a receipt page is
        ' printed.
        Dim f As Integer

        ' The Finally at the end closes snpRelatorio on every way out of this block, including the
        ' early Exit Sub paths and exceptions.
        Try

            'Cria Tabela Temporaria
            If Not TabelaTempCria(wstabelaTemp) Then
                ' Stops before any query when the temp table can't be created, because the reprint
                ' branch inserts into it by name.
                modSULIB.supSMsgBox("Ocorreu um erro ao preparar os dados.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            ' Only update mode writes an error log. Simulate and reprint skip it, and every later
            ' write to wiObsAtualizaRecibo is guarded by the same optAtualiza test.
            If optAtualiza.Value = True Then

                VB6FileMethods.FileClose6(wiObsAtualizaRecibo)
                ' Err.Number is reset so that the check after FileOpen6 sees only an error raised
                ' by the open itself.
                Err.Number = 0

                'Monta o nome do arquivo de erro
                ErroString = Mid("EntidadeExterna", 1, InStr(1, "EntidadeExterna", ".", vbTextCompare)) & "ErrEntidadeExterna"

                ' InStr finds no period in "EntidadeExterna" and returns 0, so Mid takes zero
                ' characters and ErroString ends as "ErrEntidadeExterna". That name has no folder,
                ' so it is resolved against the current directory.
                wiObsAtualizaRecibo = VB6FileMethods.FreeFile6(0)

                ' OpenMode.Output creates the file or empties an existing one, so each update run
                ' starts with a fresh log.
                VB6FileMethods.FileOpen6(wiObsAtualizaRecibo, ErroString, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                If Err.Number Then
                    'Se existir algum erro ao abrir o arquivo, exibe mensagem com o erro e para a execução
                    modSULIB.supSMsgBox("Erro na Abertura do Arquivo de Erros: " & ErroString & ".", vbCritical + vbOKOnly)
                    Err.Number = 0
                    Exit Sub
                End If
                ' The column heading written below matches the detail lines written in the main
                ' loop: five spaces, the four-digit entity code, ten spaces, the four-digit
                ' sequence, five spaces, then the message.
                VB6FileMethods.FilePrintLine6(wiObsAtualizaRecibo, " ")
                VB6FileMethods.FilePrintLine6(wiObsAtualizaRecibo, "      Erros na Impressão do RPA  ")
                VB6FileMethods.FilePrintLine6(wiObsAtualizaRecibo, " ")
                VB6FileMethods.FilePrintLine6(wiObsAtualizaRecibo, "Data/hora: " & Now)
                VB6FileMethods.FilePrintLine6(wiObsAtualizaRecibo, " ")
                VB6FileMethods.FilePrintLine6(wiObsAtualizaRecibo, " ")
                VB6FileMethods.FilePrintLine6(wiObsAtualizaRecibo, " ")
                VB6FileMethods.FilePrintLine6(wiObsAtualizaRecibo, " Entidade     Sequência     Descricao do Erro")
                VB6FileMethods.FilePrintLine6(wiObsAtualizaRecibo, " ")
                ' The counters start at zero here. In the other modes they keep their zero
                ' defaults, so the final comparison then cancels the report only when no row was
                ' counted.
                wiQtdErros = 0
                wiContRegEntidade = 0
            End If

            ' Update and simulate share one read-only query over EntidadeExternaPagamento joined
            ' with Filial and EntidadeExternaFormaPagamento. Every other case falls through to the
            ' reprint test.
            If optAtualiza.Value = True OrElse optSimula.Value = True Then

                ' The main loop later uses columns such as cdEntidade, SqPagamento, DtPagamento,
                ' nrReciboRPA and vlBruto from this query. dtPagamento is filtered with BETWEEN,
                ' so both typed dates are included.
                wSQL = "SELECT " & vbNewLine & _
                        "    A.cdEntidade" & vbNewLine & _
                        "    ,A.SqPagamento" & vbNewLine & _
                        "    ,A.SqPagamento as sqPagtoEntidade" & vbNewLine & _
                        "    ,A.cdFilialPagamento" & vbNewLine & _
                        "    ,A.vlLiqCalculo" & vbNewLine & _
                        "    ,A.vlLiquido" & vbNewLine & _
                        "    ,A.dsServico" & vbNewLine & _
                        "    ,A.vlBrutoINSS" & vbNewLine & _
                        "    ,A.cdFormaPagamento" & vbNewLine & _
                        "    ,A.vlDescontoContribuicao" & vbNewLine & _
                        "    ,A.vlIRRF" & vbNewLine & _
                        "    ,A.vlISS" & vbNewLine & _
                        "    ,A.vlDescRat" & vbNewLine & _
                        "    ,A.SqPagamento" & vbNewLine & _
                        "    ,A.DtPagamento" & vbNewLine & _
                        "    ,A.vlOutrasEntidades" & vbNewLine & _
                        "    ,A.VlTxExpediente" & vbNewLine & _
                        "    ,A.nrReciboRPA" & vbNewLine & _
                        "    ,A.cdLocal" & vbNewLine & _
                        "    ,B.NmFilial" & vbNewLine & _
                        "    ,A.vlBruto" & vbNewLine & _
                        "    ,B.CdMunicipio" & vbNewLine & _
                        "    ,B.cdPais" & vbNewLine & _
                        "    ,B.cdUF" & vbNewLine & _
                        "    ,B.cdMunicipio" & vbNewLine & _
                        "    ,B.cdLogradouro" & vbNewLine & _
                        "    ,A.vlDedDespesaMatlINSS" & vbNewLine & _
                        "    ,C.vlAliquotaBaseINSS" & vbNewLine & _
                        "FROM EntidadeExternaPagamento A, Filial B, EntidadeExternaFormaPagamento C" & vbNewLine & _
                        "WHERE A.cdFormaPagamento = C.cdFormaPagamento " & vbNewLine & _
                        "    AND ((dtPagamento BETWEEN #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0) & "#))"

                ' The entity filter is added only when the last element of glbSelecaoAutonomo2 is
                ' not "0". Otherwise every entity paid in the range is read.
                If modGPLIB.glbSelecaoAutonomo2(VB6ArrayMethods.UBound6(modGPLIB.glbSelecaoAutonomo2, 1)) <> "0" Then

                    ' Example: with rows (12, "0") and (15, "3") the appended text becomes AND
                    ' ((cdEntidade = 12) OR ((cdEntidade = 15)AND(sqPagamento = 3)) ).
                    wSQL = wSQL & " AND ("

                    ' Starts at index 1, so element 0 of glfMatrizEntidade is never read. A row
                    ' whose campo1 is empty adds no condition.
                    For i = 1 To VB6ArrayMethods.UBound6(glfMatrizEntidade, 1)
                        If glfMatrizEntidade(i).campo1 <> "" Then
                            If i <> 1 Then
                                wSQL = wSQL & " OR "
                            End If

                            ' campo2 carries a payment sequence. "0" takes every payment of that
                            ' entity; any other value limits the filter to that one sequence. Val
                            ' after Trim turns the text into a number, so text that isn't numeric
                            ' becomes 0.
                            If glfMatrizEntidade(i).campo2 <> "0" Then
                                'Caso tenha algum valor no sequencial, deve gerar somente o recibo deste número
                                wSQL = wSQL & "((cdEntidade = " & Val(Trim(glfMatrizEntidade(i).campo1)) & ")AND(sqPagamento = " & Val(Trim(glfMatrizEntidade(i).campo2)) & "))"
                            Else
                                wSQL = wSQL & "(cdEntidade = " & Val(Trim(glfMatrizEntidade(i).campo1)) & ")"
                            End If
                        End If
                    Next
                    ' The closing parenthesis keeps the OR terms grouped, so they don't mix with
                    ' the AND conditions around them.
                    wSQL = wSQL & " )"
                End If

                'Joga campos da filial na consulta
                wSQL = wSQL & " AND A.cdFilialPagamento = B.cdFilial"

                ' The join to Filial by cdFilialPagamento is appended only after the optional
                ' entity filter; without it each payment would pair with every Filial row. A
                ' failed read still hands the temp table name to FimRelatorio.
                If Not modSUSQL.supCreateRecordset(wSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, modSUSQL.glbPlataforma, snpRelatorio) Then
                    FimRelatorio(wstabelaTemp)
                    Exit Sub
                End If
            Else
                ' Reprint builds its rows in the temp table instead of reading the payment table
                ' directly. It merges stored GPSControle values with current payment and branch
                ' data.
                If chkReimpressao.Checked = True Then

                    'Verifica se existe alguma entidade selecionada
                    glfEntidade = ""
                    wiSelecionado = 0

                    ' This first pass only checks, before any query runs, whether any row anywhere
                    ' in the array is selected with campo6 = "1".
                    For iPagina = 1 To VB6ArrayMethods.UBound6(glfMatrizReciboGPS, 1)
                        If glfMatrizReciboGPS(iPagina).campo6 = "1" Then
                            'Array esta devidamente inializado
                            wiSelecionado = -1
                        End If
                    Next

                    If wiSelecionado = 0 Then
                        ' With nothing selected, the form is cleared and the method returns before
                        ' FimRelatorio is called.
                        Call modSULIB.supSMsgBox("Nenhuma entidade seleciona para reimpressão.", vbExclamation + vbOKOnly)
                        Call LimpaCampos()
                        Exit Sub
                    End If

                    ' The second pass stops at the first row with an empty campo1, so selections
                    ' after a blank row are ignored. campo7 chooses between copying stored values
                    ' ("0") and refreshing them from the payment ("1").
                    For iPagina = 1 To VB6ArrayMethods.UBound6(glfMatrizReciboGPS, 1)

                        If glfMatrizReciboGPS(iPagina).campo1 = "" Then
                            Exit For
                        End If

                        ' When campo7 = "0", both the emission and the payment are looked up over
                        ' the whole typed date range, and the stored Reim values from GPSControle
                        ' go into the temp table.
                        If glfMatrizReciboGPS(iPagina).campo6 = "1" And glfMatrizReciboGPS(iPagina).campo7 = "0" Then
                            ' The GPSControle row is chosen by the entity in campo1 and the
                            ' sqEntidade in campo4, within the typed date range.
                            wSQL = "SELECT " & vbNewLine & _
                                    "cdEntidade" & vbNewLine & _
                                    ",sqEntidade" & vbNewLine & _
                                    ",sqPagtoEntidade" & vbNewLine & _
                                    ",dtEmissao" & vbNewLine & _
                                    ",ReimVlLiquido" & vbNewLine & _
                                    ",ReimVlBruto" & vbNewLine & _
                                    ",ReimVlINSS" & vbNewLine & _
                                    ",ReimVlIRRF" & vbNewLine & _
                                    ",ReimVlISS" & vbNewLine & _
                                    ",ReimVlOutrasEntidades" & vbNewLine & _
                                    ",Observacao" & vbNewLine & _
                                    ",dsMensagem" & vbNewLine & _
                                    ",cdLocal" & vbNewLine & _
                                "FROM GPSControle" & vbNewLine & _
                                "WHERE ((dtEmissao BETWEEN #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0) & "#))" & vbNewLine & _
                                    "AND cdEntidade = " & Val(glfMatrizReciboGPS(iPagina).campo1) & vbNewLine & _
                                    "AND sqEntidade = " & Val(glfMatrizReciboGPS(iPagina).campo4)

                            If Not modSUSQL.supCreateRecordset(wSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, modSUSQL.glbPlataforma, snpGPSControle) Then
                                FimRelatorio(wstabelaTemp)
                                Exit Sub
                            End If

                            ' This payment query filters by entity and date range but not by
                            ' sequence, so only its current first row feeds the insert.
                            wSQL = "SELECT " & vbNewLine & _
                                    "A.VlTxExpediente" & vbNewLine & _
                                    ",A.cdEntidade" & vbNewLine & _
                                    ",A.cdFilialPagamento" & vbNewLine & _
                                    ",A.vlLiqCalculo" & vbNewLine & _
                                    ",A.vlLiquido" & vbNewLine & _
                                    ",A.dsServico" & vbNewLine & _
                                    ",A.vlBruto" & vbNewLine & _
                                    ",A.cdFormaPagamento" & vbNewLine & _
                                    ",A.vlDescontoContribuicao" & vbNewLine & _
                                    ",A.vlIRRF" & vbNewLine & _
                                    ",A.vlISS" & vbNewLine & _
                                    ",A.vlDescRat" & vbNewLine & _
                                    ",B.NmFilial" & vbNewLine & _
                                    ",B.CdMunicipio" & vbNewLine & _
                                    ",B.cdPais" & vbNewLine & _
                                    ",B.cdUF" & vbNewLine & _
                                    ",B.cdMunicipio" & vbNewLine & _
                                    ",B.cdLogradouro" & vbNewLine & _
                                    ",A.vlDedDespesaMatlINSS" & vbNewLine & _
                                    ",C.vlAliquotaBaseINSS" & vbNewLine & _
                                    ",A.VlTxExpediente  " & vbNewLine & _
                                "FROM EntidadeExternaPagamento A, Filial B, EntidadeExternaFormaPagamento C " & vbNewLine & _
                                "WHERE A.cdFormaPagamento = C.cdFormaPagamento " & vbNewLine & _
                                    "AND ((dtPagamento BETWEEN #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0) & "#)) " & vbNewLine & _
                                    "AND cdEntidade = " & Val(glfMatrizReciboGPS(iPagina).campo1)

                            If Not modSUSQL.supCreateRecordset(wSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, modSUSQL.glbPlataforma, snpReimEntidade) Then
                                FimRelatorio(wstabelaTemp)
                                Exit Sub
                            End If

                            ' The Finally closes both recordsets even when the insert fails, so
                            ' the next selected row can reopen snpGPSControle and snpReimEntidade.
                            Try

                                ' A temp row is added only when both reads found data. Otherwise
                                ' this selection is skipped without a message.
                                If Not snpGPSControle.EOF AndAlso Not snpReimEntidade.EOF Then

                                    ' Placeholders inside doubled quotes become quoted text and
                                    ' {12} is wrapped in # as a date. The rest go in unquoted as
                                    ' numbers, so each argument must already be in a form SQL
                                    ' accepts.
                                    wSQL = "INSERT INTO {0} " & vbNewLine & _
                                            "(cdEntidade" & vbNewLine & _
                                            ",sqEntidade" & vbNewLine & _
                                            ",sqPagtoEntidade" & vbNewLine & _
                                            ",cdFilialPagamento" & vbNewLine & _
                                            ",dsServico" & vbNewLine & _
                                            ",cdFormaPagamento" & vbNewLine & _
                                            ",NmFilial" & vbNewLine & _
                                            ",CdMunicipio" & vbNewLine & _
                                            ",cdPais" & vbNewLine & _
                                            ",cdUF" & vbNewLine & _
                                            ",cdLogradouro" & vbNewLine & _
                                            ",dtEmissao" & vbNewLine & _
                                            ",ReimVlLiquido" & vbNewLine & _
                                            ",ReimVlBruto" & vbNewLine & _
                                            ",ReimVlINSS " & vbNewLine & _
                                            ",ReimVlIRRF " & vbNewLine & _
                                            ",ReimVlISS " & vbNewLine & _
                                            ",ReimVlOutrasEntidades" & vbNewLine & _
                                            ",ReimVlTxExpediente" & vbNewLine & _
                                            ",Observacao" & vbNewLine & _
                                            ",dsMensagem " & vbNewLine & _
                                            ",cdLocal)" & vbNewLine & _
                                        "VALUES " & vbNewLine & _
                                            "({1}" & vbNewLine & _
                                            ",{2}" & vbNewLine & _
                                            ",{3}" & vbNewLine & _
                                            ",{4}" & vbNewLine & _
                                            ",""{5}""" & vbNewLine & _
                                            ",{6}" & vbNewLine & _
                                            ",""{7}""" & vbNewLine & _
                                            ",{8}" & vbNewLine & _
                                            ",{9}" & vbNewLine & _
                                            ",{10}" & vbNewLine & _
                                            ",{11}" & vbNewLine & _
                                            ",#{12}#" & vbNewLine & _
                                            ",{13}" & vbNewLine & _
                                            ",{14}" & vbNewLine & _
                                            ",{15}" & vbNewLine & _
                                            ",{16}" & vbNewLine & _
                                            ",{17}" & vbNewLine & _
                                            ",{18}" & vbNewLine & _
                                            ",{19}" & vbNewLine & _
                                            ",""{20}""" & vbNewLine & _
                                            ",""{21}""" & vbNewLine & _
                                            ",{22})"

                                    ' Text passes through supDuplicaAspas because it is embedded
                                    ' between double quotes. Money values pass through
                                    ' supConverteNumeroFormatoAmericano. Observacao and dsMensagem
                                    ' go through TrataNulo before quoting. ReimVlTxExpediente
                                    ' comes from the payment; the other Reim values come from
                                    ' GPSControle.
                                    wSQL = String.Format(wSQL _
                                            , wstabelaTemp _
                                            , snpGPSControle("cdEntidade").Value _
                                            , snpGPSControle("sqEntidade").Value _
                                            , snpGPSControle("sqPagtoEntidade").Value _
                                            , snpReimEntidade("cdFilialPagamento").Value _
                                            , modSULIB.supDuplicaAspas(snpReimEntidade("dsServico").Value) _
                                            , snpReimEntidade("cdFormaPagamento").Value _
                                            , modSULIB.supDuplicaAspas(snpReimEntidade("NmFilial").Value) _
                                            , snpReimEntidade("cdMunicipio").Value _
                                            , snpReimEntidade("cdPais").Value _
                                            , snpReimEntidade("cdUF").Value _
                                            , snpReimEntidade("cdLogradouro").Value _
                                            , VB6Methods.Format6(snpGPSControle("DtEmissao").Value, "mm/dd/yyyy", 0, 0) _
                                            , SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpGPSControle("ReimVlLiquido").Value) _
                                            , SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpGPSControle("ReimVlBruto").Value) _
                                            , modSUSQL.supConverteNumeroFormatoAmericano(snpGPSControle("ReimVlINSS").Value) _
                                            , modSUSQL.supConverteNumeroFormatoAmericano(snpGPSControle("ReimVlIRRF").Value) _
                                            , modSUSQL.supConverteNumeroFormatoAmericano(snpGPSControle("ReimVlISS").Value) _
                                            , modSUSQL.supConverteNumeroFormatoAmericano(snpGPSControle("ReimVlOutrasEntidades").Value) _
                                            , modSUSQL.supConverteNumeroFormatoAmericano(snpReimEntidade("VlTxExpediente").Value) _
                                            , modSULIB.supDuplicaAspas(modComum.TrataNulo(snpGPSControle("observacao").Value, "S")) _
                                            , modSULIB.supDuplicaAspas(modComum.TrataNulo(snpGPSControle("dsMensagem").Value, "S")) _
                                            , snpGPSControle("cdlocal").Value)

                                    ' The insert runs against the work database, where the temp
                                    ' table lives, not the company database read above.
                                    If Not modSUSQL.supCreateRecordset(wSQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, TipoRecordset.tpComandoSQL, modSUSQL.glbPlataforma) Then
                                        Exit Sub
                                    End If
                                End If
                            Finally
                                snpGPSControle.Close()
                                snpReimEntidade.Close()
                            End Try

                        ElseIf glfMatrizReciboGPS(iPagina).campo6 = "1" And glfMatrizReciboGPS(iPagina).campo7 = "1" Then
                            ' When campo7 = "1", the emission is found by its exact date in campo3
                            ' instead of the typed range.
                            wSQL = "SELECT " & vbNewLine & _
                                        "cdEntidade" & vbNewLine & _
                                        ",sqEntidade" & vbNewLine & _
                                        ",dtEmissao" & vbNewLine & _
                                        ",ReimVlLiquido" & vbNewLine & _
                                        ",ReimVlBruto" & vbNewLine & _
                                        ",ReimVlINSS" & vbNewLine & _
                                        ",ReimVlIRRF" & vbNewLine & _
                                        ",ReimVlISS" & vbNewLine & _
                                        ",ReimVlOutrasEntidades" & vbNewLine & _
                                        ",Observacao" & vbNewLine & _
                                        ",dsMensagem" & vbNewLine & _
                                        ",cdLocal " & vbNewLine & _
                                    "FROM GPSControle" & vbNewLine & _
                                    "WHERE dtEmissao = #" & VB6Methods.Format6(glfMatrizReciboGPS(iPagina).campo3, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                                        "AND cdEntidade = " & Val(glfMatrizReciboGPS(iPagina).campo1) & vbNewLine & _
                                        "AND sqEntidade = " & Val(glfMatrizReciboGPS(iPagina).campo4)

                            If Not modSUSQL.supCreateRecordset(wSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, modSUSQL.glbPlataforma, snpGPSControle) Then
                                FimRelatorio(wstabelaTemp)
                                Exit Sub
                            End If

                            ' The payment is matched by exact date, entity and the sequence in
                            ' campo2, so this read points at one specific payment.
                            wSQL = "SELECT " & vbNewLine & _
                                        "A.cdEntidade" & vbNewLine & _
                                        ",A.SqPagamento" & vbNewLine & _
                                        ",A.cdFilialPagamento" & vbNewLine & _
                                        ",A.vlLiqCalculo" & vbNewLine & _
                                        ",A.vlLiquido" & vbNewLine & _
                                        ",A.dsServico" & vbNewLine & _
                                        ",A.vlBruto" & vbNewLine & _
                                        ",A.vlINSSIndividual" & vbNewLine & _
                                        ",A.vlDescontoContribuicao" & vbNewLine & _
                                        ",A.cdFormaPagamento" & vbNewLine & _
                                        ",A.vlIRRF" & vbNewLine & _
                                        ",A.vlISS" & vbNewLine & _
                                        ",A.vlDescRat" & vbNewLine & _
                                        ",A.SqPagamento" & vbNewLine & _
                                        ",A.DtPagamento" & vbNewLine & _
                                        ",A.VlOutrasEntidades" & vbNewLine & _
                                        ",A.VlTxExpediente" & vbNewLine & _
                                        ",A.cdLocal" & vbNewLine & _
                                        ",B.NmFilial" & vbNewLine & _
                                        ",B.CdMunicipio" & vbNewLine & _
                                        ",B.cdPais" & vbNewLine & _
                                        ",B.cdUF" & vbNewLine & _
                                        ",B.cdMunicipio" & vbNewLine & _
                                        ",B.cdLogradouro" & vbNewLine & _
                                        ",A.vlDedDespesaMatlINSS" & vbNewLine & _
                                        ",C.vlAliquotaBaseINSS  " & vbNewLine & _
                                    "FROM EntidadeExternaPagamento A, Filial B, EntidadeExternaFormaPagamento C " & vbNewLine & _
                                    "WHERE A.cdFormaPagamento = C.cdFormaPagamento " & vbNewLine & _
                                        "AND dtPagamento = #" & VB6Methods.Format6(glfMatrizReciboGPS(iPagina).campo3, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                                        "AND cdEntidade = " & Val(glfMatrizReciboGPS(iPagina).campo1) & vbNewLine & _
                                        "AND sqPagamento = " & Val(glfMatrizReciboGPS(iPagina).campo2)

                            If Not modSUSQL.supCreateRecordset(wSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, modSUSQL.glbPlataforma, snpReimEntidade) Then
                                FimRelatorio(wstabelaTemp)
                                Exit Sub
                            End If

                            ' Both recordsets are closed here even if the insert or the
                            ' GPSControle update below fails.
                            Try

                                ' And does not short-circuit, so both EOF properties are read. The
                                ' row is handled only if both reads returned data.
                                If Not snpGPSControle.EOF And Not snpReimEntidade.EOF Then

                                    ' Unlike the first insert, this one also fills
                                    ' vlAliquotaBaseINSS and places sqPagtoEntidade near the end,
                                    ' so its placeholder numbers don't line up with the other
                                    ' template.
                                    wSQL = "INSERT INTO {0} " & vbNewLine & _
                                                "(cdEntidade" & vbNewLine & _
                                                ",sqEntidade" & vbNewLine & _
                                                ",cdFilialPagamento" & vbNewLine & _
                                                ",dsServico" & vbNewLine & _
                                                ",cdFormaPagamento" & vbNewLine & _
                                                ",NmFilial" & vbNewLine & _
                                                ",CdMunicipio" & vbNewLine & _
                                                ",cdPais" & vbNewLine & _
                                                ",cdUF" & vbNewLine & _
                                                ",cdLogradouro" & vbNewLine & _
                                                ",dtEmissao" & vbNewLine & _
                                                ",ReimVlLiquido" & vbNewLine & _
                                                ",ReimVlBruto" & vbNewLine & _
                                                ",ReimVlINSS" & vbNewLine & _
                                                ",ReimVlIRRF" & vbNewLine & _
                                                ",ReimVlISS" & vbNewLine & _
                                                ",ReimVlOutrasEntidades" & vbNewLine & _
                                                ",ReimVlTxExpediente" & vbNewLine & _
                                                ",Observacao" & vbNewLine & _
                                                ",dsMensagem" & vbNewLine & _
                                                ",cdLocal" & vbNewLine & _
                                                ",sqPagtoEntidade" & vbNewLine & _
                                                ",vlAliquotaBaseINSS)" & vbNewLine & _
                                            "VALUES " & vbNewLine & _
                                                "({1}" & vbNewLine & _
                                                ",{2}" & vbNewLine & _
                                                ",{3}" & vbNewLine & _
                                                ",""{4}""" & vbNewLine & _
                                                ",{5}" & vbNewLine & _
                                                ",""{6}""" & vbNewLine & _
                                                ",{7}" & vbNewLine & _
                                                ",{8}" & vbNewLine & _
                                                ",{9}" & vbNewLine & _
                                                ",{10}" & vbNewLine & _
                                                ",#{11}#" & vbNewLine & _
                                                ",{12}" & vbNewLine & _
                                                ",{13}" & vbNewLine & _
                                                ",{14}" & vbNewLine & _
                                                ",{15}" & vbNewLine & _
                                                ",{16}" & vbNewLine & _
                                                ",{17}" & vbNewLine & _
                                                ",{18}" & vbNewLine & _
                                                ",""{19}""" & vbNewLine & _
                                                ",""{20}""" & vbNewLine & _
                                                ",{21}" & vbNewLine & _
                                                ",{22}" & vbNewLine & _
                                                ",{23})"

                                    ' Values come from the current payment, not from the stored
                                    ' emission: ReimVlINSS takes vlDescontoContribuicao, and the
                                    ' entity and sqEntidade come from the selected row. Only
                                    ' DtEmissao, the observation and the message are read from
                                    ' GPSControle.
                                    wSQL = String.Format(wSQL _
                                            , wstabelaTemp _
                                            , Val(glfMatrizReciboGPS(iPagina).campo1) _
                                            , Val(glfMatrizReciboGPS(iPagina).campo4) _
                                            , snpReimEntidade("cdFilialPagamento").Value _
                                            , modSULIB.supDuplicaAspas(snpReimEntidade("dsServico").Value) _
                                            , snpReimEntidade("cdFormaPagamento").Value _
                                            , modSULIB.supDuplicaAspas(snpReimEntidade("NmFilial").Value) _
                                            , snpReimEntidade("cdMunicipio").Value _
                                            , snpReimEntidade("cdPais").Value _
                                            , snpReimEntidade("cdUF").Value _
                                            , snpReimEntidade("cdLogradouro").Value _
                                            , VB6Methods.Format6(snpGPSControle("DtEmissao").Value, "mm/dd/yyyy", 0, 0) _
                                            , SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpReimEntidade("vlLiquido").Value) _
                                            , SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpReimEntidade("vlBruto").Value) _
                                            , SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpReimEntidade("vlDescontoContribuicao").Value) _
                                            , SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpReimEntidade("vlIRRF").Value) _
                                            , SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpReimEntidade("vlISS").Value) _
                                            , SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpReimEntidade("vloutrasentidades").Value) _
                                            , SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpReimEntidade("VlTxExpediente").Value) _
                                            , modSULIB.supDuplicaAspas(modComum.TrataNulo(snpGPSControle("observacao").Value, "S")) _
                                            , modSULIB.supDuplicaAspas(modComum.TrataNulo(snpGPSControle("dsMensagem").Value, "S")) _
                                            , snpReimEntidade("cdlocal").Value _
                                            , snpReimEntidade("sqPagamento").Value _
                                            , snpReimEntidade("vlAliquotaBaseINSS").Value)

                                    If Not modSUSQL.supCreateRecordset(wSQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, TipoRecordset.tpComandoSQL, modSUSQL.glbPlataforma) Then
                                        Exit Sub
                                    End If

                                    ' After the temp row is written, GPSControle is rewritten with
                                    ' the same payment values, so the stored emission matches what
                                    ' is printed. The row is matched by entity and sqEntidade
                                    ' alone.
                                    wSQL = "UPDATE GPSControle SET" & vbNewLine & _
                                                "dtEmissao = #{0}#" & vbNewLine & _
                                                ",sqPagtoEntidade = {1}" & vbNewLine & _
                                                ",ReimVlLiquido = {2}" & vbNewLine & _
                                                ",ReimVlBruto = {3}" & vbNewLine & _
                                                ",ReimVlINSS = {4}" & vbNewLine & _
                                                ",ReimVlIRRF = {5}" & vbNewLine & _
                                                ",ReimVlISS = {6}" & vbNewLine & _
                                                ",ReimVlOutrasEntidades = {7}" & vbNewLine & _
                                                ",Observacao = ""{8}""" & vbNewLine & _
                                                ",cdLocal = {9}" & vbNewLine & _
                                            "WHERE cdEntidade = {10}" & vbNewLine & _
                                            "AND sqEntidade = {11}"

                                    ' dtEmissao becomes the payment date and sqPagtoEntidade the
                                    ' payment sequence. ReimVlTxExpediente and dsMensagem are not
                                    ' part of this update.
                                    wSQL = String.Format(wSQL _
                                            , VB6Methods.Format6(snpReimEntidade("DtPagamento").Value, "mm/dd/yyyy", 0, 0) _
                                            , snpReimEntidade("sqPagamento").Value _
                                            , SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpReimEntidade("vlLiquido").Value) _
                                            , SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpReimEntidade("vlBruto").Value) _
                                            , SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpReimEntidade("vlDescontoContribuicao").Value) _
                                            , SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpReimEntidade("vlIRRF").Value) _
                                            , SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpReimEntidade("vlISS").Value) _
                                            , SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpReimEntidade("vloutrasentidades").Value) _
                                            , modSULIB.supDuplicaAspas(snpGPSControle("observacao").Value) _
                                            , snpReimEntidade("cdlocal").Value _
                                            , Val(glfMatrizReciboGPS(iPagina).campo1) _
                                            , Val(glfMatrizReciboGPS(iPagina).campo4))

                                    ' This update targets the company database, unlike the insert
                                    ' above, which went to the work database.
                                    If Not modSUSQL.supCreateRecordset(wSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpComandoSQL, modSUSQL.glbPlataforma) Then
                                        Exit Sub
                                    End If
                                End If
                            Finally
                                snpGPSControle.Close()
                                snpReimEntidade.Close()
                            End Try
                        End If
                    Next

                    ' Reads every row placed in the temp table as the print source. Reprint rows
                    ' therefore expose the Reim columns, dsMensagem, DtEmissao and sqPagtoEntidade
                    ' on snpRelatorio.
                    wSQL = String.Format("SELECT * FROM {0}", wstabelaTemp)

                    If Not modSUSQL.supCreateRecordset(wSQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, TipoRecordset.tpSomenteLeitura, modSUSQL.glbPlataforma, snpRelatorio) Then
                        FimRelatorio(wstabelaTemp)
                        Exit Sub
                    End If
                End If

            End If

            'Se RecordSet estiver vazio exibe msg
            If snpRelatorio.EOF Then
                ' No rows came back from the selected source, so focus returns to the start date.
                ' This happens before supInicializaRelatorio, so nothing is printed.
                Call modSULIB.supSMsgBox("Não existem registros para esta opção.", vbExclamation + vbOKOnly)
                Call modSULIB.supVoltaCampo(mskDtDe)
                Exit Sub
            End If

            ' Report setup must succeed before any receipt reaches ImpressaoRecibo. On failure the
            ' temp table name goes to FimRelatorio.
            If Not modSUPRINT.supInicializaRelatorio(CShort(223), "<@<SR>@>", Nothing) Then
                FimRelatorio(wstabelaTemp)
                Exit Sub
            End If

            ' Each pass that keeps looping ends with exactly one MoveNext, either directly or just
            ' before the jump to Proximo, so every row is visited once.
            Do While Not snpRelatorio.EOF

                'Verifica se a entidade e um autonomo
                If EntidadeJuridica(snpRelatorio("cdEntidade").Value) = True Then
                    ' A row whose entity EntidadeJuridica reports as True is skipped without being
                    ' counted, printed or written.
                    snpRelatorio.MoveNext()
                Else
                    'Incrementa a variavel com o código da última entidade
                    glfCdEntidade = snpRelatorio("cdEntidade").Value

                    'Incrementa o contador de registro
                    wiContRegEntidade = wiContRegEntidade + 1

                    ' Only reprint rows carry dsMensagem from the temp table. In other modes
                    ' glfMensagem is not set here.
                    If chkReimpressao.Value <> 0 Then
                        glfMensagem = snpRelatorio("dsMensagem").Value
                    End If

                    ' Reset for each row, so outside update mode every row reaches ImpressaoRecibo
                    ' with glfNrRecibo = 0.
                    glfNrRecibo = 0

                    ' Update mode checks for an earlier emission, assigns a receipt number and
                    ' stores it on the payment before printing.
                    If optAtualiza.Value = True Then
                        ' An earlier emission is matched by entity, by the payment sequence as
                        ' sqPagtoEntidade and by the payment date as dtEmissao.
                        wSQL = " SELECT * " & vbNewLine & _
                                "FROM GPSControle" & vbNewLine & _
                                "WHERE cdEntidade = " & snpRelatorio("cdEntidade").Value & " " & vbNewLine & _
                                    "AND sqPagtoEntidade = " & snpRelatorio("sqPagamento").Value & vbNewLine & _
                                    "AND dtEmissao = # " & VB6Methods.Format6(snpRelatorio("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"

                        If Not modSUSQL.supCreateRecordset(wSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, modSUSQL.glbPlataforma, modComum.snpWork) Then
                            FimRelatorio(wstabelaTemp)
                            Exit Sub
                        End If

                        ' Leaving with GoTo still runs the Finally, so snpWork is closed before
                        ' the next row opens it again.
                        Try
                            If Not modComum.snpWork.EOF Then
                                ' Example: entity 7, sequence 3 writes "     0007          0003
                                ' RPA já emitida, use a opção Reimpressão!", aligned under the log
                                ' heading.
                                VB6FileMethods.FilePrintLine6(wiObsAtualizaRecibo, Space(5) & VB6Methods.Format6(snpRelatorio("cdEntidade").Value, "0000", 0, 0) & Space(10) & VB6Methods.Format6(snpRelatorio("sqPagamento").Value, "0000", 0, 0) & Space(5) & "RPA já emitida, use a opção Reimpressão!")
                                wiQtdErros = wiQtdErros + 1

                                ' The rejected row is counted in both wiContRegEntidade and
                                ' wiQtdErros but is not printed, and its nrReciboRPA is left as it
                                ' is.
                                snpRelatorio.MoveNext()
                                GoTo Proximo
                            End If
                        Finally
                            modComum.snpWork.Close()
                        End Try

                        ' A receipt number already stored on the payment is reused, so running the
                        ' update again keeps the same number.
                        If snpRelatorio("nrReciboRPA").Value > 0 Then
                            glfNrRecibo = snpRelatorio("nrReciboRPA").Value
                        Else
                            ' Otherwise the new number is one more than the highest sqEntidade in
                            ' GPSControle. A top value of 41 gives 42, and an empty table leaves 0
                            ' plus one, giving 1.
                            wSQL = " SELECT * FROM GPSControle ORDER BY sqEntidade DESC"

                            If Not modSUSQL.supCreateRecordset(wSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, modSUSQL.glbPlataforma, modComum.snpWork) Then
                                FimRelatorio(wstabelaTemp)
                                Exit Sub
                            End If
                            Try
                                If Not modComum.snpWork.EOF Then
                                    glfNrRecibo = modComum.snpWork("sqEntidade").Value
                                End If
                            Finally
                                modComum.snpWork.Close()
                            End Try

                            glfNrRecibo = glfNrRecibo + 1
                        End If

                        ' The number is written back to the payment row matched by entity, date
                        ' and sequence. That write is what lets the reuse check above find it on
                        ' the next run.
                        wSQL = String.Format("UPDATE EntidadeExternaPagamento SET " & vbNewLine & _
                                    "nrReciboRPA = {0}" & vbNewLine & _
                                "WHERE cdEntidade = {1}" & vbNewLine & _
                                    "AND dtPagamento = #{2}#" & vbNewLine & _
                                    "AND sqPagamento = {3}" _
                                , glfNrRecibo _
                                , snpRelatorio("cdEntidade").Value _
                                , VB6Methods.Format6(snpRelatorio("DtPagamento").Value, "mm/dd/yyyy", 0, 0) _
                                , snpRelatorio("sqPagamento").Value)

                        If Not modSUSQL.supCreateRecordset(wSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpComandoSQL, modSUSQL.glbPlataforma) Then
                            Exit Sub
                        End If
                    End If

                    ' o que tirar no Recibo
                    ReDim glfVlDescPagto(0)

                    ' Deduction items are keyed by payment date and sequence. Reprint rows hold
                    ' these as DtEmissao and sqPagtoEntidade; the other modes hold them as
                    ' DtPagamento and sqPagamento.
                    If chkReimpressao.Checked = True Then
                        wSQL = String.Format("SELECT * " & vbNewLine & _
                                "FROM EntidadeExternaDescPagto" & vbNewLine & _
                                "WHERE cdEntidade = {0}" & vbNewLine & _
                                    "AND dtPagamento = #{1}#" & vbNewLine & _
                                    "AND sqPagamento = {2}" _
                                , snpRelatorio("cdEntidade").Value _
                                , VB6Methods.Format6(snpRelatorio("DtEmissao").Value, "mm/dd/yyyy", 0, 0) _
                                , snpRelatorio("sqPagtoEntidade").Value)
                    Else
                        wSQL = String.Format("SELECT * " & vbNewLine & _
                                   "FROM EntidadeExternaDescPagto" & vbNewLine & _
                                   "WHERE cdEntidade = {0}" & vbNewLine & _
                                       "AND dtPagamento = #{1}#" & vbNewLine & _
                                       "AND sqPagamento = {2}" _
                                   , snpRelatorio("cdEntidade").Value _
                                   , VB6Methods.Format6(snpRelatorio("DtPagamento").Value, "mm/dd/yyyy", 0, 0) _
                                   , snpRelatorio("sqPagamento").Value)
                    End If

                    If Not modSUSQL.supCreateRecordset(wSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, modSUSQL.glbPlataforma, modComum.snpWork) Then
                        FimRelatorio(wstabelaTemp)
                        Exit Sub
                    End If

                    Try
                        Do While Not modComum.snpWork.EOF

                            ' Element 0 stays empty from the ReDim above. Each item is appended at
                            ' UBound + 1, so items fill indices 1 up to the item count.
                            ReDim Preserve glfVlDescPagto(VB6ArrayMethods.UBound6(glfVlDescPagto, 1) + 1)

                            ' campo1 takes the item description and campo2 its value, both
                            ' straight from EntidadeExternaDescPagto.
                            glfVlDescPagto(VB6ArrayMethods.UBound6(glfVlDescPagto, 1)).campo1 = modComum.snpWork("dsItem").Value
                            glfVlDescPagto(VB6ArrayMethods.UBound6(glfVlDescPagto, 1)).campo2 = modComum.snpWork("vlItem").Value

                            modComum.snpWork.MoveNext()
                        Loop
                    Finally
                        ' Once closed, the item count is fixed and the loop below calls
                        ' ImpressaoRecibo. With 5 items only f = 5 triggers, passing 1. With 8, f
                        ' = 8 passes 1. With 16, f = 8 passes 1 and f = 16 passes 9. With 11, f =
                        ' 8 passes 1 and f = 11 passes 11.
                        modComum.snpWork.Close()
                    End Try

                    'combinação para poder imprimir a quantidade de itens na página  ( 8 por página)
                    For f = 1 To VB6ArrayMethods.UBound6(glfVlDescPagto, 1)

                        'caso a página não completar 8 itens
                        If f < 8 And f = VB6ArrayMethods.UBound6(glfVlDescPagto, 1) Then
                            'Imprime a página do recibo
                            Call ImpressaoRecibo(1)
                        ElseIf f Mod 8 = 0 Then
                            'combinação para poder imprimir a quantidade de itens na página  ( 8 por página)
                            Call ImpressaoRecibo((f - 7))

                        ElseIf f = VB6ArrayMethods.UBound6(glfVlDescPagto, 1) Then

                            'caso a página não completar 8 itens
                            'Imprime a página do recibo
                            Call ImpressaoRecibo(f)
                        End If

                    Next f

                    'O valor bruto não cai na tabela de EntidadeExternaDescPagto
                    'foi colocado este item na mão

                    If VB6ArrayMethods.UBound6(glfVlDescPagto, 1) = 0 Then
                        ' With no deduction items the loop above printed nothing. A single
                        ' gross-value item is therefore added at index 1 and one receipt is
                        ' printed for it.
                        ReDim Preserve glfVlDescPagto(VB6ArrayMethods.UBound6(glfVlDescPagto, 1) + 1)
                        glfVlDescPagto(VB6ArrayMethods.UBound6(glfVlDescPagto, 1)).campo1 = "I. VALOR DO SERVIÇO:"

                        ' Reprint rows carry the gross value as ReimVlBruto from the temp table;
                        ' the other modes carry it as vlBruto from the payment query.
                        If chkReimpressao.Value <> 0 Then
                            glfVlDescPagto(VB6ArrayMethods.UBound6(glfVlDescPagto, 1)).campo2 = snpRelatorio("ReimVlBruto").Value
                        Else
                            glfVlDescPagto(VB6ArrayMethods.UBound6(glfVlDescPagto, 1)).campo2 = snpRelatorio("vlBruto").Value
                        End If

                        Call ImpressaoRecibo(1)
                    End If

                    ' Advances only after the receipt pages for this row were sent to
                    ' ImpressaoRecibo.
                    snpRelatorio.MoveNext()
                End If

' Proximo is the GoTo target for rejected rows. It sits just before Loop, so the EOF test runs
' again after the MoveNext done before the jump.
Proximo:
            Loop

            ' Equal counters mean no row was printed. This also holds when both are zero, for
            ' example when every row was a juridical entity, and glbRelatorioCancelado is then
            ' set.
            If wiContRegEntidade = wiQtdErros Then
                modSUPRINT.glbRelatorioCancelado = True
            End If

            If optAtualiza.Value = True Then
                VB6FileMethods.FileClose6(lCont)
                ' Clears glbArqIntegracaoAberto only in update mode, right after the FileClose6
                ' call on lCont.
                modComum.glbArqIntegracaoAberto = 0

                ' The log is closed before the summary and before Kill or the preview use the same
                ' file.
                VB6FileMethods.FileClose6(wiObsAtualizaRecibo)
                ' Chr(13) breaks the message into two lines. Example: 10 rows with 2 rejected end
                ' as "10 registro(s) processado(s) e 2 erro(s) detectado(s).".
                wsMensagem = "Emissão do RPA concluída." & Chr(13) & wiContRegEntidade & " registro(s) processado(s)"
                If wiQtdErros = 0 Then
                    wsMensagem = wsMensagem & " e nenhum erro detectado."
                    ' An error-free run leaves no log file behind. A failure to delete it is
                    ' ignored.
                    Try
                        Kill(ErroString)
                    Catch ex As Exception
                    End Try
                Else
                    wsMensagem = wsMensagem & " e " & wiQtdErros & " erro(s) detectado(s)."
                End If

                Call modSULIB.supSMsgBox(wsMensagem, vbOKOnly + vbInformation)
                ' The form is cleared only in update mode, after the user has closed the summary
                ' box.
                Call modSULIB.supLimpaForm(MyBase.Form)

                If wiQtdErros > 0 Then
                    ' The log is previewed only when it holds at least one detail line.
                    Call modSUPRINT.supVisualizacaoRelatorio(True, ErroString)
                End If

            End If

            ' Reached only on the normal path. The early exits above either call FimRelatorio
            ' themselves or leave without it.
            Call FimRelatorio(wstabelaTemp)

        Finally
            ' snpRelatorio can still be Nothing when the method leaves before any query assigned
            ' it, so it is tested before Close.
            If Not snpRelatorio Is Nothing Then
                snpRelatorio.Close()
            End If
        End Try

    End Sub

End Class
