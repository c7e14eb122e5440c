' Converts payroll history from fixed-width text exports into the FichaFinanceira table of the
' company database. It first builds lookup tables in memory: verba codes from Verba, positional
' verbas from PersonalizacaoVerba, per-vínculo verba mappings, the source-to-target code table
' from verbas.txt, and per-verba flags and payment dates from tab2.fpg. It then walks fichaf2.fpg
' base records and merges in the matching flanc2.fpg entry lines, which must be sorted on the same
' key. Amounts for one base record build up in arrayVerbaFicha1, derived totals are added, and the
' record's rows are deleted and reinserted inside one transaction. Progress checkpoints go to
' Sequenci.txt and every rejected line is logged to CritFich.Rel.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrConversaoDados
    Inherits SUControlador

    ''' <summary>
    ''' Depends on state set outside this method: the folder chosen in dirArquivo, the period in
    ''' mskDataDe/mskDataAte, LocPathDataBase, and locNroRegistro, the line number to resume from.
    ''' The loop compares each line number to locNroRegistro, so a value of zero or less converts
    ''' every line. Counters, buffers and arrays such as locContador, LocLinhaLanc, TabelaVerbas and
    ''' locdtCompetencia_Maior are not declared here, so they are shared with other members of the
    ''' class.
    ''' </summary>
    Private Sub ConversaoFichaFinanceira()
        Dim x As DAORecordset
        Dim y As DAORecordset
        Dim rsFuncionario As DAORecordset
        Dim ArrayFaixaValores() As modFixedString.VB6FixedString_14
        Dim auxQTDEREGISTRO As Short
        Dim LinhaBase As Object
        Dim locChave As String = ""
        Dim locMatriculaAnterior As String = ""
        Dim locNroLinha As Integer
        Dim ArrayTrocaVinculo() As Short
        Dim locUltimaMatricula As String = ""
        Dim auxDtPagamento As String = ""
        Dim ArrayVerbasSemDePara() As Short
        Dim locGrava As Short
        Dim locHoraMensal As Double

        ' Runs before any table is read. The write loop further down issues EXEC
        ' sp_InsereFichaFinanceiraConv against the company database for every row it stores.
        Cria_Stored_Procedure_SQLserver()

        ' Rows come back sorted by cdVerba, so the last row holds the largest code.
        ' arrayVerbaFicha1 is sized 0..that code and indexed directly by cdVerba, so any later
        ' verba code can be used as an index without a search. Each loaded entry gets its code and
        ' category, and its payment date is cleared. TpCategoria is what the totals step later
        ' tests against "F".
        glbSQL = "Select cdVerba,tpCategoria from Verba" + " order by cdVerba"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, x) Then Exit Sub
        x.MoveLast(0)
        Redim6(arrayVerbaFicha1, 0, CInt(x("cdVerba").Value))
        x.MoveFirst()
        Dim tpCategoria As Short
        While x.EOF = False
            tpCategoria = x("cdVerba").Value
            arrayVerbaFicha1(CInt(x("cdVerba").Value)).cdVerba = x("cdVerba").Value
            arrayVerbaFicha1(CInt(x("cdVerba").Value)).TpCategoria.Value = x("TpCategoria").Value
            arrayVerbaFicha1(CInt(x("cdVerba").Value)).DtPagamento.Value = ""
            x.MoveNext()
        End While
        x.Close()

        ' ArrayPersonalizacao is 1-based; position 0 stays unused. Position n holds the cdVerba of
        ' the nth PersonalizacaoVerba row in CdPersonalizacao order. Positions 13, 155, 156, 157,
        ' 174 and 198 are read for every converted record, so the table needs at least 198 rows.
        ' Position 377 is read only in the age branch.
        ReDim ArrayPersonalizacao(0)

        'Selecionar Personalização para carregar as verbas
        glbSQL = "Select cdVerba from PersonalizacaoVerba ORDER BY CdPersonalizacao"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, x) Then Exit Sub
        ReDim ArrayPersonalizacao(0)
        While x.EOF = False
            ReDim Preserve ArrayPersonalizacao(UBound6(ArrayPersonalizacao, 1) + 1)
            ArrayPersonalizacao(UBound6(ArrayPersonalizacao, 1)) = x("cdVerba").Value
            x.MoveNext()
        End While
        x.Close()

        ' ArrayTrocaVinculo is indexed by vínculo code, so it is sized to the highest code. Its
        ' elements start at 0, and 0 means the vínculo has no mapping of its own.
        glbSQL = "Select max(cdVinculoEmpregaticio) as MaiorVinculo from VinculoEmpregaticio"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
        ReDim ArrayTrocaVinculo(0)
        If (glbSnapShot.EOF = False) Then
            ReDim ArrayTrocaVinculo(glbSnapShot("MaiorVinculo").Value)
        End If
        glbSnapShot.Close()

        glbSQL = "Select * from VinculoEmpregaticio"
        glbSQL = glbSQL & " order by cdVinculoEmpregaticio"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, x) Then Exit Sub
        ' For each vínculo, the destination verba mapped from origin verba 2200 is looked up. When
        ' a vínculo has no row of its own, the row for vínculo 0 is read instead. That row is
        ' stored at index 0, because the index comes from the fetched row, and the vínculo's own
        ' slot is left at 0. For example, vínculo 3 with no mapping keeps ArrayTrocaVinculo(3) =
        ' 0, and the 1003 branch below then uses ArrayTrocaVinculo(0) as the default.
        While x.EOF = False
            glbSQL = "Select * from VinculoEmpregaticioVerba"
            glbSQL = glbSQL & " where cdVinculoEmpregaticio =" & x("cdVinculoEmpregaticio").Value
            glbSQL = glbSQL & " and cdVerbaOrigem = 2200"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, y) Then Exit Sub
            If y.EOF = False Then
                ArrayTrocaVinculo(y("cdVinculoEmpregaticio").Value) = y("cdverbaDestino").Value
            Else
                glbSQL = "Select * from VinculoEmpregaticioVerba"
                glbSQL = glbSQL & " where cdVinculoEmpregaticio = 0"
                glbSQL = glbSQL & " and cdVerbaOrigem = 2200"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, y) Then Exit Sub
                If y.EOF = False Then
                    ArrayTrocaVinculo(y("cdVinculoEmpregaticio").Value) = y("cdverbaDestino").Value
                End If
            End If
            y.Close()
            x.MoveNext()
        End While
        x.Close()

        ' LocCancela is cleared before any file work. The main loop checks it at the top of each
        ' pass, and DoEvents6 inside the loop lets UI events run between lines.
        LocCancela = False
        locArquivotxt = LocPathDataBase & "verbas.txt"

        ' First pass over verbas.txt: it only finds the highest source code in columns 1-4, so
        ' TabelaVerbas can be sized once. A line shorter than 34 characters aborts the conversion,
        ' because the second pass reads the target code from columns 30-33.
        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        While EOF6(1) = False
            LinhaBase = FileLineInput6(1)

            If Len6(LinhaBase) < 34 Then
                supSMsgBox("Alterou o tamanho da Verba (De/Para). Grave a tabela e converta novamente.", 48)
                FileClose6(1)
                Exit Sub
            End If
            If Val(Mid(LinhaBase, 1, 4)) > auxQTDEREGISTRO Then
                auxQTDEREGISTRO = Mid(LinhaBase, 1, 4)
            End If
        End While
        FileClose6(1)

        ' Second pass: TabelaVerbas(source code).campo2 receives columns 30-33, zero-padded to
        ' four digits. For example, a line beginning "0015" with "1040" at column 30 gives
        ' TabelaVerbas(15).campo2 = "1040". Codes absent from the file keep an empty campo2, which
        ' Val turns into 0; the entry loop treats that as an unmapped verba.
        ReDim TabelaVerbas(auxQTDEREGISTRO)
        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        While EOF6(1) = False
            LinhaBase = FileLineInput6(1)

            TabelaVerbas(Val(Mid(LinhaBase, 1, 4))).campo2 = Format6(Mid(LinhaBase, 30, 4), "0000", 0, 0)
        End While
        FileClose6(1)

        ' tab2.fpg is read from the folder selected in dirArquivo. Only two record types matter
        ' here, and every other line is ignored.
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\tab2.fpg"
        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Redim6(ArrayFaixaValores, 0, 0)

        While EOF6(1) = False
            LinhaBase = FileLineInput6(1)
            ' A type "11" record carries a source verba code in columns 3-6 and a one-character
            ' flag in column 160, stored as campo3. A flag of "S" later makes that verba count
            ' toward the slot 198/174 fallback sum. A code beyond TabelaVerbas means verbas.txt
            ' and tab2.fpg disagree, so the conversion stops.
            If Mid(LinhaBase, 1, 2) = "11" Then
                If Val(Mid(LinhaBase, 3, 4)) > UBound6(TabelaVerbas, 1) Then
                    supSMsgBox("Tabela de Verbas(Tab2.fpg = 11) está divergente das Verbas Gravadas no De/Para. Atualize.", 48)
                    FileClose6(1)
                    Exit Sub
                End If
                TabelaVerbas(Val(Mid(LinhaBase, 3, 4))).campo3 = Mid(LinhaBase, 160, 1)
            End If
            ' A type "64" record whose columns 3-5 are "000" adds one 14-character entry. The
            ' first six characters come from column 6 and are later compared with the base
            ' record's month followed by its year. The remaining eight characters are the date at
            ' column 36 as DDMMYYYY. When that date is not valid, "31" plus the same six
            ' characters are used instead, which gives day 31 of that month; AchaDataValida
            ' receives it in that form.
            If Mid(LinhaBase, 1, 2) = "64" And Mid(LinhaBase, 3, 3) = "000" Then
                RedimPreserve6(ArrayFaixaValores, 0, UBound6(ArrayFaixaValores, 1) + 1)
                ArrayFaixaValores(UBound6(ArrayFaixaValores, 1)).Value = Mid(LinhaBase, 6, 6)
                If IsDate6(Format6(Mid(LinhaBase, 36, 8), "00/00/0000", 0, 0)) = False Then
                    ArrayFaixaValores(UBound6(ArrayFaixaValores, 1)).Value = Trim(ArrayFaixaValores(UBound6(ArrayFaixaValores, 1)).Value) & "31" & Mid(LinhaBase, 6, 6)
                Else
                    ArrayFaixaValores(UBound6(ArrayFaixaValores, 1)).Value = Trim(ArrayFaixaValores(UBound6(ArrayFaixaValores, 1)).Value) & Format6(Mid(LinhaBase, 36, 8), "00000000", 0, 0)
                End If
            End If
        End While

        FileClose6(1)

        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\param2.fpg"
        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        While EOF6(1) = False
            LinhaBase = FileLineInput6(1)
            Format6("01/" & Format6(Mid(LinhaBase, 1, 2), "00", 0, 0) & "/" & Format6(Mid(LinhaBase, 3, 4), "0000", 0, 0), "dd/mm/yyyy", 0, 0)
        End While
        FileClose6(1)

        ' File #1 holds the base records (fichaf2.fpg) and #2 holds the entry lines (flanc2.fpg).
        ' After these two lines locArquivotxt holds the flanc2 path, so both the FileLen test and
        ' the error-53 message below refer to flanc2.
        locNroLinha = 0
        ReDim ArrayVerbasSemDePara(0)
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\fichaf2.fpg"
        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\flanc2.fpg"
        FileOpen6(2, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        pnlMsg.Visible = True

        ' Opens the field-validation rows of tables 2 and 3 into snpTabelaValida and
        ' snpTabelaValida1. Within this method they are only closed, at Fim_Conversao.
        glbSQL = "Select * from TabelaValidaCampos where nrTabela = 2"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpTabelaValida) Then Exit Sub
        glbSQL = "Select * from TabelaValidaCampos where nrTabela = 3"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpTabelaValida1) Then Exit Sub

        ' The whole conversion runs only when flanc2.fpg has content. If it is empty, control goes
        ' straight to GravaBaseEncargos and the closing steps.
        If FileLen(locArquivotxt) > 0 Then
            ' Sequenci.txt is a random-access file whose record length is that of locRegistro.
            ' Records 1 and 2 hold the selected period. Record 3 holds the line number to resume
            ' from. Records 4 and 5 receive the failing base and entry lines when the error
            ' handler runs.
            FileOpen6(3, LocPathDataBase & "Sequenci.txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, Len6(locRegistro.Value))
            locRegistro.Value = "Data de:  " & mskDataDe.Text
            FilePut6(3, locRegistro, 1, False, False)
            locRegistro.Value = "Data Até: " & mskDataAte.Text
            FilePut6(3, locRegistro, 2, False, False)
            ' CritFich.Rel is opened for output, so each run starts a fresh report. Every rejected
            ' base or entry line is written there instead of stopping the run.
            FileOpen6(4, LocPathDataBase & "CritFich.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            LocLinhaLanc = ""
            ' The error handler is active only from here on. LocLinhaLanc is the one-line
            ' lookahead buffer for flanc2; an empty value means the next entry line must be read.
            ' It keeps its content across base records.
            On Error GoTo Desfaz_Tran
            lblMensagem.Caption = "Convertendo FichaFinanceira"
            locNroLinha = 0
            LimpaArrayVerbaFicha()

            Do While Not EOF6(1)
                ' On cancel, record 3 is set to the next line number and a message shows where
                ' conversion stopped. The GoTo jumps over GravaBaseEncargos straight to
                ' Fim_Conversao.
                If LocCancela Then
                    locRegistro.Value = Format6(locNroLinha + 1, "000000000000000", 0, 0)
                    FilePut6(3, locRegistro, 3, False, False)
                    supSMsgBox("Converteu até Matrícula = " & Mid(LocLinhaBase, 1, 7) & "/" & Mid(LocLinhaBase, 8, 2) & ". Ano/Mês = " & Format6(Mid(LocLinhaBase, 10, 6), "0000/00", 0, 0), 64)
                    GoTo Fim_Conversao
                End If
                LocLinhaBase = FileLineInput6(1)
                locNroLinha = locNroLinha + 1
                ' Base records must be exactly 264 characters long, since fields are read up to
                ' columns 263-264. A shorter or longer line is logged and skipped.
                If Len6(LocLinhaBase) <> 264 Then
                    FilePrintLine6(4, "Erro - Linha: " & CStr(locNroLinha) & " incompleta. Verificar arquivo fichaf2.fpg.")
                    Continue Do
                End If
                If locNroLinha > locNroRegistro Then
                    If locMatriculaAnterior <> Mid(LocLinhaBase, 1, 7) & Mid(LocLinhaBase, 8, 2) Then
                        locRegistro.Value = Format6(locNroLinha, "000000000000000", 0, 0)
                        FilePut6(3, locRegistro, 3, False, False)
                        locMatriculaAnterior = Mid(LocLinhaBase, 1, 7) & Mid(LocLinhaBase, 8, 2)
                    End If
                End If
                DoEvents6()
                txtSequencia.Text = CStr(locNroLinha)
                lblMensagem.Caption = "Matric./Mês: " & Mid(LocLinhaBase, 1, 7) & "/" & Mid(LocLinhaBase, 8, 2) & "-" & Mid(LocLinhaBase, 10, 6)
                ' funVerificaCriticas returns an empty string when the line passes. Any other text
                ' is appended to the logged error and the line is skipped.
                glbParametro = funVerificaCriticas(LocLinhaBase, 2)
                If glbParametro <> "" Then
                    FilePrintLine6(4, "Erro - Base Ficha Matric./Mês: " & Mid(LocLinhaBase, 1, 7) & "/" & Mid(LocLinhaBase, 8, 2) & "-" & Mid(LocLinhaBase, 10, 6) & glbParametro)
                    Continue Do
                End If
                ' The competence month is built from year columns 10-13 and month columns 14-15 as
                ' a first-of-month date. An invalid date rejects the line.
                If Not IsDate6("01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0)) Then
                    FilePrintLine6(4, "Erro - Base Ficha Matric./Mês: " & Mid(LocLinhaBase, 1, 7) & "/" & Mid(LocLinhaBase, 8, 2) & "-" & Mid(LocLinhaBase, 10, 6) & " Data Inválida Posição 10 a 16")
                    Continue Do
                End If
                ' Lines before the restart point are still validated, so their errors are logged
                ' again, but they are not converted. The restart line itself shows a continuation
                ' message and seeds locMatriculaAnterior, so its own group does not rewrite record
                ' 3.
                If locNroLinha < locNroRegistro Then
                    Continue Do
                End If
                If locNroLinha = locNroRegistro Then
                    supSMsgBox("Continuação da Matrícula = " & Mid(LocLinhaBase, 1, 7) & "/" & Mid(LocLinhaBase, 8, 2) & ". Ano/Mês = " & Format6(Mid(LocLinhaBase, 10, 6), "0000/00", 0, 0), 64)
                    locMatriculaAnterior = Mid(LocLinhaBase, 1, 7) & Mid(LocLinhaBase, 8, 2)
                End If
                ' The period filter applies only when the "from" field forms a valid date. Both
                ' sides are six-digit year-month strings, so comparing them as strings orders them
                ' the same way as comparing numbers. The "to" side is formatted without its own
                ' validity check.
                If IsDate6("01/" & mskDataDe.FormattedText) Then
                    If Not (Format6(Mid(LocLinhaBase, 10, 4) & Mid(LocLinhaBase, 14, 2), "000000", 0, 0) >= Format6("01/" & mskDataDe.FormattedText, "yyyymm", 0, 0) And Format6(Mid(LocLinhaBase, 10, 4) & Mid(LocLinhaBase, 14, 2), "000000", 0, 0) <= Format6("01/" & mskDataAte.FormattedText, "yyyymm", 0, 0)) Then
                        Continue Do
                    End If
                End If
                ' Matrícula, contrato and the calculation type in columns 259-260 go straight into
                ' SQL text later, so lines whose fields aren't numeric are rejected here.
                If Not IsNumeric(Mid(LocLinhaBase, 1, 7)) Or Not IsNumeric(Mid(LocLinhaBase, 8, 2)) Or Not IsNumeric(Mid(LocLinhaBase, 259, 2)) Then
                    FilePrintLine6(4, "Erro - Base Ficha Matric./Mês: " & Mid(LocLinhaBase, 1, 7) & "/" & Mid(LocLinhaBase, 8, 2) & "-" & Mid(LocLinhaBase, 10, 6) & " Matrícula/Contrato/Cálculo Inválido")
                    Continue Do
                End If

                ' Fetches birth and retirement dates, vínculo, daily hours and IR table for the
                ' employee. The query joins Funcionario, Escala and Pessoa through the WHERE
                ' clause. The matrícula is padded to seven digits and the contrato passes through
                ' Val. When no row matches, the line is logged and skipped.
                glbSQL = "select dtNascimento, dtAposentadoria, cdVinculoEmpregaticio, nrHorasDia, cdTabelaIr from Funcionario, Escala, Pessoa"
                glbSQL = glbSQL & " where (CdMatricula =" & Format6(Mid(LocLinhaBase, 1, 7), "0000000", 0, 0)
                glbSQL = glbSQL & " and SqContrato = " & CStr(Val(Mid(LocLinhaBase, 8, 2))) & ")"
                glbSQL = glbSQL & " and (cdEscala = Funcionario.cdEscalaTrabalho)"
                glbSQL = glbSQL & " and (Pessoa.cdPessoa = Funcionario.cdPessoa)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsFuncionario) Then Exit Sub
                If rsFuncionario.EOF Then
                    rsFuncionario.Close()
                    FilePrintLine6(4, "Erro - Não Encontrou Funcionário/Escala: " & Mid(LocLinhaBase, 1, 7) & "/" & Mid(LocLinhaBase, 8, 2) & "-" & Mid(LocLinhaBase, 10, 6))
                    Continue Do
                End If
                ' A vínculo code larger than the highest registered one cannot index
                ' ArrayTrocaVinculo, so the record is logged and skipped.
                If rsFuncionario("cdVinculoEmpregaticio").Value > UBound6(ArrayTrocaVinculo, 1) Then
                    FilePrintLine6(4, "Erro - " & Mid(LocLinhaBase, 1, 7) & "/" & Mid(LocLinhaBase, 8, 2) & " Vínculo Empregatício não Cadastrado " & rsFuncionario("cdVinculoEmpregaticio").Value)
                    Continue Do
                End If
                ' Default monthly hours are daily hours × 30; for example, 8 hours a day gives
                ' 240. An entry line whose target verba equals the vínculo's mapped verba can
                ' replace this value with its own hours field.
                locHoraMensal = rsFuncionario("nrHorasDia").Value * 30
                ' The match key is columns 1-15 (matrícula, contrato, year, month) plus the
                ' calculation type from columns 259-260, 17 characters in all. Entry lines carry
                ' the same first 15 columns, with their calculation type at columns 49-50.
                locChave = Mid(LocLinhaBase, 1, 15) & Mid(LocLinhaBase, 259, 2)
                auxDtPagamento = ""
                ' Every entry is scanned without an early exit, so when several type "64" entries
                ' match the month, the last one wins. Its eight date digits are formatted as
                ' DD/MM/YYYY and passed through AchaDataValida.
                For locContador = 1 To UBound6(ArrayFaixaValores, 1)
                    If Mid(ArrayFaixaValores(locContador).Value, 1, 6) = Mid(LocLinhaBase, 14, 2) & Mid(LocLinhaBase, 10, 4) Then
                        auxDtPagamento = AchaDataValida(Format6(Mid(ArrayFaixaValores(locContador).Value, 7, 8), "00/00/0000", 0, 0))
                    End If
                Next
                ' With no usable type "64" date, the payment date falls back to the first day of
                ' the competence month.
                If auxDtPagamento = "" Or auxDtPagamento = "00/00/0000" Then
                    auxDtPagamento = "01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0)
                End If

                ' Merge step: flanc2 is consumed in step with fichaf2, so both files must be
                ' sorted ascending on the same key. The loop continues while lines remain or one
                ' is still buffered. Every path that rejects or consumes a line clears
                ' LocLinhaLanc, so the next pass reads a new line.
                Do While Not EOF6(2) Or LocLinhaLanc <> ""
                    If LocLinhaLanc = "" Then
                        LocLinhaLanc = FileLineInput6(2)
                    End If
                    If LocLinhaLanc = "" Then
                        Exit Do
                    End If
                    ' Month field columns 40-41 may go up to 13; anything above is rejected.
                    If Val(Mid(LocLinhaLanc, 40, 2)) > 13 Then
                        FilePrintLine6(4, "Erro - Lanc. Ficha Matric./Mês: " & Mid(LocLinhaBase, 1, 7) & "/" & Mid(LocLinhaBase, 8, 2) & "-" & Mid(LocLinhaBase, 10, 6) & " Mês não pode ser > 13")
                        LocLinhaLanc = ""
                        Continue Do
                    End If
                    If Not IsDate6("01/" & Format6(Mid(LocLinhaLanc, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaLanc, 10, 4), "0000", 0, 0)) Then
                        FilePrintLine6(4, "Erro - Lanc. Ficha Matric./Mês: " & Mid(LocLinhaBase, 1, 7) & "/" & Mid(LocLinhaBase, 8, 2) & "-" & Mid(LocLinhaLanc, 10, 6) & " Data Inválida Posição 10 a 16")
                        LocLinhaLanc = ""
                        Continue Do
                    End If
                    ' Entry lines whose key is numerically smaller than the current base key have
                    ' no base record left to join. This happens, for example, when their base line
                    ' was filtered or rejected. They are dropped without a log entry.
                    If Val(Mid(LocLinhaLanc, 1, 15) & Mid(LocLinhaLanc, 49, 2)) < Val(locChave) Then
                        LocLinhaLanc = ""
                        Continue Do
                    End If
                    ' A larger key belongs to a later base record. The line stays in the buffer
                    ' and the merge exits, so the next base record picks it up.
                    If Mid(LocLinhaLanc, 1, 15) & Mid(LocLinhaLanc, 49, 2) <> locChave Then
                        Exit Do
                    End If
                    glbParametro = funVerificaCriticas(LocLinhaLanc, 2)
                    If glbParametro <> "" Then
                        FilePrintLine6(4, "Erro - Lanc. Ficha Matric./Mês: " & Mid(LocLinhaBase, 1, 7) & "/" & Mid(LocLinhaBase, 8, 2) & "-" & Mid(LocLinhaBase, 10, 6) & glbParametro)
                        LocLinhaLanc = ""
                        Continue Do
                    End If
                    ' The source verba code is at columns 16-19. A code beyond TabelaVerbas has no
                    ' mapping: it is recorded once in ArrayVerbasSemDePara (under the condition
                    ' shown), using a linear duplicate check, for the report at the end. The line
                    ' itself is dropped.
                    If Val(Mid(LocLinhaLanc, 16, 4)) > UBound6(TabelaVerbas, 1) Then
                        glbItemSelect = False
                        For locContador = 1 To UBound6(ArrayVerbasSemDePara, 1)
                            If Val(Mid(LocLinhaLanc, 16, 4)) = ArrayVerbasSemDePara(locContador) Then
                                glbItemSelect = True
                                Exit For
                            End If
                        Next
                        If Not glbItemSelect Then
                            If Val(Mid(LocLinhaLanc, 11, 4)) > 0 Then
                                ReDim Preserve ArrayVerbasSemDePara(UBound6(ArrayVerbasSemDePara, 1) + 1)
                                ArrayVerbasSemDePara(UBound6(ArrayVerbasSemDePara, 1)) = Mid(LocLinhaLanc, 16, 4)
                            End If
                        End If
                        LocLinhaLanc = ""
                        Continue Do
                    End If
                    ' A code inside the table whose campo2 is blank or zero is treated the same
                    ' way: listed once for the report, then dropped.
                    If Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2) = 0 Then
                        glbItemSelect = False
                        For locContador = 1 To UBound6(ArrayVerbasSemDePara, 1)
                            If Val(Mid(LocLinhaLanc, 16, 4)) = ArrayVerbasSemDePara(locContador) Then
                                glbItemSelect = True
                                Exit For
                            End If
                        Next
                        If Not glbItemSelect Then
                            If Val(Mid(LocLinhaLanc, 16, 4)) > 0 Then
                                ReDim Preserve ArrayVerbasSemDePara(UBound6(ArrayVerbasSemDePara, 1) + 1)
                                ArrayVerbasSemDePara(UBound6(ArrayVerbasSemDePara, 1)) = Mid(LocLinhaLanc, 16, 4)
                            End If
                        End If
                        LocLinhaLanc = ""
                        Continue Do
                    End If
                    ' An amount field (columns 29-39) of all zeros contributes nothing, so the
                    ' line is consumed without touching any verba.
                    If Mid(LocLinhaLanc, 29, 11) = "00000000000" Then
                        LocLinhaLanc = ""
                        Continue Do
                    End If
                    ' When this line's target verba is the one mapped for the employee's vínculo,
                    ' a positive hours field replaces the default monthly hours.
                    If Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2) = ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value) Then
                        If IsNumeric6(Mid(LocLinhaLanc, 51, 11)) Then
                            If CDbl(Mid(LocLinhaLanc, 51, 11)) > 0 Then
                                ' The hours field is nine integer digits (columns 51-59) plus two
                                ' decimals (60-61), joined with a comma before CDbl. The
                                ' conversion therefore depends on a culture whose decimal
                                ' separator is the comma. For example, "00000022000" becomes
                                ' "000000220,00", which is 220.
                                locHoraMensal = CDbl(Format6(Mid(LocLinhaLanc, 51, 9), "000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 60, 2), "00", 0, 0))
                            End If
                        End If
                    End If
                    ' Target code 1003 is redirected to the vínculo's mapped verba. When the
                    ' vínculo has no mapping (0), the default from vínculo 0 stored at
                    ' ArrayTrocaVinculo(0) is used.
                    If Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2) = 1003 Then
                        If ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value) = 0 Then
                            If Mid(LocLinhaLanc, 20, 1) = " " Then
                                arrayVerbaFicha1(ArrayTrocaVinculo(0)).inRetificacao.Value = "B"
                            Else
                                arrayVerbaFicha1(ArrayTrocaVinculo(0)).inRetificacao.Value = Mid(LocLinhaLanc, 20, 1)
                            End If
                            arrayVerbaFicha1(ArrayTrocaVinculo(0)).cdVerba = ArrayTrocaVinculo(0)
                            ' Complement field, columns 21-28. For example, "00012345" takes
                            ' "000123" from columns 21-26, keeps its last five characters "00123",
                            ' adds "," and "45", and sends "00123,45" to funFormataValor.
                            ' Non-numeric text is stored as read, and a zero or blank field
                            ' becomes a single space.
                            If Val(Mid(LocLinhaLanc, 21, 8)) > 0 Then
                                If IsNumeric6(Mid(LocLinhaLanc, 21, 8)) Then
                                    arrayVerbaFicha1(ArrayTrocaVinculo(0)).vlComplemento.Value = funFormataValor(Right(Format6(Mid(LocLinhaLanc, 21, 6), "000000", 0, 0), 5) & "," & Format6(Mid(LocLinhaLanc, 27, 2), "00", 0, 0), 2)
                                Else
                                    arrayVerbaFicha1(ArrayTrocaVinculo(0)).vlComplemento.Value = Mid(LocLinhaLanc, 21, 8)
                                End If
                            Else
                                arrayVerbaFicha1(ArrayTrocaVinculo(0)).vlComplemento.Value = " "
                            End If
                            If IsNumeric6(Mid(LocLinhaLanc, 51, 11)) Then
                                If CDbl(Mid(LocLinhaLanc, 51, 11)) > 0 Then
                                    arrayVerbaFicha1(ArrayTrocaVinculo(0)).vlAuxiliar = CDbl(Format6(Mid(LocLinhaLanc, 51, 9), "000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 60, 2), "00", 0, 0))
                                End If
                            End If
                            ' Retification "D" and "C" amounts replace any earlier value for the
                            ' verba. All other flags add into VlMensal and VlIntegral, so several
                            ' lines for the same verba are summed. The amount is nine integer
                            ' digits plus two decimals: for example, "00000123450" gives 1234,50.
                            If arrayVerbaFicha1(ArrayTrocaVinculo(0)).inRetificacao.Value = "D" Then
                                arrayVerbaFicha1(ArrayTrocaVinculo(0)).vlIntegralD = CDbl(Format6(Mid(LocLinhaLanc, 29, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 38, 2), "00", 0, 0))
                            ElseIf arrayVerbaFicha1(ArrayTrocaVinculo(0)).inRetificacao.Value = "C" Then
                                arrayVerbaFicha1(ArrayTrocaVinculo(0)).vlIntegralC = CDbl(Format6(Mid(LocLinhaLanc, 29, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 38, 2), "00", 0, 0))
                            Else
                                arrayVerbaFicha1(ArrayTrocaVinculo(0)).VlMensal += CDbl(Format6(Mid(LocLinhaLanc, 29, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 38, 2), "00", 0, 0))
                                arrayVerbaFicha1(ArrayTrocaVinculo(0)).VlIntegral += CDbl(Format6(Mid(LocLinhaLanc, 29, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 38, 2), "00", 0, 0))
                            End If
                            ' auxDtPagamento is always filled by this point, so the other branches
                            ' run only when that string is not a valid date. An entry month
                            ' (columns 40-41) that differs from the base month gives the first day
                            ' of the following month. Otherwise the first day of the competence
                            ' month is used.
                            If IsDate6(auxDtPagamento) Then
                                arrayVerbaFicha1(ArrayTrocaVinculo(0)).DtPagamento.Value = auxDtPagamento
                            ElseIf Mid(LocLinhaLanc, 40, 2) <> Mid(LocLinhaBase, 14, 2) Then
                                arrayVerbaFicha1(ArrayTrocaVinculo(0)).DtPagamento.Value = CStr(DateAdd6("m", 1, "01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0)))
                            Else
                                arrayVerbaFicha1(ArrayTrocaVinculo(0)).DtPagamento.Value = "01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0)
                            End If
                        Else
                            ' Same handling as the default branch above, but written to the verba
                            ' mapped for the employee's own vínculo.
                            If Mid(LocLinhaLanc, 20, 1) = " " Then
                                arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).inRetificacao.Value = "B"
                            Else
                                arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).inRetificacao.Value = Mid(LocLinhaLanc, 20, 1)
                            End If
                            arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).cdVerba = ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)
                            If IsDate6(auxDtPagamento) Then
                                arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).DtPagamento.Value = auxDtPagamento
                            ElseIf Mid(LocLinhaLanc, 40, 2) <> Mid(LocLinhaBase, 14, 2) Then
                                arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).DtPagamento.Value = CStr(DateAdd6("m", 1, "01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0)))
                            Else
                                arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).DtPagamento.Value = "01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0)
                            End If
                            If Val(Mid(LocLinhaLanc, 21, 8)) > 0 Then
                                If IsNumeric6(Mid(LocLinhaLanc, 21, 8)) Then
                                    arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).vlComplemento.Value = funFormataValor(Right(Format6(Mid(LocLinhaLanc, 21, 6), "000000", 0, 0), 5) & "," & Format6(Mid(LocLinhaLanc, 27, 2), "00", 0, 0), 2)
                                Else
                                    arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).vlComplemento.Value = Mid(LocLinhaLanc, 21, 8)
                                End If
                            Else
                                arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).vlComplemento.Value = " "
                            End If
                            If IsNumeric6(Mid(LocLinhaLanc, 51, 11)) Then
                                If CDbl(Mid(LocLinhaLanc, 51, 11)) > 0 Then
                                    arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).vlAuxiliar = CDbl(Format6(Mid(LocLinhaLanc, 51, 9), "000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 60, 2), "00", 0, 0))
                                End If
                            End If
                            If arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).inRetificacao.Value = "D" Then
                                arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).vlIntegralD = CDbl(Format6(Mid(LocLinhaLanc, 29, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 38, 2), "00", 0, 0))
                            ElseIf arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).inRetificacao.Value = "C" Then
                                arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).vlIntegralC = CDbl(Format6(Mid(LocLinhaLanc, 29, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 38, 2), "00", 0, 0))
                            Else
                                arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).VlMensal += CDbl(Format6(Mid(LocLinhaLanc, 29, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 38, 2), "00", 0, 0))
                                arrayVerbaFicha1(ArrayTrocaVinculo(rsFuncionario("cdVinculoEmpregaticio").Value)).VlIntegral += CDbl(Format6(Mid(LocLinhaLanc, 29, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 38, 2), "00", 0, 0))
                            End If
                        End If
                    Else
                        ' General case: the line lands on its target verba,
                        ' TabelaVerbas(source).campo2, with the same flag, date, complement,
                        ' auxiliary and amount rules as the 1003 branches.
                        If Mid(LocLinhaLanc, 20, 1) = " " Then
                            arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).inRetificacao.Value = "B"
                        Else
                            arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).inRetificacao.Value = Mid(LocLinhaLanc, 20, 1)
                        End If
                        arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).cdVerba = Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)
                        If IsDate6(auxDtPagamento) Then
                            arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).DtPagamento.Value = auxDtPagamento
                        ElseIf Mid(LocLinhaLanc, 40, 2) <> Mid(LocLinhaBase, 14, 2) Then
                            arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).DtPagamento.Value = CStr(DateAdd6("m", 1, "01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0)))
                        Else
                            arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).DtPagamento.Value = "01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0)
                        End If
                        If Val(Mid(LocLinhaLanc, 21, 8)) > 0 Then
                            If IsNumeric6(Mid(LocLinhaLanc, 21, 8)) Then
                                arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).vlComplemento.Value = funFormataValor(Right(Format6(Mid(LocLinhaLanc, 21, 6), "000000", 0, 0), 5) & "," & Format6(Mid(LocLinhaLanc, 27, 2), "00", 0, 0), 2)
                            Else
                                arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).vlComplemento.Value = Mid(LocLinhaLanc, 21, 8)
                            End If
                        Else
                            arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).vlComplemento.Value = " "
                        End If
                        If IsNumeric6(Mid(LocLinhaLanc, 51, 11)) Then
                            If CDbl(Mid(LocLinhaLanc, 51, 11)) > 0 Then
                                arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).vlAuxiliar = CDbl(Format6(Mid(LocLinhaLanc, 51, 9), "000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 60, 2), "00", 0, 0))
                            End If
                        End If
                        If arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).inRetificacao.Value = "D" Then
                            arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).vlIntegralD = CDbl(Format6(Mid(LocLinhaLanc, 29, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 38, 2), "00", 0, 0))
                        ElseIf arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).inRetificacao.Value = "C" Then
                            arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).vlIntegralC = CDbl(Format6(Mid(LocLinhaLanc, 29, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 38, 2), "00", 0, 0))
                        Else
                            arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).VlMensal = arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).VlMensal + CDbl(Format6(Mid(LocLinhaLanc, 29, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 38, 2), "00", 0, 0))
                            arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).VlIntegral = arrayVerbaFicha1(Val(TabelaVerbas(Val(Mid(LocLinhaLanc, 16, 4))).campo2)).VlIntegral + CDbl(Format6(Mid(LocLinhaLanc, 29, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaLanc, 38, 2), "00", 0, 0))
                        End If
                    End If
                    LocLinhaLanc = ""
                Loop

                ' Fixed fields of the base record now fill positional verbas. These use plain
                ' assignment, so they overwrite whatever entry lines put into the same slot. Slot
                ' 174 takes the amount in columns 93-103, with the monthly hours as QtIntegral and
                ' 1 as QtMensal.
                arrayVerbaFicha1(ArrayPersonalizacao(174)).VlMensal = CDbl(Format6(Mid(LocLinhaBase, 93, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 102, 2), "00", 0, 0))
                arrayVerbaFicha1(ArrayPersonalizacao(174)).VlIntegral = CDbl(Format6(Mid(LocLinhaBase, 93, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 102, 2), "00", 0, 0))
                arrayVerbaFicha1(ArrayPersonalizacao(174)).cdVerba = ArrayPersonalizacao(174)
                arrayVerbaFicha1(ArrayPersonalizacao(174)).inRetificacao.Value = "B"
                arrayVerbaFicha1(ArrayPersonalizacao(174)).QtIntegral = locHoraMensal
                arrayVerbaFicha1(ArrayPersonalizacao(174)).QtMensal = 1
                arrayVerbaFicha1(ArrayPersonalizacao(174)).vlComplemento.Value = " "
                arrayVerbaFicha1(ArrayPersonalizacao(174)).DtPagamento.Value = auxDtPagamento
                ' Slot 198 takes the same amount divided by the monthly hours as VlMensal; for
                ' example, 2400,00 / 240 = 10. That per-hour figure is the divisor for every hour
                ' quantity computed below.
                arrayVerbaFicha1(ArrayPersonalizacao(198)).VlMensal = CDbl(Format6(Mid(LocLinhaBase, 93, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 102, 2), "00", 0, 0)) / locHoraMensal
                arrayVerbaFicha1(ArrayPersonalizacao(198)).VlIntegral = CDbl(Format6(Mid(LocLinhaBase, 93, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 102, 2), "00", 0, 0))
                arrayVerbaFicha1(ArrayPersonalizacao(198)).cdVerba = ArrayPersonalizacao(198)
                arrayVerbaFicha1(ArrayPersonalizacao(198)).inRetificacao.Value = "B"
                arrayVerbaFicha1(ArrayPersonalizacao(198)).QtIntegral = locHoraMensal
                arrayVerbaFicha1(ArrayPersonalizacao(198)).QtMensal = 1
                arrayVerbaFicha1(ArrayPersonalizacao(198)).vlComplemento.Value = " "
                arrayVerbaFicha1(ArrayPersonalizacao(198)).DtPagamento.Value = auxDtPagamento
                ' Each optional field fills its slot only when positive. Columns 16-26 fill slot
                ' 123, 27-37 slot 205, 60-70 slot 120, 71-81 slot 121, 82-92 slot 122, 49-59 slot
                ' 180, 131-141 slot 117, 194-204 slot 118 and 183-193 slot 181.
                If Val(Mid(LocLinhaBase, 16, 11)) > 0 Then
                    arrayVerbaFicha1(ArrayPersonalizacao(123)).VlMensal = CDbl(Format6(Mid(LocLinhaBase, 16, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 25, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(123)).VlIntegral = CDbl(Format6(Mid(LocLinhaBase, 16, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 25, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(123)).cdVerba = ArrayPersonalizacao(123)
                    arrayVerbaFicha1(ArrayPersonalizacao(123)).inRetificacao.Value = "B"
                    arrayVerbaFicha1(ArrayPersonalizacao(123)).vlComplemento.Value = " "
                    arrayVerbaFicha1(ArrayPersonalizacao(123)).DtPagamento.Value = auxDtPagamento
                End If
                If Val(Mid(LocLinhaBase, 27, 11)) > 0 Then
                    arrayVerbaFicha1(ArrayPersonalizacao(205)).VlMensal = CDbl(Format6(Mid(LocLinhaBase, 27, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 36, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(205)).VlIntegral = CDbl(Format6(Mid(LocLinhaBase, 27, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 36, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(205)).cdVerba = ArrayPersonalizacao(205)
                    arrayVerbaFicha1(ArrayPersonalizacao(205)).inRetificacao.Value = "B"
                    arrayVerbaFicha1(ArrayPersonalizacao(205)).vlComplemento.Value = " "
                    arrayVerbaFicha1(ArrayPersonalizacao(205)).DtPagamento.Value = auxDtPagamento
                End If
                If Val(Mid(LocLinhaBase, 60, 11)) > 0 Then
                    arrayVerbaFicha1(ArrayPersonalizacao(120)).VlMensal = CDbl(Format6(Mid(LocLinhaBase, 60, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 69, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(120)).VlIntegral = CDbl(Format6(Mid(LocLinhaBase, 60, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 69, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(120)).cdVerba = ArrayPersonalizacao(120)
                    arrayVerbaFicha1(ArrayPersonalizacao(120)).inRetificacao.Value = "B"
                    arrayVerbaFicha1(ArrayPersonalizacao(120)).vlComplemento.Value = " "
                    arrayVerbaFicha1(ArrayPersonalizacao(120)).DtPagamento.Value = auxDtPagamento
                End If
                ' Slot 158 is triggered by columns 126-127, which also become its complement. Its
                ' amount comes from columns 224-234.
                If Val(Mid(LocLinhaBase, 126, 2)) > 0 Then
                    arrayVerbaFicha1(ArrayPersonalizacao(158)).VlMensal = CDbl(Format6(Mid(LocLinhaBase, 224, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 233, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(158)).VlIntegral = CDbl(Format6(Mid(LocLinhaBase, 224, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 233, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(158)).cdVerba = ArrayPersonalizacao(158)
                    arrayVerbaFicha1(ArrayPersonalizacao(158)).inRetificacao.Value = "B"
                    arrayVerbaFicha1(ArrayPersonalizacao(158)).vlComplemento.Value = Mid(LocLinhaBase, 126, 2)
                    arrayVerbaFicha1(ArrayPersonalizacao(158)).DtPagamento.Value = auxDtPagamento
                End If
                ' Slots 4 and 166 carry only a complement, from columns 261-262 and 263-264, and
                ' have zero amounts. They reach the database only if the write loop's complement
                ' or fixed-code rules accept their verba.
                If Val(Mid(LocLinhaBase, 261, 2)) > 0 Then
                    arrayVerbaFicha1(ArrayPersonalizacao(4)).VlMensal = 0
                    arrayVerbaFicha1(ArrayPersonalizacao(4)).VlIntegral = 0
                    arrayVerbaFicha1(ArrayPersonalizacao(4)).cdVerba = ArrayPersonalizacao(4)
                    arrayVerbaFicha1(ArrayPersonalizacao(4)).inRetificacao.Value = "B"
                    arrayVerbaFicha1(ArrayPersonalizacao(4)).vlComplemento.Value = Mid(LocLinhaBase, 261, 2)
                    arrayVerbaFicha1(ArrayPersonalizacao(4)).DtPagamento.Value = auxDtPagamento
                End If
                If Val(Mid(LocLinhaBase, 263, 2)) > 0 Then
                    arrayVerbaFicha1(ArrayPersonalizacao(166)).VlMensal = 0
                    arrayVerbaFicha1(ArrayPersonalizacao(166)).VlIntegral = 0
                    arrayVerbaFicha1(ArrayPersonalizacao(166)).cdVerba = ArrayPersonalizacao(166)
                    arrayVerbaFicha1(ArrayPersonalizacao(166)).inRetificacao.Value = "B"
                    arrayVerbaFicha1(ArrayPersonalizacao(166)).vlComplemento.Value = Mid(LocLinhaBase, 263, 2)
                    arrayVerbaFicha1(ArrayPersonalizacao(166)).DtPagamento.Value = auxDtPagamento
                End If
                If Val(Mid(LocLinhaBase, 71, 11)) > 0 Then
                    arrayVerbaFicha1(ArrayPersonalizacao(121)).VlMensal = CDbl(Format6(Mid(LocLinhaBase, 71, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 80, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(121)).VlIntegral = CDbl(Format6(Mid(LocLinhaBase, 71, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 80, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(121)).cdVerba = ArrayPersonalizacao(121)
                    arrayVerbaFicha1(ArrayPersonalizacao(121)).inRetificacao.Value = "B"
                    arrayVerbaFicha1(ArrayPersonalizacao(121)).vlComplemento.Value = " "
                    arrayVerbaFicha1(ArrayPersonalizacao(121)).DtPagamento.Value = auxDtPagamento
                End If
                If Val(Mid(LocLinhaBase, 82, 11)) > 0 Then
                    arrayVerbaFicha1(ArrayPersonalizacao(122)).VlMensal = CDbl(Format6(Mid(LocLinhaBase, 82, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 91, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(122)).VlIntegral = CDbl(Format6(Mid(LocLinhaBase, 82, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 91, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(122)).cdVerba = ArrayPersonalizacao(122)
                    arrayVerbaFicha1(ArrayPersonalizacao(122)).inRetificacao.Value = "B"
                    arrayVerbaFicha1(ArrayPersonalizacao(122)).vlComplemento.Value = " "
                    arrayVerbaFicha1(ArrayPersonalizacao(122)).DtPagamento.Value = auxDtPagamento
                End If
                If Val(Mid(LocLinhaBase, 49, 11)) > 0 Then
                    arrayVerbaFicha1(ArrayPersonalizacao(180)).VlMensal = CDbl(Format6(Mid(LocLinhaBase, 49, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 58, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(180)).VlIntegral = CDbl(Format6(Mid(LocLinhaBase, 49, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 58, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(180)).cdVerba = ArrayPersonalizacao(180)
                    arrayVerbaFicha1(ArrayPersonalizacao(180)).inRetificacao.Value = "B"
                    arrayVerbaFicha1(ArrayPersonalizacao(180)).vlComplemento.Value = " "
                    arrayVerbaFicha1(ArrayPersonalizacao(180)).DtPagamento.Value = auxDtPagamento
                End If
                If Val(Mid(LocLinhaBase, 131, 11)) > 0 Then
                    arrayVerbaFicha1(ArrayPersonalizacao(117)).VlMensal = CDbl(Format6(Mid(LocLinhaBase, 131, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 140, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(117)).VlIntegral = CDbl(Format6(Mid(LocLinhaBase, 131, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 140, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(117)).cdVerba = ArrayPersonalizacao(117)
                    arrayVerbaFicha1(ArrayPersonalizacao(117)).inRetificacao.Value = "B"
                    arrayVerbaFicha1(ArrayPersonalizacao(117)).vlComplemento.Value = " "
                    arrayVerbaFicha1(ArrayPersonalizacao(117)).DtPagamento.Value = auxDtPagamento
                End If
                If Val(Mid(LocLinhaBase, 194, 11)) > 0 Then
                    arrayVerbaFicha1(ArrayPersonalizacao(118)).VlMensal = CDbl(Format6(Mid(LocLinhaBase, 194, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 203, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(118)).VlIntegral = CDbl(Format6(Mid(LocLinhaBase, 194, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 203, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(118)).cdVerba = ArrayPersonalizacao(118)
                    arrayVerbaFicha1(ArrayPersonalizacao(118)).inRetificacao.Value = "B"
                    arrayVerbaFicha1(ArrayPersonalizacao(118)).vlComplemento.Value = " "
                    arrayVerbaFicha1(ArrayPersonalizacao(118)).DtPagamento.Value = auxDtPagamento
                End If
                If Val(Mid(LocLinhaBase, 183, 11)) > 0 Then
                    arrayVerbaFicha1(ArrayPersonalizacao(181)).VlMensal = CDbl(Format6(Mid(LocLinhaBase, 183, 9), "000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 192, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(181)).VlIntegral = CDbl(Format6(Mid(LocLinhaBase, 183, 9), "0000000000", 0, 0) & "," & Format6(Mid(LocLinhaBase, 192, 2), "00", 0, 0))
                    arrayVerbaFicha1(ArrayPersonalizacao(181)).cdVerba = ArrayPersonalizacao(181)
                    arrayVerbaFicha1(ArrayPersonalizacao(181)).inRetificacao.Value = "B"
                    arrayVerbaFicha1(ArrayPersonalizacao(181)).vlComplemento.Value = " "
                    arrayVerbaFicha1(ArrayPersonalizacao(181)).DtPagamento.Value = auxDtPagamento
                End If
                ' Age rule: applies only when a retirement date exists. Age is months between
                ' birth and competence divided by 12, so 779 months gives about 64.92 and does not
                ' qualify, while 780 gives exactly 65 and does.
                If IsDate6(rsFuncionario("dtAposentadoria").Value) Then
                    If DateDiff6("m", rsFuncionario("dtNascimento").Value, "01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 12 >= 65 Then
                        ' Checks FichaFinanceira for an existing verba 1377 row with calculation
                        ' type 9, habilitação 1 and flag "B" in this competence. When one is
                        ' present, no deduction is added. Date literals use the #mm/dd/yyyy# form.
                        glbSQL = "Select * from FichaFinanceira"
                        glbSQL = glbSQL & " WHERE cdMatricula = " & Mid(LocLinhaBase, 1, 7)
                        glbSQL = glbSQL & " AND sqContrato = " & Mid(LocLinhaBase, 8, 2)
                        glbSQL = glbSQL & " AND dtCompetencia = #" & Format6("01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " AND tpCalculo = 9"
                        glbSQL = glbSQL & " AND sqHabilitacao = 1"
                        glbSQL = glbSQL & " AND cdVerba = 1377"
                        glbSQL = glbSQL & " AND inRetificacao = 'B'"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
                        If glbSnapShot.EOF Then
                            glbSnapShot.Close()
                            ' Looks up the employee's IR table for the competence. A positive
                            ' VDeducaoEstatutario65 fills slot 377; a missing row only writes a
                            ' warning, and conversion continues.
                            glbSQL = "Select * from IR"
                            glbSQL &= " where cdTabelaIr =" & rsFuncionario("cdTabelaIR").Value
                            glbSQL = glbSQL & "   and DtReferencia = #" & Format6("01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
                            If Not glbSnapShot.EOF Then
                                If glbSnapShot("VDeducaoEstatutario65").Value > 0 Then
                                    arrayVerbaFicha1(ArrayPersonalizacao(377)).VlMensal = glbSnapShot("VDeducaoEstatutario65").Value
                                    arrayVerbaFicha1(ArrayPersonalizacao(377)).VlIntegral = glbSnapShot("VDeducaoEstatutario65").Value
                                    arrayVerbaFicha1(ArrayPersonalizacao(377)).cdVerba = ArrayPersonalizacao(377)
                                    arrayVerbaFicha1(ArrayPersonalizacao(377)).inRetificacao.Value = "B"
                                    arrayVerbaFicha1(ArrayPersonalizacao(377)).vlComplemento.Value = " "
                                    arrayVerbaFicha1(ArrayPersonalizacao(377)).DtPagamento.Value = auxDtPagamento
                                End If
                            Else
                                FilePrintLine6(4, "Aviso - Lanc. Ficha Matric./Mês: " & Mid(LocLinhaBase, 1, 7) & "/" & Mid(LocLinhaBase, 8, 2) & " Ano/Mês " & Mid(LocLinhaBase, 10, 6) & " ***Tabela IRRF não Cadastrada*** (1377 Dedução IRRF 65 Anos)")
                            End If
                            glbSnapShot.Close()
                        Else
                            glbSnapShot.Close()
                        End If
                    End If
                End If
                ' When the base record gave no per-hour figure, slot 198 is rebuilt from verbas
                ' flagged "S" in tab2. Each flagged source adds its target's VlMensal divided by
                ' the monthly hours, and its VlIntegral, to slot 198, and the raw values to slot
                ' 174. Several source codes that map to one target add that target more than once.
                ' Sources without a mapping read index 0.
                If arrayVerbaFicha1(ArrayPersonalizacao(198)).VlMensal = 0 Then
                    For locContador = 1 To UBound6(TabelaVerbas, 1)
                        If TabelaVerbas(locContador).campo3 = "S" Then
                            arrayVerbaFicha1(ArrayPersonalizacao(198)).VlMensal += arrayVerbaFicha1(Val(TabelaVerbas(locContador).campo2)).VlMensal / locHoraMensal
                            arrayVerbaFicha1(ArrayPersonalizacao(198)).VlIntegral += arrayVerbaFicha1(Val(TabelaVerbas(locContador).campo2)).VlIntegral
                            arrayVerbaFicha1(ArrayPersonalizacao(198)).DtPagamento.Value = auxDtPagamento
                            arrayVerbaFicha1(ArrayPersonalizacao(174)).VlMensal += arrayVerbaFicha1(Val(TabelaVerbas(locContador).campo2)).VlMensal
                            arrayVerbaFicha1(ArrayPersonalizacao(174)).VlIntegral += arrayVerbaFicha1(Val(TabelaVerbas(locContador).campo2)).VlIntegral
                            arrayVerbaFicha1(ArrayPersonalizacao(174)).DtPagamento.Value = auxDtPagamento
                        End If
                    Next
                    ' A per-hour figure produced by this fallback is reported once per matrícula
                    ' plus contrato, tracked in locUltimaMatricula. Each verba's hour quantities
                    ' are then its value divided by the figure, truncated to two decimals; for
                    ' example, 500 / 10 = 50.00.
                    If arrayVerbaFicha1(ArrayPersonalizacao(198)).VlMensal > 0 Then
                        If Mid(LocLinhaBase, 1, 9) <> locUltimaMatricula Then
                            FilePrintLine6(4, "Erro - " & Mid(LocLinhaBase, 1, 9) & " Ano/Mês =" & Mid(LocLinhaBase, 10, 6) & " Gerou Base Salário ")
                            locUltimaMatricula = Mid(LocLinhaBase, 1, 9)
                        End If
                        For locContador = 1 To UBound6(arrayVerbaFicha1, 1)
                            If arrayVerbaFicha1(locContador).VlIntegral > 0 Then
                                arrayVerbaFicha1(locContador).qtHorasIntegral = TruncaDecimal(arrayVerbaFicha1(locContador).VlIntegral / arrayVerbaFicha1(ArrayPersonalizacao(198)).VlMensal, 2)
                            End If
                            If arrayVerbaFicha1(locContador).VlMensal > 0 Then
                                arrayVerbaFicha1(locContador).qtHorasMensal = TruncaDecimal(arrayVerbaFicha1(locContador).VlMensal / arrayVerbaFicha1(ArrayPersonalizacao(198)).VlMensal, 2)
                            End If
                        Next
                    End If
                End If
                ' All employee fields have been read, so the recordset is closed before the
                ' database writes begin.
                rsFuncionario.Close()

                ' Each base record is its own transaction. Deleting the rows for this matrícula,
                ' contrato, competence and calculation type first means a rerun replaces the rows
                ' instead of duplicating them.
                supBeginTrans()
                glbSQL = "Delete * from FichaFinanceira"
                glbSQL = glbSQL & " where cdMatricula =" & Mid(LocLinhaBase, 1, 7)
                glbSQL = glbSQL & " and sqContrato = " & Mid(LocLinhaBase, 8, 2)
                glbSQL = glbSQL & " and dtCompetencia =#" & Format6("01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and tpCalculo = " & Mid(LocLinhaBase, 259, 2)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub

                ' ApuraLiquido is called with no arguments while locContador holds the current
                ' verba index. locContador is not a local of this method, so the index reaches it
                ' as shared state. Category "F" verbas, and verbas with no positive amount or no
                ' code, are left out of the totals.
                LocProventos = 0
                LocVantagens = 0
                LocDescontos = 0
                For locContador = 1 To UBound6(arrayVerbaFicha1, 1)
                    If arrayVerbaFicha1(locContador).TpCategoria.Value <> "F" Then
                        If (arrayVerbaFicha1(locContador).VlMensal > 0 Or arrayVerbaFicha1(locContador).vlIntegralC > 0 Or arrayVerbaFicha1(locContador).vlIntegralD > 0) And arrayVerbaFicha1(locContador).cdVerba > 0 Then
                            ApuraLiquido()
                        End If
                    End If
                Next
                ' Slots 155, 156 and 157 receive the proventos, descontos and vantagens totals
                ' accumulated above.
                arrayVerbaFicha1(ArrayPersonalizacao(155)).VlMensal = LocProventos
                arrayVerbaFicha1(ArrayPersonalizacao(155)).VlIntegral = LocProventos
                arrayVerbaFicha1(ArrayPersonalizacao(155)).cdVerba = ArrayPersonalizacao(155)
                arrayVerbaFicha1(ArrayPersonalizacao(155)).inRetificacao.Value = "B"
                arrayVerbaFicha1(ArrayPersonalizacao(155)).vlComplemento.Value = " "
                arrayVerbaFicha1(ArrayPersonalizacao(155)).DtPagamento.Value = auxDtPagamento
                arrayVerbaFicha1(ArrayPersonalizacao(156)).VlMensal = LocDescontos
                arrayVerbaFicha1(ArrayPersonalizacao(156)).VlIntegral = LocDescontos
                arrayVerbaFicha1(ArrayPersonalizacao(156)).cdVerba = ArrayPersonalizacao(156)
                arrayVerbaFicha1(ArrayPersonalizacao(156)).inRetificacao.Value = "B"
                arrayVerbaFicha1(ArrayPersonalizacao(156)).vlComplemento.Value = " "
                arrayVerbaFicha1(ArrayPersonalizacao(156)).DtPagamento.Value = auxDtPagamento
                arrayVerbaFicha1(ArrayPersonalizacao(157)).VlMensal = LocVantagens
                arrayVerbaFicha1(ArrayPersonalizacao(157)).VlIntegral = LocVantagens
                arrayVerbaFicha1(ArrayPersonalizacao(157)).cdVerba = ArrayPersonalizacao(157)
                arrayVerbaFicha1(ArrayPersonalizacao(157)).inRetificacao.Value = "B"
                arrayVerbaFicha1(ArrayPersonalizacao(157)).vlComplemento.Value = " "
                arrayVerbaFicha1(ArrayPersonalizacao(157)).DtPagamento.Value = auxDtPagamento
                ' Net = proventos + vantagens − descontos, floored at zero. For example, 3000 +
                ' 200 − 800 = 2400, while descontos of 3500 would give 0.
                If LocProventos + LocVantagens - LocDescontos < 0 Then
                    arrayVerbaFicha1(ArrayPersonalizacao(13)).VlMensal = 0
                    arrayVerbaFicha1(ArrayPersonalizacao(13)).VlIntegral = 0
                Else
                    arrayVerbaFicha1(ArrayPersonalizacao(13)).VlMensal = LocProventos + LocVantagens - LocDescontos
                    arrayVerbaFicha1(ArrayPersonalizacao(13)).VlIntegral = LocProventos + LocVantagens - LocDescontos
                End If
                arrayVerbaFicha1(ArrayPersonalizacao(13)).cdVerba = ArrayPersonalizacao(13)
                arrayVerbaFicha1(ArrayPersonalizacao(13)).inRetificacao.Value = "B"
                arrayVerbaFicha1(ArrayPersonalizacao(13)).vlComplemento.Value = " "
                arrayVerbaFicha1(ArrayPersonalizacao(13)).DtPagamento.Value = auxDtPagamento

                ' A verba gets a "B" row when its VlMensal is positive and it has a code. Verbas
                ' 1004, 1166 and 1158 also get one when their complement is not blank; the
                ' single-space placeholder trims to empty. Codes 1013 and 1155-1157 always get a
                ' row, even at zero. locGrava is a Short, so False and True are stored as 0 and
                ' -1.
                For locContador = 1 To UBound6(arrayVerbaFicha1, 1)
                    locGrava = False
                    If arrayVerbaFicha1(locContador).VlMensal > 0 And arrayVerbaFicha1(locContador).cdVerba > 0 Then
                        locGrava = True
                    ElseIf Trim(arrayVerbaFicha1(locContador).vlComplemento.Value) <> "" And (arrayVerbaFicha1(locContador).cdVerba = 1004 Or arrayVerbaFicha1(locContador).cdVerba = 1166 Or arrayVerbaFicha1(locContador).cdVerba = 1158) Then
                        locGrava = True
                    Else
                        Select Case arrayVerbaFicha1(locContador).cdVerba
                            Case 1013, 1155 To 1157
                                locGrava = True
                        End Select
                    End If
                    If (arrayVerbaFicha1(locContador).VlMensal > 0 And arrayVerbaFicha1(locContador).cdVerba > 0) Or locGrava Then
                        ' Positional parameters: matrícula, contrato, competence (mm/dd/yyyy),
                        ' calculation type, habilitação 1, verba, flag "B", payment date, a zero,
                        ' complement, VlMensal, VlIntegral, QtIntegral, QtMensal, "S", vlAuxiliar,
                        ' the two hour quantities, then "S". Text values are wrapped in double
                        ' quotes after supDuplicaAspas, and numbers pass through
                        ' supConverteNumeroFormatoAmericano.
                        glbSQL = "EXEC sp_InsereFichaFinanceiraConv "
                        glbSQL = glbSQL & Mid(LocLinhaBase, 1, 7)
                        glbSQL = glbSQL & ", " & Mid(LocLinhaBase, 8, 2)
                        glbSQL = glbSQL & ", '" & Format6("01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0), "mm/dd/yyyy", 0, 0) & "'"
                        glbSQL = glbSQL & ", " & Mid(LocLinhaBase, 259, 2)
                        glbSQL = glbSQL & ", " & 1
                        glbSQL = glbSQL & ", " & arrayVerbaFicha1(locContador).cdVerba
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("B") & """"
                        glbSQL = glbSQL & ", '" & Format6(auxDtPagamento, "mm/dd/yyyy", 0, 0) & "'"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(arrayVerbaFicha1(locContador).vlComplemento.Value) & """"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha1(locContador).VlMensal)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha1(locContador).VlIntegral)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha1(locContador).QtIntegral)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha1(locContador).QtMensal)
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha1(locContador).vlAuxiliar)
                        ' Hour quantities are computed again here from the values and the slot 198
                        ' figure. They do not use the qtHoras fields set in the fallback step, and
                        ' they become 0 when no per-hour figure exists.
                        If arrayVerbaFicha1(ArrayPersonalizacao(198)).VlMensal > 0 Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(arrayVerbaFicha1(locContador).VlIntegral / arrayVerbaFicha1(ArrayPersonalizacao(198)).VlMensal, 2))
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(arrayVerbaFicha1(locContador).VlMensal / arrayVerbaFicha1(ArrayPersonalizacao(198)).VlMensal, 2))
                        Else
                            glbSQL = glbSQL & ", 0"
                            glbSQL = glbSQL & ", 0"
                        End If
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
                        ' locdtCompetencia_Maior keeps the latest competence written in this run.
                        ' The comparison is on yyyymm strings, and the value is stored as
                        ' dd/mm/yyyy.
                        If Format6("01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0), "yyyymm", 0, 0) > Format6(locdtCompetencia_Maior, "YYYYMM", 0, 0) Then
                            locdtCompetencia_Maior = Format6("01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0), "dd/mm/yyyy", 0, 0)
                        End If
                    End If
                    ' A positive "C" amount produces a separate row flagged "C". It carries
                    ' vlIntegralC in both value columns and a zero auxiliary value, so one verba
                    ' can yield up to three rows: B, C and D.
                    If arrayVerbaFicha1(locContador).vlIntegralC > 0 And arrayVerbaFicha1(locContador).cdVerba > 0 Then
                        glbSQL = "EXEC sp_InsereFichaFinanceiraConv "
                        glbSQL = glbSQL & Mid(LocLinhaBase, 1, 7)
                        glbSQL = glbSQL & ", " & Mid(LocLinhaBase, 8, 2)
                        glbSQL = glbSQL & ", '" & Format6("01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0), "mm/dd/yyyy", 0, 0) & "'"
                        glbSQL = glbSQL & ", " & Mid(LocLinhaBase, 259, 2)
                        glbSQL = glbSQL & ", " & 1
                        glbSQL = glbSQL & ", " & arrayVerbaFicha1(locContador).cdVerba
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("C") & """"
                        glbSQL = glbSQL & ", '" & Format6(auxDtPagamento, "mm/dd/yyyy", 0, 0) & "'"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(arrayVerbaFicha1(locContador).vlComplemento.Value) & """"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha1(locContador).vlIntegralC)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha1(locContador).vlIntegralC)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha1(locContador).QtIntegral)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha1(locContador).QtMensal)
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                        If arrayVerbaFicha1(ArrayPersonalizacao(198)).VlMensal > 0 Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(arrayVerbaFicha1(locContador).vlIntegralC / arrayVerbaFicha1(ArrayPersonalizacao(198)).VlMensal, 2))
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(arrayVerbaFicha1(locContador).vlIntegralC / arrayVerbaFicha1(ArrayPersonalizacao(198)).VlMensal, 2))
                        Else
                            glbSQL = glbSQL & ", 0"
                            glbSQL = glbSQL & ", 0"
                        End If
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
                        If Format6("01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0), "yyyymm", 0, 0) > Format6(locdtCompetencia_Maior, "YYYYMM", 0, 0) Then
                            locdtCompetencia_Maior = Format6("01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0), "dd/mm/yyyy", 0, 0)
                        End If
                    End If
                    ' Same as the "C" row, for the "D" amount.
                    If arrayVerbaFicha1(locContador).vlIntegralD > 0 And arrayVerbaFicha1(locContador).cdVerba > 0 Then
                        glbSQL = "EXEC sp_InsereFichaFinanceiraConv "
                        glbSQL = glbSQL & Mid(LocLinhaBase, 1, 7)
                        glbSQL = glbSQL & ", " & Mid(LocLinhaBase, 8, 2)
                        glbSQL = glbSQL & ", '" & Format6("01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0), "mm/dd/yyyy", 0, 0) & "'"
                        glbSQL = glbSQL & ", " & Mid(LocLinhaBase, 259, 2)
                        glbSQL = glbSQL & ", " & 1
                        glbSQL = glbSQL & ", " & arrayVerbaFicha1(locContador).cdVerba
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("D") & """"
                        glbSQL = glbSQL & ", '" & Format6(auxDtPagamento, "mm/dd/yyyy", 0, 0) & "'"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(arrayVerbaFicha1(locContador).vlComplemento.Value) & """"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha1(locContador).vlIntegralD)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha1(locContador).vlIntegralD)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha1(locContador).QtIntegral)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha1(locContador).QtMensal)
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                        If arrayVerbaFicha1(ArrayPersonalizacao(198)).VlMensal > 0 Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(arrayVerbaFicha1(locContador).vlIntegralD / arrayVerbaFicha1(ArrayPersonalizacao(198)).VlMensal, 2))
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(arrayVerbaFicha1(locContador).vlIntegralD / arrayVerbaFicha1(ArrayPersonalizacao(198)).VlMensal, 2))
                        Else
                            glbSQL = glbSQL & ", 0"
                            glbSQL = glbSQL & ", 0"
                        End If
                        glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
                        If Format6("01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0), "yyyymm", 0, 0) > Format6(locdtCompetencia_Maior, "YYYYMM", 0, 0) Then
                            locdtCompetencia_Maior = Format6("01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0), "dd/mm/yyyy", 0, 0)
                        End If
                    End If
                Next
                ' Because "B" amounts are added with +=, values left in arrayVerbaFicha1 would
                ' carry into the next base record. LimpaArrayVerbaFicha is called here and before
                ' the loop as the reset point. The commit then closes this record's delete and
                ' inserts.
                LimpaArrayVerbaFicha()
                supCommitTrans()
                DoEvents6()
            Loop
        End If

        ' Reached only when the base file is exhausted or flanc2 is empty. The cancel path jumps
        ' past this call.
        GravaBaseEncargos()
Fim_Conversao:
        ' Lists each source verba code that had entry lines but no usable mapping, collected
        ' during the merge.
        If UBound6(ArrayVerbasSemDePara, 1) > 0 Then
            FilePrintLine6(4, "Erro - Verbas não Informadas(De/Para) e com Lançamento na Ficha Financeira")
            For locContador = 1 To UBound6(ArrayVerbasSemDePara, 1)
                FilePrintLine6(4, CStr(ArrayVerbasSemDePara(locContador)))
            Next
        End If
        snpTabelaValida.Close()
        snpTabelaValida1.Close()
        FileClose6(1)
        FileClose6(2)
        ' After a full run, record 3 is set to zero. The cancel and error paths leave their own
        ' line number there instead.
        If Not LocCancela Then
            locRegistro.Value = Format6(0, "000000000000000", 0, 0)
            FilePut6(3, locRegistro, 3, False, False)
        End If
        FileClose6(3)
        FileClose6(4)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' If anything was logged, the user is told and the report is opened for viewing.
        If FileLen(LocPathDataBase & "CritFich.Rel") > 0 Then
            supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "CritFich.Rel.", 16)
            supVisualizacaoRelatorio(True, "CritFich.Rel")
        End If
        Exit Sub

Desfaz_Tran:
        ' Error 53 is reported as the file not found, naming the path in locArquivotxt.
        If Err.Number = 53 Then
            supSMsgBox("Arquivo não encontrado " & locArquivotxt & ".", 16)
            zzzLimpaForm()
        Else
            ' When supVerificaErro returns 1, Resume retries the failing statement. When it
            ' returns 2, zzzLimpaForm is called. Every case except the retry continues into the
            ' cleanup below.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                    zzzLimpaForm()
            End Select
        End If
        ' Removes this matrícula, contrato and competence's rows without filtering on calculation
        ' type, so every calculation type of that month is cleared.
        glbSQL = "Delete * from FichaFinanceira"
        glbSQL = glbSQL & " where cdMatricula =" & Mid(LocLinhaBase, 1, 7)
        glbSQL = glbSQL & " and sqContrato = " & Mid(LocLinhaBase, 8, 2)
        glbSQL = glbSQL & " and dtCompetencia =#" & Format6("01/" & Format6(Mid(LocLinhaBase, 14, 2), "00", 0, 0) & "/" & Format6(Mid(LocLinhaBase, 10, 4), "0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
        ' Record 3 gets the current line number, so a resumed run includes the failing line.
        ' Records 4 and 5 keep the base line and the buffered entry line for inspection.
        locRegistro.Value = Format6(locNroLinha, "000000000000000", 0, 0)
        FilePut6(3, locRegistro, 3, False, False)
        locRegistro.Value = "Linha FichaF2.fpg " & LocLinhaBase
        FilePut6(3, locRegistro, 4, False, False)
        locRegistro.Value = "Linha Flanc2.fpg " & LocLinhaLanc
        FilePut6(3, locRegistro, 5, False, False)
        FileClose6(3)
        FileClose6(4)
        FileClose6(1)
        FileClose6(2)
    End Sub
End Class
