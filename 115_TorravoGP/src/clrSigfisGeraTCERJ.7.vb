' Fills two worksheets of a spreadsheet workbook, "Planilha A8" and "Planilha A9", from database
' queries. Each routine selects its sheet and writes a municipality header on row 5. It then walks
' a recordset, writing one row per item from row 7 and inserting a row after each one, while
' showing progress in pnlAviso and calling DoEvents6. After the loop it warns if no row was
' written, and writes the responsible person and today's date three rows below the last data row.
' Any exception is passed to supTrataErro.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Comum
Partial Public Class clrSigfisGeraTCERJ
    Inherits SUControlador


    ''' <summary>
    ''' Writes one row per CONC_Concurso record of type 0: number/year, publication and homologation
    ''' dates, law/decree number, total posts, regime, result date and sent flag.
    ''' </summary>
    Private Sub GeraPlanilha_A8()
        Dim xlsLinha As Short
        Dim xlsContador As Integer
        Dim rec As DAORecordset
        Dim recCon As DAORecordset
        Try
            supXLSSelecionaPlanilha("Planilha A8")
            supXLSImprimeCelula("Prefeitura Municipal", 5, 1, "", 10)
            supXLSImprimeCelula(BuscaNomeMunicipio(), 5, 4, "", 10)
            ' Row 7 is the first data row, and the empty-data check after the loop relies on this
            ' starting value.
            xlsLinha = 7
            xlsContador = 0
            If Not supCreateRecordset("SELECT * FROM CONC_Concurso WHERE cdTipoConcurso = 0", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, rec) Then Exit Sub
            With rec
                Try
                    Do While Not .EOF
                        ' Exiting here still runs the Finally blocks, so the recordset is closed,
                        ' but the footer is not written.
                        If glfCancelaProcesso Then Exit Sub
                        VB6Methods.DoEvents6()
                        xlsContador = xlsContador + 1
                        pnlAviso.Caption = "Aguarde gerando arquivo... " & xlsContador & " de " & .RecordCount
                        supXLSImprimeCelula(VB6Methods.Format6(.fields("cdNroAno").Value, "####/####"), xlsLinha, 1, "C")
                        supXLSImprimeCelula(VB6Methods.Format6(.fields("dtPublicacao").Value, "dd/mm/yyyy"), xlsLinha, 2, "C")
                        supXLSImprimeCelula(VB6Methods.Format6(.fields("dtHomologacao").Value, "dd/mm/yyyy"), xlsLinha, 3, "C")
                        supXLSImprimeCelula(VB6Methods.Format6(.fields("cdLeiDecreto").Value, "####/######"), xlsLinha, 4, "C")
                        ' The count is reset for each contest so that a contest whose posts sum to
                        ' null prints 0. The following query aggregates every CONC_Cargo row with
                        ' the same number/year and type into the latest result date, the lowest
                        ' cargo code and the summed posts.
                        Dim qtdVagasPreenchida As Short = 0
                        'pesquisar a data de homologacao do resultado
                        If Not supCreateRecordset($"SELECT 
                        	MAX(dtResultado) dtResultado
                        	,MIN(cdCargo) Cargo
                        	,SUM(nrVagas) Vagas
                        FROM CONC_Cargo
                        WHERE cdNroAno = {rec.fields("cdNroAno").Value}
                        	AND CdTipoConcurso = {rec.fields("cdTipoConcurso").Value}", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, recCon) Then Exit Sub
                        Try
                            With recCon
                                If Not .EOF Then
                                    ' A null sum becomes 0. A sum above 32767 makes CShort throw,
                                    ' which ends in the outer Catch.
                                    qtdVagasPreenchida = CShort(If(IsNull(.fields("Vagas").Value), 0, .fields("Vagas").Value))
                                End If
                                supXLSImprimeCelula(VB6Methods.Format6(qtdVagasPreenchida, "######0"), xlsLinha, 5, "D")
                                ' Column 6 stays blank when no cargo was found. Regime 0 prints
                                ' "Não Definido", 1 prints "Celetista", and any other value prints
                                ' "Estatutário". A non-numeric lookup result counts as 0 through
                                ' Val.
                                If Not IsNull(.fields("Cargo").Value) Then
                                    glbRetorno = BuscaDescricao("SigfisCargos", .fields("Cargo").Value, "cdCargo", "inRegime", "")
                                    supXLSImprimeCelula(If(Val(glbRetorno) = 0, "Não Definido", If(Val(glbRetorno) = 1, "Celetista", "Estatutário")), xlsLinha, 6, "C")
                                End If
                                ' Column 7 prints "Não" when no result date exists; otherwise it
                                ' prints the date.
                                supXLSImprimeCelula(If(IsNull(.fields("dtResultado").Value), "Não", VB6Methods.Format6(.fields("dtResultado").Value, "dd/mm/yyyy")), xlsLinha, 7, "C")
                                ' Only tpEnviado = 1 prints "Sim"; null or any other value prints
                                ' "Não".
                                supXLSImprimeCelula(If(IsNull(rec.fields("tpEnviado").Value), "Não", If(rec.fields("tpEnviado").Value = 1, "Sim", "Não")), xlsLinha, 8, "C")
                            End With
                        Finally
                            recCon.Close()
                        End Try
                        xlsLinha = xlsLinha + 1
                        ' The row counter advances before the insert, so the next record is
                        ' written on the newly inserted row.
                        supXLSInsereLinha(xlsLinha)
                        .MoveNext()
                    Loop
                Finally
                    .Close()
                End Try
            End With
            ' If no record was read, xlsLinha is still 7. The warning is shown, but the footer
            ' below is still written.
            If xlsLinha = 7 Then
                supSMsgBox("Não foram encontrados dados para Geração.", vbExclamation)
            End If
            ' Looks up the responsible person for process code 6. With the last data on row 9, for
            ' example, xlsLinha is 10 and the footer lands on row 13.
            glbRetorno = BuscaDescricao("Responsavel", 6, "cdProcesso", "nmResponsavel")
            supXLSImprimeCelula(glbRetorno, xlsLinha + 3, 1, "C")
            supXLSImprimeCelula(VB6Methods.Format6(Now(), "dd/mm/yyyy"), xlsLinha + 3, 8, "C")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Lists each EntidadeExterna with its contracts. An entity with no contracts gets one row
    ''' showing its CBO occupation; otherwise it gets one row per contract.
    ''' </summary>
    Private Sub GeraPlanilha_A9()
        Dim xlsLinha As Short
        Dim xlsContador As Integer
        Dim recESVP As DAORecordset
        Dim recCon As DAORecordset
        Dim recAtoLegal As DAORecordset
        Dim recA9 As DAORecordset

        Try
            supXLSSelecionaPlanilha("Planilha A9")
            supXLSImprimeCelula("Prefeitura Municipal", 5, 1, "C", 10)
            supXLSImprimeCelula(BuscaNomeMunicipio(), 5, 4, "C", 10)
            xlsLinha = 7
            xlsContador = 0
            If Not supCreateRecordset("SELECT EE.NmEntidade, * FROM EntidadeExterna EE", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, recESVP) Then Exit Sub
            With recESVP
                Try
                    Do While Not .EOF
                        If .EOF Then Exit Sub
                        VB6Methods.DoEvents6()
                        xlsContador = xlsContador + 1
                        pnlAviso.Caption = "Aguarde gerando arquivo... " & xlsContador & " de " & .RecordCount
                        ' The name and registration number are written only on the entity's first
                        ' row, because each contract row advances xlsLinha.
                        supXLSImprimeCelula(.fields("NmEntidade"), xlsLinha, 1, "E")
                        supXLSImprimeCelula(.fields("nrInscricao"), xlsLinha, 3, "D")
                        supXLSImprimeCelula("Não", xlsLinha, 8, "E")
                        If Not supCreateRecordset("SELECT * FROM EntidadeExternaContrato WHERE cdEntidade = " & recESVP.fields("cdEntidade").Value, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, recA9) Then Exit Sub
                        Try
                            With recA9
                                If .EOF Then
                                    ' With no contracts, the occupation description is looked up
                                    ' using the entity's nrCampo1 as the CBO group and nrCampo2 as
                                    ' the occupation code.
                                    If Not supCreateRecordset($"SELECT *
                        FROM CBOCargo
                        WHERE CdGrupoCboCargo = {recESVP.fields("nrCampo1").Value}
                        	AND cdCboCargo = {recESVP.fields("nrCampo2").Value}", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, recCon) Then Exit Sub
                                    If Not recCon.EOF Then
                                        supXLSImprimeCelula(recCon.fields("dsCboCargo"), xlsLinha, 4, "E")
                                    End If
                                    supXLSImprimeCelula("Não", xlsLinha, 8, "E")

                                    xlsLinha = xlsLinha + 1
                                    supXLSInsereLinha(xlsLinha)
                                Else
                                    Do Until .EOF
                                        ' A null, zero or non-numeric contract number skips the
                                        ' legal-act lookup, leaving column 5 empty for that row.
                                        If Val(If(IsNull(recA9.fields("nrContrato").Value), 0, recA9.fields("nrContrato").Value)) <> 0 Then
                                            ' Takes the first legal-act description linked to this
                                            ' contract number under table code 6.
                                            If Not supCreateRecordset($"SELECT TOP 1 dsMovimentoAtoLegal
                                FROM MovimentoAtoLegalTabela
                                WHERE cdChave = {.fields("nrContrato").Value}
	                                AND cdTabela = 6", , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, recAtoLegal) Then Exit Sub
                                            Try
                                                With recAtoLegal
                                                    If Not .EOF Then
                                                        supXLSImprimeCelula(.fields("dsMovimentoAtoLegal"), xlsLinha, 5, "E")
                                                    End If
                                                End With
                                            Finally
                                                recAtoLegal.Close()
                                            End Try
                                        End If
                                        ' Column 4 holds the contract's service description here,
                                        ' whereas the no-contract branch puts the CBO occupation
                                        ' there.
                                        supXLSImprimeCelula(.fields("dsServicos"), xlsLinha, 4, "E")
                                        supXLSImprimeCelula(VB6Methods.Format6(.fields("dtIniContrato").Value, "dd/mm/yyyy"), xlsLinha, 6, "C")
                                        supXLSImprimeCelula(VB6Methods.Format6(.fields("dtFimContrato").Value, "dd/mm/yyyy"), xlsLinha, 7, "C")
                                        supXLSImprimeCelula("Não", xlsLinha, 8, "E")
                                        xlsLinha = xlsLinha + 1
                                        supXLSInsereLinha(xlsLinha)
                                        .MoveNext()
                                    Loop
                                End If
                            End With
                        Finally
                            recA9.Close()
                        End Try
                        ' The outer recordset advances only after all of this entity's contract
                        ' rows are written.
                        recESVP.MoveNext()
                    Loop
                Finally
                    .Close()
                End Try
            End With
            ' Same empty check as A8: xlsLinha still 7 means no entity produced a row.
            If xlsLinha = 7 Then
                supSMsgBox("Não foram encontrados dados para Geração.", vbExclamation)
            End If
            glbRetorno = BuscaDescricao("Responsavel", 6, "cdProcesso", "nmResponsavel")
            ' Unlike A8, the responsible person's name goes in column 2 with alignment "E".
            supXLSImprimeCelula(glbRetorno, xlsLinha + 3, 2, "E")
            supXLSImprimeCelula(VB6Methods.Format6(Now(), "dd/mm/yyyy"), xlsLinha + 3, 8, "C")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
