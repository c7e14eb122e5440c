' Imports a fixed-width file of 200-character records into the MovimentoVariavel table for the
' calculation type, date and sequence shown on the form. It first checks the sequence in
' SequenciaImportacao and stops if movement already exists for that sequence. A first pass over
' the file checks record lengths and looks for the BCEC00 header and BCEC99 trailer. A second pass
' runs inside one transaction: each detail line is sliced into TabTabelaDBArquivo by position, the
' employee is checked, and AlimentaTabela is called only when no critique code results. Every line
' read in that pass, header and trailer included, is echoed to the return file, and a log lists
' failures and imported records. After commit or rollback, an optional report of blocked movement
' is printed and a summary message is shown.
Imports System.ComponentModel.Design.ObjectSelectorEditor
Imports GP.DAO.FuncionarioDB
Imports System.Math
Imports GP.Formularios
Imports GP.Componentes.Comboboxes
Imports GP.Dominio
Imports SULibrary
Imports GP.DAO
Imports GP.Dominio.BLL
Imports GARMETIX.GP.Utils
Imports VBLibrary

Partial Public Class clrImportacaoMv
    Inherits SULibrary.SUControlador


    Private Sub Executa_Banrisul()

        Dim locIndice As Short
        Dim i As Short
        ' Holds the current record with its first four characters replaced by "BCER"; a critique
        ' code or a copied value range is written into it before it goes to the return file.
        Dim locCriticaEstrut As String = ""
        Dim locRegistroTrailler As String = ""
        ' Collects the digits of the non-critiqued total for the trailer; it starts empty and is
        ' filled only once, when the trailer is met.
        Dim locCaracter As String = ""

        On Error GoTo 0

        Call TrocaTab(picPrincipal, 1)

        ' A blank or zero sequence stops the import before any database or file access.
        If Trim(mskNrSequencia.Text) = "" Or Trim(mskNrSequencia.Text) = "0" Then
            Call supSMsgBox("Informe Sequência para Importação.", vbExclamation + vbOKOnly)
            Call supVoltaCampo((Me.tgrTabelaDB))
            Exit Sub
        End If

        Me.txtinDelimitadorData.Clear()
        Me.cboFormatoDataO.ListIndex = 6
        ' Reset here because this total is written into the return trailer at the end of the
        ' second pass.
        locVlrTotalNaoCriticado = 0

        glbSQL = "Select * from SequenciaImportacao "
        ' The calculation type is the numeric value of the first two characters of lblTpCalculo,
        ' so "01 - ..." gives 1; the date is formatted mm/dd/yyyy inside # delimiters.
        glbSQL = glbSQL & " where tpCalculo =" & Val(Mid(lblTpCalculo.Caption, 1, 2))
        glbSQL = glbSQL & " and dtImportacao = #" & VB6Methods.Format6(lblData.Caption, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and sqHabilitacao =" & Val(lblSqCalculo.Caption)
        glbSQL = glbSQL & " and nrSequencia =" & Val(mskNrSequencia.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpSequenciaImportacao) Then Exit Sub

        ' No matching row means the sequence was never registered for this type, date and
        ' habilitation.
        If snpSequenciaImportacao.EOF Then
            Call supSMsgBox("Sequência para Importação não cadastrada.", vbExclamation + vbOKOnly)
            VB6FileMethods.FileClose6(locNumeroArquivo)
            snpSequenciaImportacao.Close()
            Exit Sub
        End If

        ' Only existence matters, so TOP 1 is enough; any movement row with this sequence as
        ' sqIntegracao blocks a second import of the same sequence.
        glbSQL = "Select top 1 * from MovimentoVariavel where dtCompetencia = #" & VB6Methods.Format6(lblData.Caption, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo =" & Val(Mid(lblTpCalculo.Caption, 1, 2))
        glbSQL = glbSQL & " and sqHabilitacao =" & Val(lblSqCalculo.Caption)
        glbSQL = glbSQL & " and sqIntegracao =" & Val(mskNrSequencia.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then Exit Sub

        If snpWork.EOF = False Then
            Call supSMsgBox("Já existe movimento para esta Sequência.", vbExclamation + vbOKOnly)
            snpSequenciaImportacao.Close()
            snpWork.Close()
            Exit Sub
        End If

        snpWork.Close()

        locNomeArquivo = Me.txtNMArquivoIntegracao.Text
        ' FreeFile6 returns an unused file number, which later calls use to refer to the open
        ' file.
        locNumeroArquivo = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then
            Call supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbExclamation + vbOKOnly)
            Call supVoltaCampo((txtNMArquivoIntegracao))
            Exit Sub
        End If

        glbParametro = ""
        ' The first pass only validates: it writes nothing and records "Header" and/or "Trailler"
        ' in glbParametro each time the matching prefix is seen.
        Do Until VB6FileMethods.EOF6(locNumeroArquivo)

            locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)

            ' Every line must be exactly 200 characters; the second pass and the return layout
            ' depend on fixed positions up to 200.
            If VB6Methods.Len6(locRegistro) <> 200 Then
                Call supSMsgBox("Arquivo de importação " & Me.txtNMArquivoIntegracao.Text & " inválido." & Chr(13) & "Verifique layout Banrisul, tamanho do registro deve ser 200 caracteres.", vbExclamation + vbOKOnly)
                VB6FileMethods.FileClose6(locNumeroArquivo)
                Exit Sub
            End If

            If Mid(locRegistro, 1, 6) = "BCEC00" Then
                glbParametro = glbParametro & "Header"
            End If

            If Mid(locRegistro, 1, 6) = "BCEC99" Then
                glbParametro = glbParametro & "Trailler"
            End If

        Loop

        VB6FileMethods.FileClose6(locNumeroArquivo)

        ' The three branches separate both records missing, header missing and trailer missing, by
        ' searching the accumulated marker text.
        If glbParametro = "" Then
            Call supSMsgBox("Arquivo de importação " & Me.txtNMArquivoIntegracao.Text & " inválido." & Chr(13) & "Falta o registro Header e o registro Trailler.", vbExclamation + vbOKOnly)
            Exit Sub
        ElseIf InStr(1, glbParametro, "Header") = 0 Then
            Call supSMsgBox("Arquivo de importação " & Me.txtNMArquivoIntegracao.Text & " inválido." & Chr(13) & "Falta o registro Header.", vbExclamation + vbOKOnly)
            Exit Sub
        ElseIf InStr(1, glbParametro, "Trailler") = 0 Then
            Call supSMsgBox("Arquivo de importação " & Me.txtNMArquivoIntegracao.Text & " inválido." & Chr(13) & "Falta o registro Trailler.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        'Abre arquivo de Log de Erros

        glbArqErrosAberto = 0
        ' Errors are ignored while closing a log number that may not be open; Err.Number is then
        ' cleared so the check after the open reflects only the open.
        On Error Resume Next
        VB6FileMethods.FileClose6(Me.locNumeroArquivoErro)
        Err.Number = 0

        ' The log name is the import file name up to and including its first dot, plus "Log", so
        ' "C:\imp\mov.txt" gives "C:\imp\mov.Log"; with no dot, InStr returns 0 and the name is
        ' just "Log".
        locNomeArquivoErro = Mid(Me.txtNMArquivoIntegracao.Text, 1, InStr(1, Me.txtNMArquivoIntegracao.Text, ".", vbTextCompare)) & "Log"


        locNumeroArquivoErro = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileOpen6(locNumeroArquivoErro, locNomeArquivoErro, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then
            Call supSMsgBox("Erro na Abertura do Arquivo de Erros : " & locNomeArquivoErro, vbExclamation + vbOKOnly)
            Err.Number = 0
            txtNMArquivoIntegracao.Enabled = True
            Call TrocaTab(picPrincipal, 0)
            Exit Sub
        End If

        'Abre arquivo de Retorno

        On Error Resume Next
        VB6FileMethods.FileClose6(locNumeroArquivoRetorno)
        locNomeArquivoRetorno = Trim(Me.txtArquivoRetorno.Text)
        locNumeroArquivoRetorno = VB6FileMethods.FreeFile6(0)

        ' Output mode creates the return file or replaces its existing contents.
        VB6FileMethods.FileOpen6(locNumeroArquivoRetorno, locNomeArquivoRetorno, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then
            ' The log is already open at this point, so it is closed before leaving.
            VB6FileMethods.FileClose6(locNumeroArquivoErro)
            Call supSMsgBox("Erro na Abertura do Arquivo de Retorno : " & locNomeArquivoRetorno, vbExclamation + vbOKOnly)
            Err.Number = 0
            txtNMArquivoIntegracao.Enabled = True
            Call TrocaTab(picPrincipal, 0)
            Exit Sub
        End If

        ' -1 is True in VB; the flag goes back to 0 after the log is closed at the end.
        glbArqErrosAberto = -1

        ' Log heading: table name, timestamp and import file name, followed by the section for
        ' failed or warned records.
        VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoErro, " ")
        VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoErro, "           Resumo da atualizacao da tabela: " & Me.cboTabela.Text)
        VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoErro, " ")
        VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoErro, "Data/hora: " & CStr(Now))
        VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoErro, " ")
        VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoErro, "Arquivo de integracao: " & locNomeArquivo)
        VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoErro, " ")
        VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoErro, " ")
        VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoErro, "Registros com Falha ou aviso na importação --------------------------------------")
        VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoErro, " ")

        On Error GoTo TrataErro
        On Error GoTo 0

        'Libera espacos para nomes de tabelas de Work

        glbDynasetAberto = 0
        glbDynasetAberto = -1

        glbTotalRegistros = 0
        glbTotalErros = 0

        ' Grid column 2 is hidden only when the formatting type at index 1 is selected.
        tgrTabelaDB.ColumnVisible(2) = If(cboTipoFormatacao.ListIndex = 1, 0, 1)

        locNomeArquivo = Me.txtNMArquivoIntegracao.Text
        locNumeroArquivo = VB6FileMethods.FreeFile6(0)
        ' The file is reopened so the second pass starts again from the first line.
        VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then
            Call supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbExclamation + vbOKOnly)
            Call supVoltaCampo((txtNMArquivoIntegracao))
            Exit Sub
        End If

        glbArqIntegracaoAberto = -1

        ' With absence or leave parameters in effect, the temporary table and the three totals for
        ' the blocked-movement report are reset before any line is processed.
        If funVerificaParFalta() Or funVerificaParAfastamento() Then
            Call funLimpaTabelaTemp()
            locTotRegRejeitados = 0
            locvlrTotalImportado = 0
            locvlrTotalBloqueado = 0
        End If

        InstanciaProgressoCria("Aguarde...", 0, False, "Importando Movimento", "", "", "", False)

        Dim j As Short
        Dim locTxtLinha As String()
        Dim locDateParametro As String

        locDateParametro = ""

        ' The first line is taken as the header and is not field-mapped; it still counts toward
        ' glbTotalRegistros.
        locRegistro = VB6FileMethods.FileLineInput6(Me.locNumeroArquivo)
        glbTotalRegistros = glbTotalRegistros + 1

        ' faz a busca da referência dentro do arquivo
        locDateParametro = Mid(locRegistro, 65, 6)

        ' Replacing the first four characters turns "BCEC00..." into "BCER00..." with the rest of
        ' the record unchanged.
        locCriticaEstrut = "BCER" & Mid(locRegistro, 5)

        ' Mid from position 5 drops the "BCER" prefix again, so the line written equals
        ' locCriticaEstrut.
        VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoRetorno, "BCER" & Mid(locCriticaEstrut, 5))

        ' All writes done by AlimentaTabela for the whole file are committed or rolled back
        ' together after the loop.
        supBeginTrans()
        ' Total of the values recorded for this run; it is reset here and printed in the log once
        ' the loop ends.
        locSomaImportados = 0

        ' Slot 0 stays unused; imported-record lines are appended from index 1, so an upper bound
        ' above 0 means at least one line was recorded.
        ReDim locTxtLinha(0)

        Do While Not VB6FileMethods.EOF6(Me.locNumeroArquivo)

            ' The cancel flag is cleared for each line, and the error count is saved so that after
            ' the line it shows whether this line added an error.
            locProcessoCancelado = 0
            locTotalErros = glbTotalErros
            glbTotalRegistros = glbTotalRegistros + 1

            locRegistro = VB6FileMethods.FileLineInput6(Me.locNumeroArquivo)
            locCriticaEstrut = "BCER" & Mid(locRegistro, 5)

            ' The trailer ends the loop, so no line after it is read.
            If Mid(locRegistro, 1, 6) = "BCEC99" Then

                locRegistroTrailler = "BCER99"
                ' The return trailer is "BCER99" plus characters 7 to 21 of the current record,
                ' the 15-digit total, 163 spaces and "*", which makes 6+15+15+163+1 = 200
                ' characters.
                locRegistroTrailler = locRegistroTrailler & Mid(locCriticaEstrut, 7, 15)

                locTotalNaoCriticado = locVlrTotalNaoCriticado
                ' Dots and commas are dropped so only digits remain; "1.234,56" becomes "123456"
                ' and is padded to "000000000123456".
                For j = 1 To VB6Methods.Len6(locTotalNaoCriticado)
                    If Mid(locTotalNaoCriticado, j, 1) = "," Or Mid(locTotalNaoCriticado, j, 1) = "." Then
                        Continue For
                    End If
                    locCaracter = locCaracter & Mid(locTotalNaoCriticado, j, 1)
                Next j

                j = 0
                locRegistroTrailler = locRegistroTrailler & VB6Methods.Format6(locCaracter, "000000000000000", 0, 0)
                locRegistroTrailler = locRegistroTrailler & Space(163)
                locRegistroTrailler = locRegistroTrailler & "*"

                VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoRetorno, locRegistroTrailler)

                Exit Do
            End If

            Me.locRetornoCritica = ""

            ' Each mapped field is filled in turn: DtCompetencia gets the header reference, a
            ' start position of 0 yields an empty field, and any other field is cut from the
            ' record at its start and length.
            For i = 1 To VB6ArrayMethods.UBound6(Me.TabTabelaDBArquivo, 1)

                Select Case Me.TabTabelaDBArquivo(i).nmCampo
                    Case "DtCompetencia"
                        TabTabelaDBArquivo(i).dsConteudoCampo = locDateParametro
                    Case Else
                        If CShort(TabTabelaDBArquivo(i).inPosicaoInicial) = 0 Then
                            TabTabelaDBArquivo(i).dsConteudoCampo = ""
                            Continue For
                        End If

                        ' A field that ends past the record end causes the record to be padded
                        ' first. For example, start 190 with 15 bytes needs 204 characters, so a
                        ' 200-character record gets 4 filler characters.
                        If VB6Methods.Len6(locRegistro) < CShort(TabTabelaDBArquivo(i).inPosicaoInicial) + CShort(TabTabelaDBArquivo(i).inQtdadeBytes) - 1 Then

                            If Me.TabTabelaDBArquivo(locIndice).nmCampo = "VlComplemento" Then
                                locRegistro = locRegistro & VB6Methods.String6(CShort(TabTabelaDBArquivo(i).inPosicaoInicial) + CShort(TabTabelaDBArquivo(i).inQtdadeBytes) - 1 - VB6Methods.Len6(locRegistro), " ")
                            Else
                                locRegistro = locRegistro & VB6Methods.String6(CShort(TabTabelaDBArquivo(i).inPosicaoInicial) + CShort(TabTabelaDBArquivo(i).inQtdadeBytes) - 1 - VB6Methods.Len6(locRegistro), "0")
                            End If

                        End If

                        TabTabelaDBArquivo(i).dsConteudoCampo = Mid(locRegistro, CShort(TabTabelaDBArquivo(i).inPosicaoInicial), CShort(TabTabelaDBArquivo(i).inQtdadeBytes))
                End Select
            Next

            'BUSCA CDMATRICULA
            LoccdMatricula = Val(TabTabelaDBArquivo(1).dsConteudoCampo)

            ' Busca Sequêncial
            If TabTabelaDBArquivo(2).inPosicaoInicial = "0" Then
                ' Verifica Prox. Equencia    
                glbSQL = "Select cdmatricula, sqcontrato, dtAdmissao from Funcionario"
                ' When entry 2 has start position "0", the contract sequence is not in the file;
                ' the lowest sqContrato among rows with no termination date is used, and 1 is used
                ' when the query fails or finds nothing.
                glbSQL = glbSQL & " Where Funcionario.cdMatricula = " & LoccdMatricula
                glbSQL = glbSQL & " and  Funcionario.dtRescisao is null"  'rotina de integração só deve ler sem data de rescisão.
                glbSQL = glbSQL & " order by sqContrato"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    locSqcontrato = 1
                Else
                    If glbSnapShot.EOF Then
                        locSqcontrato = 1
                    Else
                        locSqcontrato = glbSnapShot("Sqcontrato").Value
                    End If
                    glbSnapShot.Close()
                End If
            Else
                ' Otherwise the contract sequence is taken from the file field of entry 2.
                locSqcontrato = TabTabelaDBArquivo(2).dsConteudoCampo
            End If

            ' Altera 20.02.06 - Para testar se Funcionario já foi contratado antes da ref. 
            ' Aqui seleciona para calculo todos funcionarios no período  
            glbSQL = "Select * from Funcionario, Pessoa "
            ' The employee row is loaded together with its Pessoa row for the matricula and
            ' contract sequence, with no filter on termination date.
            glbSQL = glbSQL & " Where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & " and (Funcionario.cdMatricula = " & LoccdMatricula
            glbSQL = glbSQL & " and  Funcionario.sqContrato = " & locSqcontrato & ")"

            ' fim alteração  


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                ' "HM" is returned both when the query fails and when no employee row exists.
                locRetornoCritica = "HM"
            Else
                If glbSnapShot.EOF Then
                    locRetornoCritica = "HM"
                Else
                    'TESTE DE ÓBITO SE A LOCAL FOR NULL CONTINUA LEITURA SE FOR VALIDA IMPORTA CASO CONTRARIO ... RETORNA O CODIGO E NÃO IMPORTA REGISTRO
                    If IsNull(glbSnapShot("dtRescisao").Value) = False Then

                        ' For a terminated contract, "BI" is returned when a death date is present
                        ' and "H8" otherwise; neither case imports the line.
                        If IsNull(glbSnapShot("dtObito").Value) = False Then
                            locRetornoCritica = "BI"
                            glbSnapShot.Close()
                        Else

                            locRetornoCritica = "H8"
                            glbSnapShot.Close()
                        End If
                    Else
                        glbSnapShot.Close()
                        ' An active contract is checked for absence or leave on the first day of
                        ' the reference month, so "202403" gives "01/03/2024".
                        locRetornoCritica = CriticaAfastamentoFalta(loccdCritica, LoccdMatricula, locSqcontrato, VB6Methods.Format6("01/" & Mid(locDateParametro, 5, 2) & "/" & Mid(locDateParametro, 1, 4), "dd/mm/yyyy", 0, 0))

                    End If


                End If

            End If

            ' A critique set inside AlimentaTabela is logged here but does not add to
            ' glbTotalErros in this method; it does change the return record below.
            If locRetornoCritica = "" Then
                Call AlimentaTabela()
                If locRetornoCritica <> "" Then
                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, CStr(glbTotalRegistros) & Space(6) & "Critica = " & locRetornoCritica & " Matricula = " & LoccdMatricula & "/" & locSqcontrato)
                End If
            Else
                ' Each rejected line is logged with its line count, critique code and
                ' matricula/sequence, and adds one to the error count.
                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, CStr(glbTotalRegistros) & Space(6) & "Critica = " & locRetornoCritica & " Matricula = " & LoccdMatricula & "/" & locSqcontrato)
                glbTotalErros = glbTotalErros + 1
            End If


            If locRetornoCritica <> "" Then
                ' A critique code is written into positions 136 and 137 of the return record;
                ' otherwise positions 121 to 135 receive a copy of positions 106 to 120.
                Mid(locCriticaEstrut, 136, 2) = Mid(locRetornoCritica, 1, 2)
            Else
                Mid(locCriticaEstrut, 121, 15) = Mid(locCriticaEstrut, 106, 15)
            End If
            VB6FileMethods.FilePrintLine6(locNumeroArquivoRetorno, "BCER" & Mid(locCriticaEstrut, 5))
            ' Progress shows lines read (header included) and lines read minus errors.
            InstanciaProgressoCria("Aguarde...", 0, False, "Importando Movimento Registros Lidos => " & CStr(glbTotalRegistros) & " Gravados=> " & CStr(glbTotalRegistros - glbTotalErros), "", "", "", False)

            ' Only lines that added no error to glbTotalErros are listed as imported; a non-empty
            ' locAviso replaces the default text with value and complement.
            If locTotalErros = glbTotalErros Then

                ReDim Preserve locTxtLinha(VB6ArrayMethods.UBound6(locTxtLinha, 1) + 1)
                If locAviso <> "" Then
                    locTxtLinha(VB6ArrayMethods.UBound6(locTxtLinha, 1)) = locAviso
                Else
                    locTxtLinha(VB6ArrayMethods.UBound6(locTxtLinha, 1)) = CStr(glbTotalRegistros) & Space(6) & "Registro importado. Matricula = " & LoccdMatricula & "/" & locSqcontrato & ". Valor: " & VB6Methods.Format6(locUltValor, "###,###,##0.00", 0, 0) & If(locComplemento <> "", "  Complemento: " & locComplemento, "")
                End If
            End If

            ' Cancellation stops reading at once; the flag also selects rollback after the loop.
            If locProcessoCancelado Then Exit Do
        Loop

        ' The imported section is written only when at least one entry was added after slot 0.
        If VB6ArrayMethods.UBound6(locTxtLinha, 1) > 0 Then
            VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoErro, " ")
            VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoErro, "Registros importados ------------------------------------------------------------")
            VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoErro, " ")

            For locIndice = 1 To VB6ArrayMethods.UBound6(locTxtLinha, 1)
                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locTxtLinha(locIndice))
            Next
        End If

        VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoErro, " ")
        VB6FileMethods.FilePrintLine6(Me.locNumeroArquivoErro, "Valor Total Importado com Sucesso = " & VB6Methods.Format6(locSomaImportados, "###,###,##0.00", 0, 0))

        InstanciaProgressoDestroi()

        ' A cancelled run discards every write from this import; otherwise they are all committed.
        If locProcessoCancelado Then
            supRollback()
        Else
            supCommitTrans()
        End If

        'fecha arquivo de integração aberto
        VB6FileMethods.FileClose6(locNumeroArquivo)
        ' The open-file flags are reset as each file is closed.
        glbArqIntegracaoAberto = 0
        'fecha arquivo de erros aberto
        VB6FileMethods.FileClose6(locNumeroArquivoErro)
        glbArqErrosAberto = 0

        glbDynasetAberto = 0

        'fecha arquivo de retorno
        VB6FileMethods.FileClose6(Me.locNumeroArquivoRetorno)

        'checa para ver se existem registros com faltas/afast lancados pelos proncionistas
        If funVerificaParFalta() Or funVerificaParAfastamento() Then

            ' The blocked-movement report reads the work table named in locNomeTabela, sorted so
            ' that each employee's rows are adjacent.
            glbSQL = "SELECT * "
            glbSQL = glbSQL & " FROM " & locNomeTabela
            glbSQL = glbSQL & " Order By cdMatricula, sqContrato"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpCritica) Then Exit Sub

            If Not snpCritica.EOF Then
                If supFMsgBox("Existem funcionários com mvto. bloqueado, deseja visualizar?", vbYesNo + vbQuestion, 0) = vbYes Then

                    ' A 132-character buffer that each supMontaLinha call fills at a given column
                    ' before supImprimeLinha prints it.
                    locLinha = Space(132)
                    If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Importação Movimento Variável - Relação de Funcionários com Mvto bloqueado por Falta/Afastamento@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@@>", Nothing) = False Then Exit Sub

                    supMontaLinha(locLinha, "Nome                                          Matrícula/Seq.     Verba                              Valor (R$)", 120, "E", 1)
                    supImprimeLinha(locLinha, "")
                    supImprimeLinha(locLinha, "")

                    ' Starts at 0, so the first row prints no subtotal; a subtotal is printed
                    ' whenever the matricula changes and once more after the last row.
                    Dim oldCdMatricula As Double

                    Do While snpCritica.EOF = False

                        If oldCdMatricula <> snpCritica("cdMatricula").Value And oldCdMatricula <> 0 Then
                            imprimeTotalMvtoFuncionario(oldCdMatricula)
                        End If

                        ' Columns: name (width 50) at 1, six-digit matricula at 50, two-digit
                        ' sequence at 57, four-digit item code at 66, its description at 70, and
                        ' the value right-aligned at 95.
                        supMontaLinha(locLinha, BuscaDescricao("pessoa", snpCritica("cdPessoa").Value, "cdPessoa", "nmPessoa", ""), 50, "E", 1)
                        supMontaLinha(locLinha, VB6Methods.Format6(snpCritica("cdMatricula").Value, "000000", 0, 0), 6, "E", 50)
                        supMontaLinha(locLinha, VB6Methods.Format6(snpCritica("Sqcontrato").Value, "00", 0, 0), 2, "E", 57)
                        supMontaLinha(locLinha, VB6Methods.Format6(snpCritica("cdVerba").Value, "0000", 0, 0), 4, "E", 66)
                        supMontaLinha(locLinha, " - " & BuscaDescricao("verba", snpCritica("cdVerba").Value, "cdVerba", "dsVerba", ""), 22, "E", 70)
                        supMontaLinha(locLinha, snpCritica("vlMvtoImportacao").Value, 12, "D", 95)

                        supImprimeLinha(locLinha, "")

                        oldCdMatricula = snpCritica("cdMatricula").Value

                        snpCritica.MoveNext()

                    Loop

                    If oldCdMatricula <> 0 Then
                        imprimeTotalMvtoFuncionario(oldCdMatricula)
                    End If

                    supImprimeLinha(locLinha, "")

                    ' Summary totals: records read, total imported, rejected records and total
                    ' rejected, as kept in the variables reset before the loop.
                    supMontaLinha(locLinha, "Total Registros            => " & VB6Methods.Format6(glbTotalRegistros, "000", 0, 0), 50, "E", 80)
                    supImprimeLinha(locLinha, "")
                    supMontaLinha(locLinha, "Valor Total Importação     =>  R$ " & locvlrTotalImportado, 50, "E", 80)
                    supImprimeLinha(locLinha, "")
                    supMontaLinha(locLinha, "Total Registros Rejeitados => " & VB6Methods.Format6(locTotRegRejeitados, "000", 0, 0), 50, "E", 80)
                    supImprimeLinha(locLinha, "")
                    supMontaLinha(locLinha, "Valor Total Rejeitados     =>  R$ " & locvlrTotalBloqueado, 50, "E", 80)
                    supImprimeLinha(locLinha, "")

                    supFinalizaRelatorio(Nothing)

                    VB6Methods.DoEvents6()
                End If
            End If
            ' The recordset is closed whether or not the user chose to view the report.
            snpCritica.Close()
        End If

        'monta mensagem final informando ao usuario que a integração está finalizada e informando o nome do arquivo de erro.
        Dim locMsg As String

        locMsg = ""
        ' A cancelled run reports that the processed records were ignored, which matches the
        ' rollback above.
        If locProcessoCancelado Then
            locMsg = "A importação para o Movimento Variável foi cancelada! Os registro(s) processado(s) foram ignorado(s)."
        Else
            locMsg = "A importação para o Movimento Variável está completa! " & Chr(13) & CStr(glbTotalRegistros) & " registro(s) processado(s)."
        End If

        ' The error count and log file name are added only when locBloqueio is False.
        If locBloqueio = False Then
            If glbTotalErros = 0 Then
                locMsg = locMsg & Chr(13) & " Nenhum erro detectado."
            Else
                locMsg = locMsg & Chr(13) & "Ocorreram " & CStr(glbTotalErros) & " erro(s)." & Chr(13) & "Os erros estão descritos no arquivo " & locNomeArquivoErro
            End If
        End If

        Call supLimpaForm(Me.Form)
        Call supSMsgBox(locMsg, vbExclamation + vbOKOnly)
        ' The log file is opened for viewing right after the summary message.
        glbNomeArquivoDisco = locNomeArquivoErro
        Call supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
        VB6Methods.DoEvents6()
        Call DeletaFiltroResultado(0, 0, "MovimentoVariavel", 0)

        Exit Sub
TrataErro:

        ' The progress window is closed first. supVerificaErro decides what happens next: 1
        ' retries the failing statement, 2 clears the form, and any other value leaves the method.
        InstanciaProgressoDestroi()
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select
        Call supLimpaForm(Me.Form)

    End Sub

End Class
