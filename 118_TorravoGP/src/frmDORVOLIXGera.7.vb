' Writes a fixed-width text file of cargo reframing records, one line per selected employee
' contract that has a qualifying legal-act movement in the chosen competency range. A forward-only
' query supplies the employee, person and lotação rows for the chosen organograma. For each row a
' second query finds the movement and its previous cargo, and a third fetches the legal document.
' The line is then assembled field by field. A temporary work table may be created before the main
' query and is dropped after the loop, and the shared recordsets and counters are form-level
' fields.
Option Explicit On
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports VB = Microsoft.VisualBasic

Partial Public Class frmDORVOLIXGera
    Inherits frmBase

    ''' <summary>
    ''' Returns 0 if the file cannot be opened or a query fails. Returns True (-1 as a Short) once
    ''' the loop ends without cancellation, even when no lines were written.
    ''' </summary>
    Private Function GeraReenquadramento() As Short
        pnlAviso.Caption = "Aguarde... Reenquadramento."

        ' Set first so every early Exit Function reports failure.
        GeraReenquadramento = 0


        locTxtNomeArq = "Reenquadramento.txt"
        ' AbreArquivo signals failure with -1, in which case nothing else runs.
        locNroArquivo = AbreArquivo(locTxtNomeArq)

        If locNroArquivo <> -1 Then

            LocTotalReg = 0
            locTotalGerado = 0

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' A zero organograma means none was chosen, so the principal one is looked up and
            ' stored back into the shared selection.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' The header level is the deeper of the totalization and page-break levels, e.g. 3 and
            ' 2 give 3.
            If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
            Else
                locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
            End If
            LocTamanhoMascara = 0
            ' A level of 0 leaves the mask length at 0 rather than building a lotação for it.
            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            pnlAviso.Caption = "Aguarde... Selecionando Funcionários."
            locTabelaWork = "Funcionario"
            ' A reference month other than glbDtRef's, or the cedência or função filters, need a
            ' snapshot table instead of live Funcionario. Its name is "Work" plus Timer formatted
            ' to six digits.
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> VB6Methods.Format6(glbDtRef, "mm/yyyy") Or
                dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

                locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario)
            End If

            glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            glbSQL = glbSQL & "Funcionario.*, "
            glbSQL = glbSQL & " Lotacao.cdOrganograma, "
            glbSQL = glbSQL & " Lotacao.CdLotacao, "
            glbSQL = glbSQL & " Lotacao.NrNivel, "
            glbSQL = glbSQL & " Lotacao.nmLotacao "

            glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
            glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
            glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            ' Drops employees whose cargo type maps to cdTpCargoTC 9 in DORVOLIXTipoCargoTC.
            glbSQL = glbSQL & " and not exists(Select * from Cargo, DORVOLIXTipoCargoTC"
            glbSQL = glbSQL & " where Cargo.cdCargo = Funcionario.cdCargo"
            glbSQL = glbSQL & "   and DORVOLIXTipoCargoTC.cdTpCargo = Cargo.tpCargo"
            glbSQL = glbSQL & "   and cdTpCargoTC = 9)"

            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            ' Sorting by CPF, then matrícula and contract, fixes the order of lines in the output
            ' file.
            glbSQL = glbSQL & " order by NrCPF, cdMatricula, sqcontrato "

            If locTabelaWork <> "Funcionario" Then
                ' Rewrites the finished SQL so it reads the work table instead of Funcionario.
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, snpProcesso) Then
                Exit Function
            End If

            ' locCancela is checked at the top of each pass, so a cancel takes effect before the
            ' next employee is processed.
            While Not snpProcesso.EOF

                If locCancela Then
                    Exit While
                End If

                ' Yields to the UI so the progress caption repaints and a cancel click can set
                ' locCancela.
                VB6Methods.DoEvents6()

                LocTotalReg = LocTotalReg + 1
                pnlAviso.Caption = "Aguarde...Gerando Reenquadramento " & LocTotalReg & " de " & snpProcesso.RecordCount

                ' cdCargoAnterior is read from the innermost subquery outward. It finds the latest
                ' history date with a cargo different from the movement's, then that cargo, then
                ' the earliest date that cargo appears. For example, history B, A, B, then a
                ' movement to C gives cargo B and the date of the first B.
                glbSQL = "Select top 1 MovimentoAtoLegal.*, dsFundamentacaoLegal, "
                glbSQL = glbSQL & " (Select top 1 cdCargo from HistoricoCargo "
                glbSQL = glbSQL & " where HistoricoCargo.cdMatricula = MovimentoAtoLegal.cdMatricula"
                glbSQL = glbSQL & " and HistoricoCargo.sqContrato = MovimentoAtoLegal.sqContrato"
                glbSQL = glbSQL & " and dtHistorico ="
                glbSQL = glbSQL & " (Select top 1 min(dtHistorico) from HistoricoCargo "
                glbSQL = glbSQL & " where HistoricoCargo.cdMatricula = MovimentoAtoLegal.cdMatricula"
                glbSQL = glbSQL & " and HistoricoCargo.sqContrato = MovimentoAtoLegal.sqContrato"
                glbSQL = glbSQL & " and cdCargo ="
                glbSQL = glbSQL & " (Select top 1 cdCargo from HistoricoCargo "
                glbSQL = glbSQL & " where HistoricoCargo.cdMatricula = MovimentoAtoLegal.cdMatricula"
                glbSQL = glbSQL & " and HistoricoCargo.sqContrato = MovimentoAtoLegal.sqContrato"
                glbSQL = glbSQL & " and dtHistorico = "
                glbSQL = glbSQL & " (Select max(dtHistorico) from HistoricoCargo"
                glbSQL = glbSQL & " where HistoricoCargo.cdMatricula = MovimentoAtoLegal.cdMatricula"
                glbSQL = glbSQL & " and HistoricoCargo.sqContrato = MovimentoAtoLegal.sqContrato"
                glbSQL = glbSQL & " and HistoricoCargo.cdCargo <> MovimentoAtoLegal.cdCargo)))) as cdCargoAnterior,"

                ' dtInicioVigencia repeats the same nesting but returns the date instead of the
                ' cargo, so both columns describe the same history row.
                glbSQL = glbSQL & " (Select top 1 dtHistorico from HistoricoCargo "
                glbSQL = glbSQL & " where HistoricoCargo.cdMatricula = MovimentoAtoLegal.cdMatricula"
                glbSQL = glbSQL & " and HistoricoCargo.sqContrato = MovimentoAtoLegal.sqContrato"
                glbSQL = glbSQL & " and dtHistorico ="
                glbSQL = glbSQL & " (Select top 1 min(dtHistorico) from HistoricoCargo "
                glbSQL = glbSQL & " where HistoricoCargo.cdMatricula = MovimentoAtoLegal.cdMatricula"
                glbSQL = glbSQL & " and HistoricoCargo.sqContrato = MovimentoAtoLegal.sqContrato"
                glbSQL = glbSQL & " and cdCargo ="
                glbSQL = glbSQL & " (Select top 1 cdCargo from HistoricoCargo "
                glbSQL = glbSQL & " where HistoricoCargo.cdMatricula = MovimentoAtoLegal.cdMatricula"
                glbSQL = glbSQL & " and HistoricoCargo.sqContrato = MovimentoAtoLegal.sqContrato"
                glbSQL = glbSQL & " and dtHistorico = "
                glbSQL = glbSQL & " (Select max(dtHistorico) from HistoricoCargo"
                glbSQL = glbSQL & " where HistoricoCargo.cdMatricula = MovimentoAtoLegal.cdMatricula"
                glbSQL = glbSQL & " and HistoricoCargo.sqContrato = MovimentoAtoLegal.sqContrato"
                glbSQL = glbSQL & " and HistoricoCargo.cdCargo <> MovimentoAtoLegal.cdCargo)))) as dtInicioVigencia"

                glbSQL = glbSQL & " from MovimentoAtoLegal, FundamentacaoLegal "
                glbSQL = glbSQL & " Where cdMatricula = " & snpProcesso("cdMatricula").Value & " And sqContrato = " & snpProcesso("Sqcontrato").Value
                glbSQL = glbSQL & " and FundamentacaoLegal.cdFundamentacaoLegal = MovimentoAtoLegal.cdFundamentacaoLegal"

                ' Only movement types flagged inReenquadramentoCargo = -1, the Jet True value,
                ' count.
                glbSQL = glbSQL & " and MovimentoAtoLegal.cdTipoMovimentoAto IN(Select AtoTipoMovimento.cdTipoMovimentoAto from AtoTipoMovimento "
                glbSQL = glbSQL & " where inReenquadramentoCargo = -1)"
                ' The range runs from day 01 of the start competency to the day before the first
                ' of the month after the end competency. An end month of 02 therefore stops on the
                ' 28th or 29th. Dates go in # delimiters as mm/dd/yyyy.
                glbSQL = glbSQL & " and dtInicioValidade between #" & VB6Methods.Format6("01/" & VB6Methods.Format6(mskdtCompetencia.FormattedText, "mm/yyyy"), "mm/dd/yyyy") & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(mskdtCompetenciaAte.FormattedText, "mm/yyyy"))), "mm/dd/yyyy") & "#"

                ' With top 1, only the first movement in this document order is used per contract.
                glbSQL = glbSQL & " order by CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal"

                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, snpWk) Then
                    Exit Function
                Else

                    If Not snpWk.EOF Then

                        ' The document number is passed through supDuplicaAspas and wrapped in
                        ' double quotes, Chr(34), before being matched with LIKE.
                        glbSQL = "SELECT * FROM DocumentoLegal WHERE CdTipoDocumentoLegal = " & snpWk("CdTipoDocumentoLegal").Value & " and DtAnoDocumentoLegal = " & snpWk("DtAnoDocumentoLegal").Value & " AND NrDocumentoLegal LIKE " & Chr(34) & supDuplicaAspas(snpWk("NrDocumentoLegal").Value) & Chr(34)

                        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, snpWk2) Then
                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Function
                        Else

                            ' A contract with no movement or no matching document writes no line
                            ' and is not counted in locTotalGerado.
                            If Not snpWk2.EOF Then
                                ' Document number is zero-padded on the left to 11 characters,
                                ' e.g. "123" becomes "00000000123", then "/" and a four-digit year
                                ' are appended.
                                locRegistro = VB6Methods.String6(11 - VB6Methods.Len6(VB.Mid(VB.RTrim(snpWk2("NrDocumentoLegal").Value), 1, 11)), "0")
                                locRegistro = locRegistro & VB.Mid(VB.Trim(snpWk2("NrDocumentoLegal").Value), 1, 11) & "/" & VB6Methods.Format6(snpWk2("DtAnoDocumentoLegal").Value, "0000")
                                locRegistro = locRegistro & VB6Methods.Format6(snpWk("DtInicioValidade").Value, "yyyymmdd")

                                ' A missing or invalid publication date keeps the column width by
                                ' writing 8 spaces.
                                If VB6Methods.IsDate6(snpWk2("DtPublicacao").Value) Then
                                    locRegistro = locRegistro & VB6Methods.Format6(snpWk2("DtPublicacao").Value, "yyyymmdd")
                                Else
                                    locRegistro = locRegistro & VB.Space(8)
                                End If

                                ' The legal basis text is cut or space-padded to exactly 255
                                ' characters.
                                locRegistro = locRegistro & VB.Mid(snpWk("dsFundamentacaoLegal").Value, 1, 255) & VB.Space(255 - VB6Methods.Len6(VB.Mid(snpWk("dsFundamentacaoLegal").Value, 1, 255)))

                                ' The key is matrícula followed by the two-digit contract, e.g.
                                ' 4521 and 1 give "452101", space-padded to 16.
                                glbItemSelect = VB.Trim(snpProcesso("cdMatricula").Value & VB6Methods.Format6(snpProcesso("Sqcontrato").Value, "00"))
                                locRegistro = locRegistro & (glbItemSelect & VB.Space(16 - VB6Methods.Len6(glbItemSelect)))
                                locRegistro = locRegistro & "01"
                                ' Current cargo code, trimmed and padded to 16, framed by the
                                ' constant "01" fields before and after its validity date.
                                locRegistro = locRegistro & VB.Trim(snpProcesso("CdCargo").Value) & VB.Space(16 - VB6Methods.Len6(VB.Trim(snpProcesso("CdCargo").Value)))
                                locRegistro = locRegistro & BuscaDtVingenciaCargo(snpProcesso("CdCargo").Value)
                                locRegistro = locRegistro & "01"


                                ' A null previous cargo becomes one space, which the padding turns
                                ' into 16 blanks.
                                glbParametro = " "
                                If Not IsNull(snpWk("cdCargoAnterior").Value) Then
                                    glbParametro = snpWk("cdCargoAnterior").Value
                                End If
                                locRegistro = locRegistro & glbParametro
                                locRegistro = locRegistro & VB.Space(16 - VB6Methods.Len6(glbParametro))

                                ' A null start date is replaced by a blank before formatting, so
                                ' the field never receives a null.
                                glbParametro = " "
                                If Not IsNull(snpWk("dtInicioVigencia").Value) Then
                                    glbParametro = snpWk("dtInicioVigencia").Value
                                End If

                                locRegistro = locRegistro & VB6Methods.Format6(glbParametro, "yyyymmdd")

                                ' The assembled record is written as one line, to file number 1.
                                VB6FileMethods.FilePrintLine6(1, locRegistro)

                                locTotalGerado = locTotalGerado + 1
                            End If
                            ' snpWk2 and snpWk are closed on each pass so they can be reopened for
                            ' the next employee.
                            snpWk2.Close()
                        End If

                    End If
                    snpWk.Close()
                End If

                snpProcesso.MoveNext()
            End While

            snpProcesso.Close()
            ' The file is closed whether the loop finished or was cancelled, so a cancelled run
            ' leaves a partial file.
            VB6FileMethods.FileClose6(locNroArquivo)

            ' The snapshot table exists only when one was created above.
            If locTabelaWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(locTabelaWork)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' locUltimoGerado is updated only when at least one line was written.
            If locTotalGerado > 0 Then
                locUltimoGerado = locTxtNomeArq
            End If
            If Not locCancela Then
                GeraReenquadramento = True
            End If

        End If

    End Function



End Class
