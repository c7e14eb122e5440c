' Produces the salaries-and-contributions text file. GeraMovimento first selects active employees'
' contracts that have payroll entries in the chosen competence range. For each contract,
' competence and calculation type it totals four amounts into a timestamp-named temporary table.
' It then reads that table back in a fixed order and writes one semicolon-separated line per row
' to the file named in txtNMArquivo. Both passes share form-level state: the file number, the
' recordsets snpProcesso and snpFilterFicha, the accumulators locVlRem/locVlSal/locVlCon/locVlEnc
' (zeroed before the Busca* calls and read after them) and locCancela, which is checked on every
' row. funBuscaNmLotacao is a separate lookup that returns a lotação name by code.
Imports GPLibrary
Imports VBLibrary
Imports SULibrary
Partial Friend Class frmActRppsGera
	Inherits frmBase
	
    ' The double quote that encloses a text value in funBuscaNmLotacao's query (supDuplicaAspas doubles it inside).
    Private Const aspaDupla As String = """"

    ''' <summary>
    ''' Returns the first nmLotacao found for the code, or an empty string when no row matches or
    ''' the query cannot be opened.
    ''' </summary>
    Private Function funBuscaNmLotacao(parCdLotacao As String) As String
        Dim lclstrSQL As String
        Dim lclsnpLotacao As DAORecordset

        ' A code containing a quote, such as a"b, is sent as "a""b", so the literal stays closed.
        lclstrSQL = "SELECT TOP 1 nmLotacao FROM Lotacao WHERE cdLotacao = " & aspaDupla & supDuplicaAspas(parCdLotacao) & aspaDupla
        funBuscaNmLotacao = ""
        ' Not x equals 0 only when x is -1 (True), so the row is read and the recordset closed
        ' only when it was opened.
        If (Not supCreateRecordset(lclstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, lclsnpLotacao)) = 0 Then
            If Not lclsnpLotacao.EOF Then
                funBuscaNmLotacao = lclsnpLotacao!nmLotacao.Value
            End If
            lclsnpLotacao.Close()
        End If

    End Function
    ''' <summary>
    ''' Returns -1 when generation runs to the end without cancellation, and 0 otherwise, including
    ''' every early Exit Function.
    ''' </summary>
    Private Function GeraMovimento() As Short

        Dim comandoSQL As String


        pnlAviso.Caption = "Aguarde... Gerando Salários e Contribuições."

        GeraMovimento = 0
        ' Recorded in locUltimoGerado at the end only when at least one line was written.
        locTxtNomeArq = "ActSal.txt"

        ' AbreArquivo returns -1 when the file cannot be opened, and then nothing is generated.
        locNroArquivo = AbreArquivo(txtNMArquivo.Text)
        If locNroArquivo <> -1 Then

            LocTotalReg = 0
            locRegProcesso = 0
            locUltimoGerado = ""

            pnlAviso.Caption = "Aguarde... Selecionando "

            locTabelaWork = "Funcionario"

            ' A start month earlier than the reference month, or the cedência or função options,
            ' need employee data built by subTabWorkFuncionarioCriacao instead of the live
            ' Funcionario table.
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' The name comes from the seconds-since-midnight timer padded to six digits, so
                ' each run gets its own table name.
                locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If


            comandoSQL = "Select Distinct Pessoa.nrCpf, Pessoa.cdPessoa, "
            comandoSQL = comandoSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.inSituacaoFuncional, Funcionario.dtAdmissao, Funcionario.dtrescisao, Funcionario.dtCalcRescisao, Funcionario.dtReintegracao, "
            comandoSQL = comandoSQL & " Funcionario.cdVinculoEmpregaticio, FichaFinanceira.tpcalculo, FichaFinanceira.dtcompetencia "
            comandoSQL = comandoSQL & " FROM Funcionario, Pessoa , FichaFinanceira, ActRppsVerbas "
            comandoSQL = comandoSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"


            ' Only functional situation 1 is selected.
            comandoSQL = comandoSQL & " AND Funcionario.inSituacaoFuncional In (1)"

            ' The cutoff is one month after glbDtRef minus one day; when glbDtRef is the first of
            ' a month this is that month's last day. Contracts rescinded on or before it are
            ' excluded.
            comandoSQL = comandoSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, glbDtRef)) - 1, "mm/dd/yyyy", 0, 0) & "#) "

            comandoSQL = comandoSQL & " AND (FichaFinanceira.cdmatricula = Funcionario.cdmatricula"
            comandoSQL = comandoSQL & "      and FichaFinanceira.sqContrato = Funcionario.sqContrato and FichaFinanceira.sqHabilitacao > 0"
            comandoSQL = comandoSQL & "      and FichaFinanceira.dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# "
            comandoSQL = comandoSQL & "      and   FichaFinanceira.cdVerba = ActRppsVerbas.cdVerba"
            ' locTpCalculo is inserted as a ready-made comma list, so it must hold a valid SQL
            ' list.
            comandoSQL = comandoSQL & "      and   FichaFinanceira.tpcalculo in(" & locTpCalculo & "))"

            ' Appends the filters chosen on the selection screen.
            comandoSQL = comandoSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            ' DISTINCT together with this order gives one row per contract, calculation type and
            ' competence, in chronological order for each contract.
            comandoSQL = comandoSQL & " ORDER BY Funcionario.cdMatricula, Funcionario.sqContrato, FichaFinanceira.dtcompetencia"

            'agora você já tem uma sql para selecionar os dados para o arquivo.

            If locTabelaWork <> "Funcionario" Then comandoSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, comandoSQL)

            If (Not supCreateRecordset(comandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpProcesso)) = 0 Then
                ' snpFilterFicha holds the entries of verbas of types 1 to 4 for calculation types
                ' 6 and 9 in the same range. It stays open through the loop and is closed only at
                ' the end.
                glbSQL = "SELECT distinct cdmatricula, sqcontrato, Fichafinanceira.cdVerba, VlMensal, VlIntegral, inRetificacao, "
                glbSQL = glbSQL & " dtCompetencia,  tpCalculo, sqHabilitacao, vlComplemento, "
                glbSQL = glbSQL & " Verba.TpCategoria,  ActRppsVerbas.inOperacao, ActRppsVerbas.InValor "
                glbSQL = glbSQL & " FROM FichaFinanceira, verba, ActRppsVerbas"
                glbSQL = glbSQL & " WHERE (Fichafinanceira.cdVerba = Verba.cdVerba) "
                glbSQL = glbSQL & " AND   (Fichafinanceira.cdVerba = ActRppsVerbas.cdVerba) "
                glbSQL = glbSQL & " AND   (Verba.cdVerba = ActRppsVerbas.cdVerba) "
                glbSQL = glbSQL & " AND   ActRppsVerbas.cdTipo in(1,2,3,4) "
                glbSQL = glbSQL & " AND sqHabilitacao > 0 "
                glbSQL = glbSQL & " and FichaFinanceira.dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# "
                glbSQL = glbSQL & " and tpcalculo in(6, 9)"

                'if opena a opção de selecionar funcionario, então filtra...
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then
                    ' Limits the entries to the matrículas and contracts the current user marked
                    ' in TMPSELECAOMATRICULA.
                    glbSQL = glbSQL & " AND  EXISTS ( SELECT CDMATRICULA FROM TMPSELECAOMATRICULA"
                    glbSQL = glbSQL & " WHERE TMPSELECAOMATRICULA.CDUSUARIO = " & glbCdUsuario & " AND TMPSELECAOMATRICULA.NRUSUARIO = " & glbNrUsuario & " AND TMPSELECAOMATRICULA.CDMATRICULA ="
                    glbSQL = glbSQL & " FichaFinanceira.CDMATRICULA AND TMPSELECAOMATRICULA.SQCONTRATO = FichaFinanceira.SQCONTRATO)"

                End If


                ' Platform 2 opens the filter recordset with different options and connection (64,
                ' glbDataBaseFilter, 1). The other platforms use the same call as the main query.
                If glbPlataforma = 2 Then
                    If (Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, 1, glbPlataforma, snpFilterFicha)) <> 0 Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Function
                    End If

                Else
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpFilterFicha)) <> 0 Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Function
                    End If
                End If

                ' Uses the same six-digit timer naming as the work table, with a TMP prefix.
                LocNomeTabelaWork = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

                If (Not CriaTabelaTemp(1, LocNomeTabelaWork)) <> 0 Then Exit Function
                If Not snpProcesso.EOF Then
                    locdtControle = dadosSelecaoFuncionario.dtDe
                End If

                ' DoEvents lets the cancel button set locCancela between rows. Leaving early still
                ' writes whatever was already inserted.
                Do While Not snpProcesso.EOF
                    If locCancela Then Exit Do
                    VB6Methods.DoEvents6()
                    LocTotalReg = LocTotalReg + 1
                    pnlAviso.Caption = "Aguarde...Apuração Movimento " & LocTotalReg & " de " & snpProcesso.RecordCount

                    ' Combo index 0 processes both types, 1 only type 6 and 2 only type 9. A row
                    ' of the other type is skipped.
                    If (cboTipoCalculo.ListIndex = 0 Or cboTipoCalculo.ListIndex = 1) And snpProcesso!tpcalculo.Value = 6 Then
                        locVlRem = 0
                        locVlSal = 0
                        locVlCon = 0
                        locVlEnc = 0
                        
                        BuscaRem(6)
                        BuscaSal(6)
                        BuscaCon(6)
                        BuscaEnc(6)

                        ' Rows whose four amounts are all zero or less are not stored and never
                        ' reach the file.
                        If locVlRem > 0 Or locVlSal > 0 Or locVlCon > 0 Or locVlEnc > 0 Then
                            comandoSQL = "INSERT INTO " & LocNomeTabelaWork
                            comandoSQL = comandoSQL & " ( CdMatricula, sqContrato, cdPessoa, tpcalculo, tpCalculo2, nrCpf, dtRef, vlRem, vlSal, vlCon, vlEnc)  "
                            comandoSQL = comandoSQL & " VALUES ("
                            comandoSQL = comandoSQL & snpProcesso!cdMatricula.Value & ", "
                            comandoSQL = comandoSQL & snpProcesso!sqContrato.Value & ", "
                            comandoSQL = comandoSQL & snpProcesso!cdPessoa.Value & ", "
                            comandoSQL = comandoSQL & snpProcesso!tpcalculo.Value & ", "
                            ' tpCalculo2 is 1 for type 6 and 3 for type 9, which places type 6
                            ' rows before type 9 rows of the same contract in the second pass.
                            comandoSQL = comandoSQL & "1, "
                            comandoSQL = comandoSQL & snpProcesso!nrCPF.Value & ", "
                            comandoSQL = comandoSQL & "#" & VB6Methods.Format6(snpProcesso!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#, "
                            ' Amounts are written with a decimal point whatever the regional
                            ' settings are, so the SQL literal parses.
                            comandoSQL = comandoSQL & supConverteNumeroFormatoAmericano(locVlRem) & ", "
                            comandoSQL = comandoSQL & supConverteNumeroFormatoAmericano(locVlSal) & ", "
                            comandoSQL = comandoSQL & supConverteNumeroFormatoAmericano(locVlCon) & ", "
                            comandoSQL = comandoSQL & supConverteNumeroFormatoAmericano(locVlEnc)
                            comandoSQL = comandoSQL & ")"
                            If (Not supCreateRecordset(comandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)) <> 0 Then Exit Function
                        End If

                    End If
                    If (cboTipoCalculo.ListIndex = 0 Or cboTipoCalculo.ListIndex = 2) And snpProcesso!tpcalculo.Value = 9 Then
                        locVlRem = 0
                        locVlSal = 0
                        locVlCon = 0
                        locVlEnc = 0
                        BuscaRem(9)
                        BuscaSal(9)
                        BuscaCon(9)
                        BuscaEnc(9)
                        If locVlRem > 0 Or locVlSal > 0 Or locVlCon > 0 Or locVlEnc > 0 Then

                            comandoSQL = "INSERT INTO " & LocNomeTabelaWork
                            comandoSQL = comandoSQL & " ( CdMatricula, sqContrato, cdPessoa, tpcalculo, tpCalculo2, nrCpf, dtRef, vlRem, vlSal, vlCon, vlEnc)  "
                            comandoSQL = comandoSQL & " VALUES ("
                            comandoSQL = comandoSQL & snpProcesso!cdMatricula.Value & ", "
                            comandoSQL = comandoSQL & snpProcesso!sqContrato.Value & ", "
                            comandoSQL = comandoSQL & snpProcesso!cdPessoa.Value & ", "
                            comandoSQL = comandoSQL & snpProcesso!tpcalculo.Value & ", "
                            ' Same insert as the type 6 branch, but marked 3 so these rows sort
                            ' after it.
                            comandoSQL = comandoSQL & "3, "
                            comandoSQL = comandoSQL & snpProcesso!nrCPF.Value & ", "
                            comandoSQL = comandoSQL & "#" & VB6Methods.Format6(snpProcesso!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#, "
                            comandoSQL = comandoSQL & supConverteNumeroFormatoAmericano(locVlRem) & ", "
                            comandoSQL = comandoSQL & supConverteNumeroFormatoAmericano(locVlSal) & ", "
                            comandoSQL = comandoSQL & supConverteNumeroFormatoAmericano(locVlCon) & ", "
                            comandoSQL = comandoSQL & supConverteNumeroFormatoAmericano(locVlEnc)
                            comandoSQL = comandoSQL & ")"
                            If (Not supCreateRecordset(comandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)) <> 0 Then Exit Function
                        End If
                    End If
                    snpProcesso.MoveNext()
                Loop

                snpProcesso.Close()

                ' Counters are reset so the progress text and locRegProcesso count only the lines
                ' written to the file.
                LocTotalReg = 0
                locRegProcesso = 0
                locUltimoGerado = ""
                'agora gravadados na work para Ordenação

                comandoSQL = "Select *  from  " & LocNomeTabelaWork
                ' Reading back in this order groups each contract, type 6 before type 9, and then
                ' by date.
                comandoSQL = comandoSQL & " ORDER BY cdMatricula, sqContrato, tpcalculo2, dtRef "

                If (Not supCreateRecordset(comandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpProcesso)) = 0 Then
                    Do While Not snpProcesso.EOF
                        If locCancela Then Exit Do
                        VB6Methods.DoEvents6()
                        LocTotalReg = LocTotalReg + 1
                        pnlAviso.Caption = "Aguarde...Gerando Movimento " & LocTotalReg & " de " & snpProcesso.RecordCount

                        ' The first seven characters of the matrícula are zero-padded and followed
                        ' directly by sqContrato. For example, matrícula 4521 with contract 1
                        ' gives 00045211;.
                        locRegistro = VB6Methods.Format6(Mid(snpProcesso!cdMatricula.Value, 1, 7), "0000000", 0, 0) & snpProcesso!sqContrato.Value & ";"

                        ' The CPF is padded to eleven digits.
                        locRegistro = locRegistro & VB6Methods.Format6(snpProcesso!nrCPF.Value, "00000000000", 0, 0) & ";"

                        ' The flag follows the combo, not the row. With index 0 both types are
                        ' written as 1, and only index 1 writes 2.
                        If cboTipoCalculo.ListIndex = 1 Then
                            locRegistro = locRegistro & "2;"
                        Else
                            locRegistro = locRegistro & "1;"
                        End If
                        ' In the file the date order is day/month/year, while the SQL literals use
                        ' month/day/year.
                        locRegistro = locRegistro & VB6Methods.Format6(snpProcesso!dtRef.Value, "dd/mm/yyyy", 0, 0) & ";"

                        ' The amounts are written as stored, and each is followed by a separator,
                        ' so the line ends with a semicolon.
                        locRegistro = locRegistro & snpProcesso!vlRem.Value & ";"
                        locRegistro = locRegistro & snpProcesso!vlSal.Value & ";"
                        locRegistro = locRegistro & snpProcesso!vlCon.Value & ";"
                        locRegistro = locRegistro & snpProcesso!vlEnc.Value & ";"

                        TiraEnter()

                        ' Each record goes out as its own line in the file opened at the start.
                        VB6FileMethods.FilePrintLine6(locNroArquivo, locRegistro)

                        locRegProcesso = locRegProcesso + 1
                        snpProcesso.MoveNext()
                    Loop
                Else
                    Exit Function
                End If

                snpProcesso.Close()
                ' The filter recordset is kept open until here because it stayed in use through
                ' the first pass.
                snpFilterFicha.Close()
                VB6FileMethods.FileClose6(locNroArquivo)

                ' The temporary table is dropped after every line has been written.
                ExcluiTabelaTemp(LocNomeTabelaWork)
                If locRegProcesso > 0 Then locUltimoGerado = locTxtNomeArq

                ' A cancelled run keeps the file and the work already done but returns 0.
                If locCancela = False Then GeraMovimento = -1

                VB6Methods.DoEvents6()

            End If
        End If

    End Function
	
End Class
