' Fills three worksheets of a spreadsheet report, A10, A11 and A12, with staff and job data read
' through DAO recordsets. Each method selects its sheet and writes the municipality header in row
' 5. It then writes one block per record from a fixed starting row, inserting a row after each
' block so the rows below move down. Last, it writes the responsible person's name and today's
' date three rows under the last row used. A10 and A12 both read the shared snpFuncionario
' recordset from its current position and leave it at EOF, so it must be repositioned before the
' other of the two reads it. A11 reads the Cargo table instead.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrSigfisGeraTCERJ
    Inherits SUControlador

    ''' <summary>
    ''' Lists employees whose termination month falls between the two masked dates: contract act,
    ''' admission, end and termination dates, the rescission payment date, and the rescission pay
    ''' items with their amounts.
    ''' </summary>
    Private Sub GeraPlanilha_A10()

        Dim sp As DAORecordset
        Dim spRescisao As DAORecordset
        Dim spVantagem As DAORecordset
        Dim vlCont As Int32
        Dim vlLinha As Int16

        ' Any runtime error jumps to vbPadrao, which hands Err to supTrataErro and leaves the
        ' sheet as far as it had been written.
        On Error GoTo vbPadrao

        supXLSSelecionaPlanilha("Planilha A10")

        '''''''''''''''''''''''''''''''''''''''''
        ' Preenchimento do PREFEITO
        '''''''''''''''''''''''''''''''''''''''''
        supXLSImprimeCelula("Prefeitura Municipal", 5, 1, "C", 10)
        supXLSImprimeCelula(BuscaNomeMunicipio, 5, 4, "C", 10)


        ' The check after the loop also compares against this starting value to see whether any
        ' employee was written.
        vlLinha = 8   ' linha inicial de impressão onde imprimirá o primeiro registro

        vlCont = 0
        Do While Not snpFuncionario.EOF

            ' On cancellation the method exits at once, so the sheet keeps the rows written so far
            ' and gets no footer.
            If glfCancelaProcesso = True Then
                Exit Sub
            End If
            ' Yields to the message loop so pnlAviso repaints and a cancel action can set
            ' glfCancelaProcesso between employees.
            DoEvents6()

            vlCont = vlCont + 1
            pnlAviso.Caption = "Aguarde gerando arquivo... " & vlCont & " de " & snpFuncionario.RecordCount

            ' A partir da data inicial, a data escolhida na mascara ..............
            If IsNull(snpFuncionario("dtRescisao").Value) = False Then
                ' Both sides are compared as six-digit year-month strings, whose text order
                ' matches calendar order, so the day is ignored: a termination in the same month
                ' as either bound is kept, because only strictly earlier or later months are
                ' skipped.
                If Format6(snpFuncionario("dtRescisao").Value, "yyyymm") < Format6(mskdtDe.FormattedText, "yyyymm") Then
                    ' MoveNext must run before the jump, because Proximo sits after the loop's
                    ' normal MoveNext; without it the same record would be tested again forever.
                    snpFuncionario.MoveNext()
                    GoTo Proximo
                End If
                If Format6(snpFuncionario("dtRescisao").Value, "yyyymm") > Format6(mskDtAte.FormattedText, "yyyymm") Then
                    snpFuncionario.MoveNext()
                    GoTo Proximo
                End If
            Else
                ' Procura funcionários demitidos e com datas fora da data prevista que não podem ser considerados
                snpFuncionario.MoveNext()
                GoTo Proximo
            End If

            supXLSImprimeCelula(snpFuncionario("NmPessoa"), (vlLinha), 1, "E", 8)
            ' The registration number is masked and followed by a slash and the contract sequence.
            supXLSImprimeCelula(Format6(snpFuncionario("cdMatricula").Value, "  #######-#", 0) & "/" & snpFuncionario("Sqcontrato").Value, (vlLinha), 2, "D", 8)
            supXLSImprimeCelula(Format6(snpFuncionario("nrCPF").Value, "000\.000\.000-00"), (vlLinha), 3, "C", 8)

            glbRetorno = BuscaSituacaoContratoTCE(snpFuncionario("cdSituacaoContrato").Value)
            supXLSImprimeCelula(glbRetorno, vlLinha, 4, "E", 8)

            ' Reads the first description of a type 2 legal act for this contract; if there is
            ' none, column 5 stays empty.
            If Not supCreateRecordset( _
            "SELECT TOP 1 dsMovimentoAtoLegal" & vbNewLine & _
            "FROM MOVIMENTOATOLEGAL" & vbNewLine & _
            "WHERE cdMatricula = " & snpFuncionario("cdMatricula").Value & vbNewLine & _
            "	AND SqContrato = " & snpFuncionario("Sqcontrato").Value & vbNewLine & _
            "	AND cdTipoMovimentoAto = 2", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSnapshot, glbPlataforma, sp) Then Exit Sub

            With sp
                If Not .EOF Then
                    supXLSImprimeCelula(sp("dsMovimentoAtoLegal"), vlLinha, 5, "C", 8)
                End If
                .Close()
            End With

            supXLSImprimeCelula(Format6(snpFuncionario("dtAdmissao").Value, "dd/mm/yyyy"), vlLinha, 6, "C", 8)
            ' Column 7 shows dtFimContrato, or dtRescisao when the contract end date is null.
            supXLSImprimeCelula(Format6(IIf(IsNull(snpFuncionario("dtFimContrato").Value), snpFuncionario("dtRescisao").Value, snpFuncionario("dtFimContrato").Value), "dd/mm/yyyy"), vlLinha, 7, "C", 8)
            supXLSImprimeCelula(Format6(snpFuncionario("dtRescisao").Value, "dd/mm/yyyy"), vlLinha, 8, "C", 8)

            ' Data de Pagto de Rescisão
            ' buscando no HISTORICORESCISAO
            If Not supCreateRecordset("SELECT * FROM HISTORICORESCISAO " & _
                                "WHERE CdMatricula = " & snpFuncionario("cdMatricula").Value & " and " & _
                                      "SqContrato = " & snpFuncionario("Sqcontrato").Value, _
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSnapshot, glbPlataforma, spRescisao) Then Exit Sub
            ' Only the first HISTORICORESCISAO row for the contract supplies the payment date;
            ' with none, column 9 stays blank.
            With spRescisao
                If Not .EOF Then
                    supXLSImprimeCelula(Format6(spRescisao("dtPagtoRescisao").Value, "dd/mm/yyyy"), vlLinha, 9, "C", 8)
                End If
                .Close()
            End With

            ' chama a função que imprimirá todas as verbas de resérvas, caso sejam fichanfinanceira
            If Not supCreateRecordset( _
                "SELECT " & vbNewLine & _
                "	VE.cdVerba" & vbNewLine & _
                "	,VE.DsVerba" & vbNewLine & _
                "	,FF.vlMensal" & vbNewLine & _
                "FROM FICHAFINANCEIRA FF, SigfisVerbasResIndRes RIR, Verba VE" & vbNewLine & _
                "WHERE CdMatricula = " & snpFuncionario("cdMatricula").Value & vbNewLine & _
                "	AND SqContrato = " & snpFuncionario("Sqcontrato").Value & vbNewLine & _
                "	AND FF.tpCalculo = 1" & vbNewLine & _
                "	AND FF.cdVerba = RIR.cdVerbaResIndRes" & vbNewLine & _
                "	AND VE.CdVerba = FF.cdVerba" _
                , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSnapshot, glbPlataforma, spVantagem) Then Exit Sub
            ' Each pay item of calculation type 1 that is listed in SigfisVerbasResIndRes goes on
            ' its own row, with the description in column 10 and the amount in column 11.
            With spVantagem
                While Not .EOF

                    ' AbsolutePosition is zero-based, so the first item shares the employee's row
                    ' and each later one gets a new row. For example, three items use rows L, L+1
                    ' and L+2 and insert two rows.
                    If .AbsolutePosition >= 1 Then
                        ' Caso já exista uma linha deve incrementar a linha para inserir os valores
                        vlLinha = vlLinha + 1
                        supXLSInsereLinha(vlLinha)
                    End If

                    supXLSImprimeCelula(Trim(spVantagem("DsVerba").Value), vlLinha, 10, "E", 8)
                    supXLSImprimeCelula(Format6(spVantagem("VlMensal").Value, "###,###,##0.00"), vlLinha, 11, "D", 8)

                    .MoveNext()
                End While
                .Close()
            End With

            ' inserr uma linha separadora entre empregados
            vlLinha = vlLinha + 1
            ' Advancing once more after the items makes the next employee start on a fresh row
            ' below the last item.
            supXLSInsereLinha(vlLinha)

            snpFuncionario.MoveNext()
Proximo:
        Loop

        ' vlLinha still at 8 means every employee was filtered out; the message is shown, but the
        ' footer is still written.
        If vlLinha = 8 Then
            supSMsgBox("Não foram encontrados dados para Geração.", vbExclamation)
        End If

        ' The responsible person's name is read by code 6 from Responsavel and placed three rows
        ' below the last row reached.
        glbRetorno = BuscaDescricao("Responsavel", 6, "cdProcesso", "nmResponsavel", "")
        supXLSImprimeCelula(glbRetorno, vlLinha + 3, 1, "C", 8)
        supXLSImprimeCelula(Format6(Now, "dd/mm/yyyy"), vlLinha + 3, 13, "C", 8)

        Exit Sub
vbPadrao:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Writes one row per job from Cargo, in description order: regime, staff roll type, law
    ''' number, and the two counts from BuscaVagas. Unlike the employee sheets, this one has no
    ''' cancellation check.
    ''' </summary>
    Private Sub GeraPlanilha_A11()

        Dim sp As DAORecordset
        Dim sp1 As DAORecordset
        Dim sp2 As DAORecordset
        Dim sp3 As DAORecordset

        Dim vlCont As Int32
        Dim vlLinha As Int16

        On Error GoTo vbPadrao

        supXLSSelecionaPlanilha("Planilha A11")

        '''''''''''''''''''''''''''''''''''''''''
        ' Preenchimento do PREFEITO
        '''''''''''''''''''''''''''''''''''''''''
        supXLSImprimeCelula("Prefeitura Municipal", 5, 1, "C", 10)
        supXLSImprimeCelula(BuscaNomeMunicipio, 5, 3, "C", 10)


        vlLinha = 7   ' linha inicial de impressão onde imprimirá o primeiro registro

        vlCont = 0

        If Not supCreateRecordset(" SELECT cdCargo, DsCargo FROM Cargo order By dsCargo", _
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSnapshot, glbPlataforma, sp) Then Exit Sub

        With sp
            Do While Not .EOF
                DoEvents6()
                vlCont = vlCont + 1
                pnlAviso.Caption = "Aguarde gerando arquivo... " & vlCont & " de " & sp.RecordCount

                supXLSImprimeCelula(sp("dsCargo"), (vlLinha), 1, "E", 8)

                ' Regime
                If Not supCreateRecordset("SELECT inRegime FROM SigfisCargos WHERE cdCargo = " & sp("cdCargo").Value, _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSnapshot, glbPlataforma, sp2) Then Exit Sub

                ' Regime and roll type come from two separate queries on SigfisCargos; if the job
                ' has no row there, columns 3 and 4 stay blank.
                With sp2
                    If Not .EOF Then
                        ' A code of 0 prints "Não Definido", 1 prints "Celetista", and any other
                        ' value prints "Estatutário".
                        supXLSImprimeCelula(IIf(sp2("inRegime").Value = 0, "Não Definido", IIf(sp2("inRegime").Value = 1, "Celetista", "Estatutário")), vlLinha, 3, "E", 8)
                    End If
                    .Close()
                End With


                ' Quadro Permanente ou Suplementar
                If Not supCreateRecordset("SELECT inTipoQuadro FROM SigfisCargos WHERE cdCargo = " & sp("cdCargo").Value, _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSnapshot, glbPlataforma, sp3) Then Exit Sub

                With sp3
                    If Not .EOF Then
                        ' A code of 0 prints "Não Definido", 1 prints "Quadro Permanente", and any
                        ' other value prints "Quadro Suplementar".
                        supXLSImprimeCelula(IIf(sp3("inTipoQuadro").Value = 0, "Não Definido", IIf(sp3("inTipoQuadro").Value = 1, "Quadro Permanente", "Quadro Suplementar")), vlLinha, 4, "E", 8)
                    End If
                    .Close()
                End With

                ' Lei do Cargo
                If Not supCreateRecordset("SELECT NrLeiCargo FROM cargo WHERE cdCargo = " & sp("cdCargo").Value, _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSnapshot, glbPlataforma, sp1) Then Exit Sub

                With sp1
                    If Not .EOF Then
                        supXLSImprimeCelula(sp1("NrLeiCargo"), vlLinha, 5, "E", 8)
                    End If
                    .Close()
                End With

                ' The same lookup is called with False for column 6 and True for column 7.
                supXLSImprimeCelula(BuscaVagas(sp("cdCargo").Value, False), vlLinha, 6, "D", 8)
                supXLSImprimeCelula(BuscaVagas(sp("cdCargo").Value, True), vlLinha, 7, "D", 8)

                ' insere uma linha separadora entre cargos
                vlLinha = vlLinha + 1
                supXLSInsereLinha(vlLinha)

                sp.MoveNext()
            Loop
            .Close()

            ' Still at 7 only when Cargo returned no rows; the footer is written anyway.
            If vlLinha = 7 Then
                supSMsgBox("Não foram encontrados dados para Geração.", vbExclamation)
            End If

        End With

        glbRetorno = BuscaDescricao("Responsavel", 6, "cdProcesso", "nmResponsavel", "")
        ' Footer columns differ from the other sheets: the name goes in column 2 and the date in
        ' column 7.
        supXLSImprimeCelula(glbRetorno, vlLinha + 3, 2, "E", 8)
        supXLSImprimeCelula(Format6(Now, "dd/mm/yyyy"), vlLinha + 3, 7, "C", 8)

        Exit Sub
vbPadrao:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Lists each remaining employee in snpFuncionario with no date filter: CPF, education level,
    ''' job, agreement, workplace, and admission and end dates.
    ''' </summary>
    Private Sub GeraPlanilha_A12()

        Dim sp As DAORecordset
        Dim vlCont As Int32
        Dim vlLinha As Int16

        On Error GoTo vbPadrao

        supXLSSelecionaPlanilha("Planilha A12")

        '''''''''''''''''''''''''''''''''''''''''
        ' Preenchimento do PREFEITO
        '''''''''''''''''''''''''''''''''''''''''
        supXLSImprimeCelula("Prefeitura Municipal", 5, 1, "", 10)
        supXLSImprimeCelula(BuscaNomeMunicipio, 5, 2, "", 10)


        vlLinha = 7   ' linha inicial de impressão onde imprimirá o primeiro registro

        vlCont = 0
        Do While Not snpFuncionario.EOF

            If glfCancelaProcesso = True Then
                Exit Sub
            End If
            DoEvents6()

            vlCont = vlCont + 1
            pnlAviso.Caption = "Aguarde gerando arquivo... " & vlCont & " de " & snpFuncionario.RecordCount

            supXLSImprimeCelula(snpFuncionario("NmPessoa"), (vlLinha), 1, "E", 8)
            supXLSImprimeCelula(Format6(snpFuncionario("nrCPF").Value, "000\.000\.000-00"), (vlLinha), 2, "C", 8)

            ' The level code is read as text from the SIGFIS registration data and turned into a
            ' number by Val before it is placed in the query with the education event code and the
            ' person.
            If Not supCreateRecordset( _
            String.Format("SELECT EN.dsNivel" & vbNewLine & _
            "FROM EventoOcorrenciaNivel EN, EventoFuncional EF" & vbNewLine & _
            "WHERE EN.cdOcorrencia = EF.cdOcorrencia" & vbNewLine & _
            "	AND EN.cdEvento = {0}" & vbNewLine & _
            "	AND EF.cdPessoa = {1}" & vbNewLine & _
            "	AND EN.cdNivel = {2}", _
            glbcdEventoInstrucao, _
            snpFuncionario("cdPessoa").Value, _
            Val(BuscaInformacaoSigfisCadastro(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, "cdNivelGrauInstrucao"))) _
            , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbSnapshot, glbPlataforma, sp) Then Exit Sub

            With sp
                If Not .EOF Then
                    supXLSImprimeCelula(sp("dsNivel"), vlLinha, 3, "E", 8)
                End If
                .Close()
            End With

            ' Imprime o Cargo 4
            glbRetorno = BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dscargo", "")
            supXLSImprimeCelula(glbRetorno, vlLinha, 4, "E", 8)

            ' Imprime o Convenio 5
            supXLSImprimeCelula(BuscaInformacaoSigfisCadastro(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, "dsConvenio"), vlLinha, 5, "E", 8)

            'pega a lotacao 6
            glbRetorno = BuscaLotacao(Left(snpFuncionario("cdLotacao").Value, CInt(glfTamanhoMascara)))
            ' glbRetorno holds the workplace description, looked up from the first
            ' glfTamanhoMascara characters of cdLotacao.
            supXLSImprimeCelula(glbRetorno, vlLinha, 6, "E", 8)

            ' Data de Admissão 7
            supXLSImprimeCelula(Format6(snpFuncionario("dtAdmissao").Value, "dd/mm/yyyy"), vlLinha, 7, "C", 8)

            ' Data de Desligamento  8
            supXLSImprimeCelula(Format6(snpFuncionario("dtFimContrato").Value, "dd/mm/yyyy"), vlLinha, 8, "C", 8)

            ' inserr uma linha separadora entre empregados
            vlLinha = vlLinha + 1
            ' One row per employee is written, and column 8 shows only dtFimContrato, with no
            ' fallback to the termination date.
            supXLSInsereLinha(vlLinha)

            snpFuncionario.MoveNext()
        Loop

        ' True only when snpFuncionario was already at EOF on entry.
        If vlLinha = 7 Then
            supSMsgBox("Não foram encontrados dados para Geração.", vbExclamation)
        End If

        glbRetorno = BuscaDescricao("Responsavel", 6, "cdProcesso", "nmResponsavel", "")
        supXLSImprimeCelula(glbRetorno, vlLinha + 3, 1, "C", 8)
        ' The generation date goes in column 8, three rows under the last employee row.
        supXLSImprimeCelula(Format6(Now, "dd/mm/yyyy"), vlLinha + 3, 8, "C", 8)

        Exit Sub
vbPadrao:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

End Class
