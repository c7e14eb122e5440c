' Imports a fixed-width 240-character Banco do Brasil file into the variable movement
' (MovimentoVariavel) for the selected calculation, competence date and import sequence. The code
' checks that the sequence is registered and not yet imported, then reads the file once to check
' that every line is 240 characters and that a header and a trailer are present. It reads the file
' a second time inside a transaction: layout entries in TabTabelaDBArquivo slice each line into
' fields, each employee is checked, and valid records are handed to AlimentaTabela. For each
' record it processes, it writes a BCER-prefixed return line and a log line. After commit or
' rollback it can print a report of blocked movement from a work table, shows a completion message
' and opens the log as a report.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports GP.Comum
Imports GP.Dominio
Imports GARMETIX.Senior.SQL
Imports SenInt
Imports System.Data.SqlClient
Imports GARMETIX.Senior.Business
Imports GARMETIX.Senior.Common
Imports SUControls
Imports SUControls.Controles
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrImportacaoMv
    Inherits SUControlador


#Region "Arquivo Banco do Brasil"
    ''' <summary>
    ''' Runs the whole import in one pass of nested checks, where every failed check shows a message
    ''' and leaves. Module-level state (file handles, counters, the layout table, locRetornoCritica,
    ''' locProcessoCancelado) is shared with AlimentaTabela and CriticaAfastamentoFalta, which are
    ''' called per record.
    ''' </summary>
    Private Sub Executa_BancoBrasil()
        REM Variaveis para criar o arquivo do Banco
        Dim locMatriculaAnterior As Double
        Dim LocLoops As Short

        ' Working copy of the current input line with its first four characters replaced by
        ' "BCER"; the result fields are patched into it in place before it is written to the
        ' return file.
        Dim locRetornoArquivoBanco As String = ""
        Dim LocDataetexto As String = ""
        ' Collects only the digit characters of the not-criticized total while the trailer is
        ' built; it starts empty and is filled once, at the trailer.
        Dim locVlrTotal As String = ""


        ' Errors go to Trata_Erro for most of the routine; the trap is switched to Resume Next
        ' only while the log and return files are opened.
        On Error GoTo Trata_Erro
        Call TrocaTab(picPrincipal, 1)
        ' A blank sequence and a sequence of "0" are both rejected before any database access.
        If Trim(mskNrSequencia.Text) = "" Or Trim(mskNrSequencia.Text) = "0" Then
            Call supSMsgBox("Informe Sequência para Importação.", vbExclamation)
            Call supVoltaCampo(tgrTabelaDB)
            Exit Sub
        Else
            txtinDelimitadorData.Clear()
            cboFormatoDataO.ListIndex = 6
            ' The not-criticized total is reset here because the trailer of the return file
            ' reports it for this run only.
            locVlrTotalNaoCriticado = 0
            glbSQL = "Select * from SequenciaImportacao "
            ' The calculation type is the numeric value of the first two characters of the
            ' caption; for example, a caption starting "03" gives 3.
            glbSQL = glbSQL & " where tpCalculo =" & Val(Mid(lblTpCalculo.Caption, 1, 2))
            ' The date is sent as a #-delimited literal in month/day/year order, the form
            ' Jet-style SQL expects for date comparisons.
            glbSQL = glbSQL & " and dtImportacao = #" & Format6(lblData.Caption, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and sqHabilitacao =" & Val(lblSqCalculo.Caption)
            glbSQL = glbSQL & " and nrSequencia =" & Val(mskNrSequencia.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsDbOpenKeyset, glbPlataforma, snpSequenciaImportacao) Then
                Exit Sub
            Else
                ' The import goes ahead only when this exact calculation type, date, habilitation
                ' and sequence exist in SequenciaImportacao.
                If snpSequenciaImportacao.EOF Then
                    Call supSMsgBox("Sequência para Importação não Cadastrada.", vbExclamation)
                    FileClose6(locNumeroArquivo)
                    snpSequenciaImportacao.Close()
                    Exit Sub
                Else
                    ' Any existing movement row with this competence, calculation, habilitation
                    ' and sqIntegracao equal to the sequence blocks the import, so one sequence
                    ' cannot be imported twice.
                    glbSQL = "Select top 1 * from MovimentoVariavel where dtCompetencia = #" & Format6(lblData.Caption, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and tpCalculo =" & Val(Mid(lblTpCalculo.Caption, 1, 2))
                    glbSQL = glbSQL & " and sqHabilitacao =" & Val(lblSqCalculo.Caption)
                    glbSQL = glbSQL & " and sqIntegracao =" & Val(mskNrSequencia.Text)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsDbOpenKeyset, glbPlataforma, snpWork) Then
                        Exit Sub
                    Else
                        If Not snpWork.EOF Then
                            Call supSMsgBox("Já existe movimento para esta Sequência.", vbExclamation)
                            snpSequenciaImportacao.Close()
                            snpWork.Close()
                            Exit Sub
                        Else
                            snpWork.Close()
                            locNomeArquivo = txtNMArquivoIntegracao.Text
                            locNumeroArquivo = FreeFile6(0)
                            ' This first opening is for validation only; the file is closed again
                            ' after the scan and reopened from the start for the import itself.
                            FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                            If Err.Number Then
                                Call supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbExclamation)
                                Call supVoltaCampo(txtNMArquivoIntegracao)
                                Exit Sub
                            Else
                                glbParametro = ""
                                ' glbParametro is used as a scratch accumulator; it collects the
                                ' words "Header" and "Trailler" as matching lines are found, and
                                ' repeats do no harm because InStr only checks for presence.
                                Do While Not EOF6(locNumeroArquivo)
                                    locRegistro = FileLineInput6(locNumeroArquivo)
                                    ' The length check is applied to every line, header and
                                    ' trailer included; the first bad line ends the import before
                                    ' any log or return file is created.
                                    If Len6(locRegistro) <> 240 Then
                                        Call supSMsgBox("Arquivo de importação " & Me.txtNMArquivoIntegracao.Text & " inválido !" & Chr(13) & "Verifique layout do Banco do Brasil, tamanho do registro deve ser 240 caracteres.", vbExclamation)
                                        FileClose6(locNumeroArquivo)
                                        Exit Sub
                                    End If
                                    ' A line counts as the header when characters 172 to 177 read
                                    ' "CDC241".
                                    If Mid(locRegistro, 172, 6) = "CDC241" Then
                                        glbParametro = glbParametro & "Header"
                                    End If
                                    ' A line counts as the trailer when characters 4 to 7 read
                                    ' "9999".
                                    If Mid(locRegistro, 4, 4) = "9999" Then
                                        glbParametro = glbParametro & "Trailler"
                                    End If
                                Loop
                                FileClose6(locNumeroArquivo)
                                ' An empty accumulator means that neither marker was seen, so both
                                ' are reported as missing in one message.
                                If glbParametro = "" Then
                                    Call supSMsgBox("Arquivo de importação " & Me.txtNMArquivoIntegracao.Text & " inválido !" & Chr(13) & "Falta o registro Header e o registro Trailler.", vbExclamation)
                                    Exit Sub
                                Else
                                    If InStr(1, glbParametro, "Header") = 0 Then
                                        Call supSMsgBox("Arquivo de importação " & Me.txtNMArquivoIntegracao.Text & " inválido !" & Chr(13) & "Falta o registro Header.", vbExclamation)
                                        Exit Sub
                                    Else
                                        If InStr(1, glbParametro, "Trailler") = 0 Then
                                            Call supSMsgBox("Arquivo de importação " & Me.txtNMArquivoIntegracao.Text & " inválido !" & Chr(13) & "Falta o registro Trailler.", vbExclamation)
                                            Exit Sub
                                        Else
                                            ' Stays 0 until both the log and the return file are
                                            ' open, and is then set to -1.
                                            glbArqErrosAberto = 0
                                            ' Resume Next lets the close of a handle that may not
                                            ' be open fail quietly; Err.Number is cleared so the
                                            ' check after the open reflects only that open.
                                            On Error Resume Next
                                            FileClose6(locNumeroArquivoErro)
                                            Err.Number = 0
                                            ' The log name is the integration path up to and
                                            ' including its first dot, plus "Log"; for example,
                                            ' "C:\imp\conv.txt" gives "C:\imp\conv.Log". A name
                                            ' without a dot gives just "Log".
                                            locNomeArquivoErro = Mid(txtNMArquivoIntegracao.Text, 1, InStr(1, txtNMArquivoIntegracao.Text, ".", CompareMethod.Text))
                                            locNomeArquivoErro = locNomeArquivoErro & "Log"
                                            locNumeroArquivoErro = FreeFile6(0)
                                            FileOpen6(locNumeroArquivoErro, locNomeArquivoErro, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                                            ' If either output file fails to open, the field is
                                            ' re-enabled and tab 0 is shown, and control falls
                                            ' through the closing End Ifs to End Sub without
                                            ' importing anything.
                                            If Err.Number Then
                                                Call supSMsgBox("Erro na Abertura do Arquivo de Erros : " & locNomeArquivoErro, vbExclamation)
                                                Err.Number = 0
                                                txtNMArquivoIntegracao.Enabled = True
                                                Call TrocaTab(picPrincipal, 0)
                                            Else
                                                On Error Resume Next
                                                FileClose6(locNumeroArquivoRetorno)
                                                locNomeArquivoRetorno = Trim(txtArquivoRetorno.Text)
                                                locNumeroArquivoRetorno = FreeFile6(0)
                                                ' The return file path is taken as typed, trimmed,
                                                ' and the file is opened for Output, so an existing
                                                ' file of that name is overwritten.
                                                FileOpen6(locNumeroArquivoRetorno, locNomeArquivoRetorno, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                                                If Err.Number Then
                                                    FileClose6(locNumeroArquivoErro)
                                                    Call supSMsgBox("Erro na Abertura do Arquivo de Retorno : " & locNomeArquivoRetorno, vbExclamation)
                                                    Err.Number = 0
                                                    txtNMArquivoIntegracao.Enabled = True
                                                    Call TrocaTab(picPrincipal, 0)
                                                Else
                                                    ' The log begins with a summary header (table, time,
                                                    ' file name) and the heading of the failure/warning
                                                    ' section, which is filled line by line during the
                                                    ' loop.
                                                    glbArqErrosAberto = -1
                                                    FilePrintLine6(locNumeroArquivoErro, " ")
                                                    FilePrintLine6(locNumeroArquivoErro, "           Resumo da atualizacao da tabela: " & cboTabela.Text)
                                                    FilePrintLine6(locNumeroArquivoErro, " ")
                                                    FilePrintLine6(locNumeroArquivoErro, "Data/hora: " & Now)
                                                    FilePrintLine6(locNumeroArquivoErro, " ")
                                                    FilePrintLine6(locNumeroArquivoErro, "Arquivo de integracao: " & locNomeArquivo)
                                                    FilePrintLine6(locNumeroArquivoErro, " ")
                                                    FilePrintLine6(locNumeroArquivoErro, " ")
                                                    FilePrintLine6(locNumeroArquivoErro, "Registros com Falha ou aviso na importação --------------------------------------")
                                                    FilePrintLine6(locNumeroArquivoErro, " ")

                                                    ' Error trapping returns to Trata_Erro for the whole
                                                    ' import pass.
                                                    On Error GoTo Trata_Erro

                                                    glbDynasetAberto = 0
                                                    glbDynasetAberto = True
                                                    glbTotalRegistros = 0
                                                    glbTotalErros = 0

                                                    ' Grid column 2 is hidden when the formatting option
                                                    ' at index 1 is chosen and shown for any other
                                                    ' choice.
                                                    If cboTipoFormatacao.ListIndex = 1 Then
                                                        tgrTabelaDB.ColumnVisible(2) = False
                                                    Else
                                                        tgrTabelaDB.ColumnVisible(2) = True
                                                    End If

                                                    ' Second opening of the same file; reading starts
                                                    ' again at the header line.
                                                    locNomeArquivo = txtNMArquivoIntegracao.Text
                                                    locNumeroArquivo = FreeFile6(0)
                                                    FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                                                    If Err.Number Then
                                                        Call supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbExclamation)
                                                        Call supVoltaCampo(txtNMArquivoIntegracao)
                                                        Exit Sub
                                                    Else
                                                        glbArqIntegracaoAberto = True

                                                        ' When either parameter check is true, the temporary
                                                        ' blocked-movement table is emptied and its counters
                                                        ' are reset, so the report at the end covers only
                                                        ' this run.
                                                        If funVerificaParFalta() Or funVerificaParAfastamento() Then
                                                            Call funLimpaTabelaTemp()
                                                            locTotRegRejeitados = 0
                                                            locvlrTotalImportado = 0
                                                            locvlrTotalBloqueado = 0
                                                        End If

                                                        Dim NomeIndice() As String
                                                        Dim locDataCompetencia As String = ""
                                                        Dim LocdataEmissao As String = ""
                                                        Dim I As Short
                                                        Dim LoopChar As Short

                                                        ' Opens the progress window; its caption is
                                                        ' refreshed for every processed record and the
                                                        ' window is destroyed after the loop or in the error
                                                        ' handler.
                                                        InstanciaProgressoCria("Aguarde...", 0, False, "Importando Movimento", "", "", "", False)
                                                        '*********************************************
                                                        '* Ler o arquivo de importação
                                                        '*********************************************
                                                        locRegistro = FileLineInput6(locNumeroArquivo)
                                                        ' The header is counted, so glbTotalRegistros equals
                                                        ' the physical line number of the current line; the
                                                        ' log uses it as the record number.
                                                        glbTotalRegistros = glbTotalRegistros + 1

                                                        ' Turns the dd/mm/yyyy caption into ddmmyyyy by
                                                        ' taking characters 1-2, 4-5 and 7-10; this value is
                                                        ' given to every DtCompetencia layout field.
                                                        locDataCompetencia = Mid(lblData.Caption, 1, 2) &
                                                        Mid(lblData.Caption, 4, 2) &
                                                        Mid(lblData.Caption, 7, 4)

                                                        'Cria o registro de retorno
                                                        locRetornoArquivoBanco = "BCER" & Mid(locRegistro, 5)
                                                        ' The header goes to the return file unchanged
                                                        ' except for its first four characters, which become
                                                        ' "BCER".
                                                        FilePrintLine6(locNumeroArquivoRetorno, "BCER" & Mid(locRetornoArquivoBanco, 5))

                                                        ' All database writes made by AlimentaTabela during
                                                        ' the loop belong to this transaction until the
                                                        ' commit or rollback after the loop.
                                                        Call supBeginTrans()

                                                        ' Sum of successfully imported values; it is printed
                                                        ' at the end of the log.
                                                        locSomaImportados = 0
                                                        ' Index 0 is a placeholder, so after each
                                                        ' grow-by-one the upper bound equals the number of
                                                        ' imported entries.
                                                        ReDim NomeIndice(0)

                                                        Do While Not EOF6(locNumeroArquivo)
                                                            ' The cancel flag is cleared for each record, so
                                                            ' only a cancellation raised while the current
                                                            ' record is handled stops the loop.
                                                            locProcessoCancelado = 0
                                                            ' Snapshot of the error count, used to tell whether
                                                            ' this record added an error and should be left out
                                                            ' of the imported list.
                                                            locTotalErros = glbTotalErros
                                                            glbTotalRegistros = glbTotalRegistros + 1

                                                            locRegistro = FileLineInput6(locNumeroArquivo)
                                                            ' The return line keeps every input character from
                                                            ' position 5 onward, so later Mid statements can
                                                            ' patch result fields using input positions.
                                                            locRetornoArquivoBanco = "BCER" & Mid(locRegistro, 5)

                                                            'Verifica se e o final do arquivo
                                                            If Mid(locRegistro, 1, 6) = "BCEC99" Then
                                                                ' The trailer is recognised here by "BCEC99" in its
                                                                ' first six characters; it gets a rebuilt return
                                                                ' line and ends the loop, so any lines after it are
                                                                ' never read.
                                                                LocDataetexto = "BCER99"
                                                                ' Characters 7 to 21 of the input trailer are copied
                                                                ' into the returned trailer.
                                                                LocDataetexto = LocDataetexto & Mid(locRetornoArquivoBanco, 7, 15)
                                                                locTotalNaoCriticado = locVlrTotalNaoCriticado
                                                                ' Commas and periods are removed from the total's
                                                                ' text; for example, "1.234,56" becomes "123456",
                                                                ' which is then zero-padded to "000000000123456".
                                                                For LoopChar = 1 To Len6(locTotalNaoCriticado)
                                                                    If Mid(locTotalNaoCriticado, LoopChar, 1) <> "," And Mid(locTotalNaoCriticado, LoopChar, 1) <> "." Then
                                                                        locVlrTotal = locVlrTotal & Mid(locTotalNaoCriticado, LoopChar, 1)
                                                                    End If
                                                                Next
                                                                LoopChar = 0
                                                                LocDataetexto = LocDataetexto & Format6(locVlrTotal, "000000000000000", 0, 0)
                                                                ' The trailer is completed with 163 spaces and a
                                                                ' closing "*".
                                                                LocDataetexto = LocDataetexto & Space(163)
                                                                LocDataetexto = LocDataetexto & "*"
                                                                FilePrintLine6(locNumeroArquivoRetorno, LocDataetexto)
                                                                Exit Do
                                                            Else
                                                                locRetornoCritica = ""
                                                                ' Lines that match these position tests are skipped
                                                                ' completely: no field extraction, no log entry and
                                                                ' no return line. They are still counted in
                                                                ' glbTotalRegistros.
                                                                If Mid(locRegistro, 12, 3) = "11" Or Mid(locRegistro, 7, 2) = "15" Or Mid(locRegistro, 4, 4) = "9999" Then
                                                                    'apenas não importa o registro 11 e o ultimo

                                                                Else
                                                                    ' Fills dsConteudoCampo for each layout entry from
                                                                    ' index 1 upward; entry 1 must hold the matricula
                                                                    ' and entry 2 the contract sequence.
                                                                    For LocLoops = 1 To UBound6(TabTabelaDBArquivo, 1)
                                                                        Select Case TabTabelaDBArquivo(LocLoops).nmCampo
                                                                            ' The competence field does not come from the file;
                                                                            ' it always takes the date from the caption.
                                                                            Case "DtCompetencia"
                                                                                TabTabelaDBArquivo(LocLoops).dsConteudoCampo = locDataCompetencia
                                                                            Case Else
                                                                                ' A start position of 0 marks a field the file does
                                                                                ' not carry, so its content is empty.
                                                                                If CShort(TabTabelaDBArquivo(LocLoops).inPosicaoInicial) = 0 Then
                                                                                    TabTabelaDBArquivo(LocLoops).dsConteudoCampo = ""
                                                                                Else
                                                                                    ' Pads the line up to the field's end so that Mid
                                                                                    ' returns a full-width value. For example, start 235
                                                                                    ' with 10 bytes ends at 244, so a 240-character line
                                                                                    ' gets 4 pad characters, spaces or zeros according
                                                                                    ' to the VlComplemento name check.
                                                                                    If Len6(locRegistro) < (CShort(TabTabelaDBArquivo(LocLoops).inPosicaoInicial) + CShort(TabTabelaDBArquivo(LocLoops).inQtdadeBytes) - 1) Then
                                                                                        If TabTabelaDBArquivo(I).nmCampo = "VlComplemento" Then
                                                                                            locRegistro = locRegistro & String6((CShort(TabTabelaDBArquivo(LocLoops).inPosicaoInicial) + CShort(TabTabelaDBArquivo(LocLoops).inQtdadeBytes) - 1) - Len6(locRegistro), " ")
                                                                                        Else
                                                                                            locRegistro = locRegistro & String6((CShort(TabTabelaDBArquivo(LocLoops).inPosicaoInicial) + CShort(TabTabelaDBArquivo(LocLoops).inQtdadeBytes) - 1) - Len6(locRegistro), "0")
                                                                                        End If
                                                                                    End If
                                                                                    TabTabelaDBArquivo(LocLoops).dsConteudoCampo = Mid(locRegistro, CShort(TabTabelaDBArquivo(LocLoops).inPosicaoInicial), CShort(TabTabelaDBArquivo(LocLoops).inQtdadeBytes))
                                                                                End If
                                                                        End Select
                                                                    Next

                                                                    ' Lines whose matricula field is zero or not numeric
                                                                    ' are ignored without a return line or a log entry.
                                                                    If Val(TabTabelaDBArquivo(1).dsConteudoCampo) > 0 Then
                                                                        LoccdMatricula = TabTabelaDBArquivo(1).dsConteudoCampo
                                                                        ' A contract start position of "0" means the file
                                                                        ' carries no contract sequence, so one is looked up
                                                                        ' among the employee's contracts that have no
                                                                        ' rescission date.
                                                                        If TabTabelaDBArquivo(2).inPosicaoInicial = "0" Then
                                                                            'sqcontrato não é informado pelo convenio, é preciso pegar o maximo sqcontrato do funcionario
                                                                            glbSQL = "Select cdmatricula, sqcontrato, dtAdmissao from Funcionario"
                                                                            glbSQL = glbSQL & " Where Funcionario.cdMatricula = " & Val(LoccdMatricula)
                                                                            glbSQL = glbSQL & " and  Funcionario.dtRescisao is null"
                                                                            glbSQL = glbSQL & " order by sqContrato"

                                                                            ' If the query fails or no active contract is found,
                                                                            ' the contract sequence defaults to 1.
                                                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsDbOpenKeyset, glbPlataforma) Then
                                                                                locSqcontrato = 1
                                                                            Else
                                                                                If glbSnapShot.EOF Then
                                                                                    locSqcontrato = 1
                                                                                Else
                                                                                    ' The rows are ordered by ascending sqContrato, so
                                                                                    ' the first row gives the smallest active contract
                                                                                    ' sequence.
                                                                                    locSqcontrato = glbSnapShot("Sqcontrato").Value
                                                                                End If
                                                                                glbSnapShot.Close()
                                                                            End If
                                                                        Else
                                                                            locSqcontrato = Val(TabTabelaDBArquivo(2).dsConteudoCampo)
                                                                        End If

                                                                        ' Loads the employee joined to its person row for
                                                                        ' this matricula and contract; the result decides
                                                                        ' the critique code.
                                                                        glbSQL = "Select * from Funcionario, Pessoa "
                                                                        glbSQL = glbSQL & " Where Pessoa.cdPessoa = Funcionario.cdPessoa"
                                                                        glbSQL = glbSQL & " and (Funcionario.cdMatricula = " & Val(LoccdMatricula)
                                                                        glbSQL = glbSQL & " and  Funcionario.sqContrato = " & locSqcontrato & ")"
                                                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRsDbOpenKeyset, glbPlataforma) Then
                                                                            ' "HM" is set both when the query cannot be created
                                                                            ' and when no employee matches.
                                                                            locRetornoCritica = "HM"
                                                                        Else
                                                                            If glbSnapShot.EOF Then
                                                                                locRetornoCritica = "HM"
                                                                            Else
                                                                                ' A rescinded contract is rejected with "BI" when a
                                                                                ' death date is present and with "H8" otherwise;
                                                                                ' only active contracts go on to the absence/leave
                                                                                ' critique.
                                                                                If IsNull(glbSnapShot("dtRescisao").Value) = False Then
                                                                                    If Not IsNull(glbSnapShot("dtObito").Value) Then
                                                                                        locRetornoCritica = "BI" ' desligamento por obito 
                                                                                        glbSnapShot.Close()
                                                                                    Else
                                                                                        locRetornoCritica = "H8" 'CODIGO PARA E-SOCIAL
                                                                                        glbSnapShot.Close()
                                                                                    End If
                                                                                Else
                                                                                    glbSnapShot.Close()
                                                                                    ' The emission date is the first day of the
                                                                                    ' competence month; for a competence of ddmmyyyy it
                                                                                    ' becomes "01/mm/yyyy".
                                                                                    LocdataEmissao = "01/" & Mid(locDataCompetencia, 3, 2) & "/" & Mid(locDataCompetencia, 5, 4)
                                                                                    locRetornoCritica = CriticaAfastamentoFalta(loccdCritica, LoccdMatricula, locSqcontrato, LocdataEmissao)
                                                                                End If
                                                                            End If
                                                                        End If
                                                                        ' Only records with no critique reach
                                                                        ' AlimentaTabela, which may still set
                                                                        ' locRetornoCritica itself.
                                                                        If locRetornoCritica = "" Then
                                                                            Call AlimentaTabela()
                                                                            ' A critique raised inside AlimentaTabela is logged
                                                                            ' here; the error counter is not incremented at this
                                                                            ' point.
                                                                            If locRetornoCritica <> "" Then
                                                                                FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Critica = " & locRetornoCritica & " Matricula = " & LoccdMatricula & "/" & locSqcontrato)
                                                                            End If
                                                                        Else
                                                                            ' Critiques found before AlimentaTabela is called
                                                                            ' are logged with the line number, matricula and
                                                                            ' contract, and counted as errors.
                                                                            FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Critica = " & locRetornoCritica & " Matricula = " & LoccdMatricula & "/" & locSqcontrato)
                                                                            glbTotalErros = glbTotalErros + 1
                                                                        End If

                                                                        If locRetornoCritica <> "" Then
                                                                            ' A rejected record returns the first two characters
                                                                            ' of its critique code at positions 136-137.
                                                                            Mid(locRetornoArquivoBanco, 136, 2) = Mid(locRetornoCritica, 1, 2)
                                                                        Else
                                                                            ' An accepted record copies the 15-character field
                                                                            ' at positions 106-120 into positions 121-135.
                                                                            Mid(locRetornoArquivoBanco, 121, 15) = Mid(locRetornoArquivoBanco, 106, 15)
                                                                        End If

                                                                        ' One return line is written for each record that
                                                                        ' reaches this point, whether it was accepted or
                                                                        ' rejected.
                                                                        FilePrintLine6(locNumeroArquivoRetorno, "BCER" & Mid(locRetornoArquivoBanco, 5))
                                                                        ' "Gravados" is lines read minus errors, so the
                                                                        ' header and any skipped lines are included in it.
                                                                        Call InstanciaProgressoCria("Aguarde...", 0, False, "Importando Movimento Registros Lidos => " & glbTotalRegistros & " Gravados=> " & glbTotalRegistros - glbTotalErros, "", "", "", False)
                                                                        ' A record that added no error is listed as
                                                                        ' imported: locAviso is used when set, otherwise a
                                                                        ' standard line with the value and the optional
                                                                        ' complement.
                                                                        If locTotalErros = glbTotalErros Then
                                                                            ReDim Preserve NomeIndice(UBound6(NomeIndice, 1) + 1)
                                                                            If locAviso <> "" Then
                                                                                NomeIndice(UBound6(NomeIndice, 1)) = locAviso
                                                                            Else
                                                                                NomeIndice(UBound6(NomeIndice, 1)) = glbTotalRegistros & Space(6) & "Registro importado. Matricula = " & LoccdMatricula & "/" & locSqcontrato & ". Valor: " & Format6(locUltValor, "###,###,##0.00", 0, 0) & _
                                                                                    If(locComplemento <> "", "  Complemento: " & locComplemento, "")
                                                                            End If
                                                                        End If
                                                                    End If
                                                                    ' A cancellation ends the loop at once; the rollback
                                                                    ' after the loop discards the whole run.
                                                                    If locProcessoCancelado Then
                                                                        Exit Do
                                                                    End If
                                                                End If
                                                            End If
                                                        Loop
                                                        ' The imported section is written only when at least
                                                        ' one entry exists, because element 0 is never used.
                                                        If UBound6(NomeIndice, 1) > 0 Then
                                                            FilePrintLine6(locNumeroArquivoErro, " ")
                                                            FilePrintLine6(locNumeroArquivoErro, "Registros importados ------------------------------------------------------------")
                                                            FilePrintLine6(locNumeroArquivoErro, " ")
                                                            For I = 1 To UBound6(NomeIndice, 1)
                                                                FilePrintLine6(locNumeroArquivoErro, NomeIndice(I))
                                                            Next
                                                        End If
                                                        FilePrintLine6(locNumeroArquivoErro, " ")
                                                        ' The total is written even when nothing was
                                                        ' imported, in which case it shows 0,00.
                                                        FilePrintLine6(locNumeroArquivoErro, "Valor Total Importado com Sucesso = " & Format6(locSomaImportados, "###,###,##0.00", 0, 0))

                                                        'fecha processo que mostra que esta rodando no processador
                                                        InstanciaProgressoDestroi()

                                                        ' A cancellation rolls back every database change of
                                                        ' this run; the log and return files keep the lines
                                                        ' already written to them.
                                                        If locProcessoCancelado Then
                                                            'resgistra o cancelamento nos Logs
                                                            supRollback()
                                                        Else
                                                            'confirma o processo e grava os registros no banco
                                                            supCommitTrans()
                                                        End If

                                                        'libera os arquivos
                                                        FileClose6(locNumeroArquivo)
                                                        ' The global flags are cleared together with the
                                                        ' closes so that other code does not treat these
                                                        ' handles as open.
                                                        glbArqIntegracaoAberto = False
                                                        FileClose6(locNumeroArquivoErro) '-> Favor não retirar esta linha
                                                        glbArqErrosAberto = False
                                                        glbDynasetAberto = False
                                                        FileClose6(locNumeroArquivoRetorno)

                                                        ' caso parametrização
                                                        ' 0015 aprovação  da critica de afastamento
                                                        ' 0018 aprovação da critica de falta

                                                        If funVerificaParFalta() Or funVerificaParAfastamento() Then

                                                            ' Reads the blocked-movement work table ordered by
                                                            ' matricula and contract, which keeps each
                                                            ' employee's rows together for the subtotal break.
                                                            glbSQL = "SELECT * "
                                                            glbSQL = glbSQL & " FROM " & locNomeTabela
                                                            glbSQL = glbSQL & " Order By cdMatricula, sqContrato"

                                                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.supRsDbOpenKeyset, glbPlataforma, snpCritica) Then
                                                                Exit Sub
                                                            Else
                                                                If Not snpCritica.EOF Then

                                                                    ' The report is built only when blocked rows exist
                                                                    ' and the user answers Yes.
                                                                    If supFMsgBox("Existem funcionários com mvto. bloqueado, deseja visualizar?", vbYesNo + vbQuestion, 0) = vbYes Then

                                                                        ' One 132-character buffer is reused for every
                                                                        ' report line; supMontaLinha places each value at a
                                                                        ' given width, alignment and column.
                                                                        locLinha = Space(132)

                                                                        'Inicializa o relatorio
                                                                        If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & "Importação Movimento Variável - Relação de Funcionários com Mvto bloqueado por Falta/Afastamento" & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@" & "@>", Nothing) Then Exit Sub
                                                                        'Alimenta as linhas
                                                                        supMontaLinha(locLinha, "Nome                                          Matrícula/Seq.     Verba                              Valor (R$)", 120, "E", 1)
                                                                        supImprimeLinha(locLinha, "")
                                                                        supImprimeLinha(locLinha, "")
                                                                        Do While Not snpCritica.EOF
                                                                            ' Control break: when the matricula changes, the
                                                                            ' previous employee's total is printed before the
                                                                            ' current row.
                                                                            If locMatriculaAnterior <> snpCritica("cdMatricula").Value And locMatriculaAnterior <> 0 Then
                                                                                imprimeTotalMvtoFuncionario(locMatriculaAnterior)
                                                                            End If
                                                                            ' Report columns: name (width 50, column 1),
                                                                            ' matricula zero-padded to six digits (column 50, so
                                                                            ' 123 becomes "000123"), contract as two digits
                                                                            ' (column 57), verba as four digits plus its
                                                                            ' description (columns 66 and 70), and the value
                                                                            ' right-aligned in 12 positions at column 95.
                                                                            supMontaLinha(locLinha, BuscaDescricao("pessoa", snpCritica("cdPessoa").Value, "cdPessoa", "nmPessoa", ""), 50, "E", 1)
                                                                            supMontaLinha(locLinha, Format6(snpCritica("cdMatricula").Value, "000000", 0, 0), 6, "E", 50)
                                                                            supMontaLinha(locLinha, Format6(snpCritica("Sqcontrato").Value, "00", 0, 0), 2, "E", 57)
                                                                            supMontaLinha(locLinha, Format6(snpCritica("cdVerba").Value, "0000", 0, 0), 4, "E", 66)
                                                                            supMontaLinha(locLinha, " - " & BuscaDescricao("verba", snpCritica("cdVerba").Value, "cdVerba", "dsVerba", ""), 22, "E", 70)
                                                                            supMontaLinha(locLinha, snpCritica("vlMvtoImportacao").Value, 12, "D", 95)
                                                                            supImprimeLinha(locLinha, "")
                                                                            locMatriculaAnterior = snpCritica("cdMatricula").Value
                                                                            snpCritica.MoveNext()
                                                                        Loop
                                                                        ' The last employee's total is printed after the
                                                                        ' loop, because no later change of matricula
                                                                        ' triggers it.
                                                                        If locMatriculaAnterior <> 0 Then
                                                                            imprimeTotalMvtoFuncionario(locMatriculaAnterior)
                                                                        End If
                                                                        supImprimeLinha(locLinha, "")
                                                                        ' These totals use the run counters; the record
                                                                        ' total counts every line read, including the header
                                                                        ' and skipped lines.
                                                                        supMontaLinha(locLinha, "Total Registros            => " & Format6(glbTotalRegistros, "000", 0, 0), 50, "E", 80)
                                                                        supImprimeLinha(locLinha, "")
                                                                        supMontaLinha(locLinha, "Valor Total Importação     =>  R$ " & locvlrTotalImportado, 50, "E", 80)
                                                                        supImprimeLinha(locLinha, "")
                                                                        supMontaLinha(locLinha, "Total Registros Rejeitados => " & Format6(locTotRegRejeitados, "000", 0, 0), 50, "E", 80)
                                                                        supImprimeLinha(locLinha, "")
                                                                        supMontaLinha(locLinha, "Valor Total Rejeitados     =>  R$ " & locvlrTotalBloqueado, 50, "E", 80)
                                                                        supImprimeLinha(locLinha, "")
                                                                        supFinalizaRelatorio(Nothing)
                                                                        DoEvents6()
                                                                    End If
                                                                End If
                                                                snpCritica.Close()
                                                            End If
                                                        End If

                                                        ' The completion message distinguishes a cancelled
                                                        ' run, whose records were discarded, from a finished
                                                        ' run.
                                                        Dim locMensagemTermino As String = ""
                                                        If locProcessoCancelado Then
                                                            locMensagemTermino = "A importação para o Movimento Variável foi cancelada! Os registro(s) processado(s) foram ignorado(s)."
                                                        Else
                                                            locMensagemTermino = "A importação para o Movimento Variável está completa! " & vbCr & glbTotalRegistros & " registro(s) processado(s)."
                                                        End If
                                                        ' The error count and the log file name are added
                                                        ' only when locBloqueio is not set.
                                                        If Not locBloqueio Then
                                                            If glbTotalErros = 0 Then
                                                                locMensagemTermino = locMensagemTermino & vbCr & " Nenhum erro detectado."
                                                            Else
                                                                locMensagemTermino = locMensagemTermino & vbCr & "Ocorreram " & glbTotalErros & " erro(s)." & vbCr & "Os erros estão descritos no arquivo " & locNomeArquivoErro
                                                            End If
                                                        End If
                                                        supSMsgBox(locMensagemTermino, vbExclamation)

                                                        'Mostra Relatório
                                                        glbNomeArquivoDisco = locNomeArquivoErro
                                                        ' The log file is opened in the report viewer as the
                                                        ' final result of the import.
                                                        supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
                                                        DoEvents6()
                                                        'Rotina para deletar a Tabela de Filtros
                                                        DeletaFiltroResultado(0, 0, "MovimentoVariavel", 0)
                                                        Exit Sub
' Handler for errors trapped by GoTo Trata_Erro; the progress window is closed first.
Trata_Erro:
                                                        Call InstanciaProgressoDestroi()
                                                        ' A result of 1 resumes at the failing statement, 2
                                                        ' clears the form through supLimpaForm, and any
                                                        ' other value leaves the routine.
                                                        Select Case supVerificaErro(Err)
                                                            Case 1 : Resume
                                                            Case 2 : Call supLimpaForm(Form)
                                                            Case Else : Exit Sub
                                                        End Select
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub
#End Region

End Class
