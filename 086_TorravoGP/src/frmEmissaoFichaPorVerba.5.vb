' Prints a report of verba entries (verba code, competence month, calculation type, value) for
' each selected employee. It walks snpFuncionario in order and emits lotation and job-title break
' headers, page ejects, per-employee totals and detail lines. Imprime filters snpWork once for
' each new employee/contract/lotation and prints each matching entry through ImprimeDados;
' Imprime2 prints one line per employee row through ImprimeDados2. Both share form-level state:
' the previous employee key, the header and page-jump flags, the snpControleQuebra cursor, and the
' locTabNiveis counters. Cancellation is polled through glbRelatorioCancelado after each DoEvents6
' call.
Imports Torravo.GP.Seleciona
Imports GP.DAO
Imports GP.Dominio
Imports GP.Dominio.Extensions
Imports SULibrary
Imports VBLibrary

Partial Public Class frmEmissaoFichaPorVerba
    Inherits frmBase

    ''' <summary>
    ''' For each new matricula/contract pair, filters the work recordset to that pair and its
    ''' lotation, then prints every matching entry through the shared break, header and total logic.
    ''' </summary>
    Private Sub Imprime()

        ' These hold the last pair processed; starting at 0 makes the first row count as new
        ' unless its matricula is 0.
        locCdMatricula2 = 0
        locsqContrato2 = 0

        Do While Not snpFuncionario.EOF
            ' Yielding to the UI here is what lets a cancel click set glbRelatorioCancelado before
            ' the check that follows.
            VB6Methods.DoEvents6()
            If glbRelatorioCancelado Then GoTo Finalizar
            ' The empty Then branch skips consecutive rows for the same pair, so two rows for the
            ' same matricula and contract lead to only one filtered query.
            If locCdMatricula2 = snpFuncionario("cdMatricula").Value And locsqContrato2 = snpFuncionario("Sqcontrato").Value Then
            Else
                locCdMatricula2 = snpFuncionario("cdMatricula").Value
                locsqContrato2 = snpFuncionario("Sqcontrato").Value
                LocRegLidos = LocRegLidos + 1
                ' Progress text reads "matricula/contract - name => (n de total)", where n counts
                ' distinct pairs and total is the recordset's RecordCount.
                pnlAviso.Caption = VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "######-#", 0, 0) & "/" & snpFuncionario("Sqcontrato").Value & " - " & snpFuncionario("nmFuncionario").Value & " => (" & LocRegLidos & " de " & snpFuncionario.RecordCount & ")"
                VB6Methods.DoEvents6()
                VB6Methods.DoEvents6()
                glbSQL = "CdMatricula = " & snpFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " AND SqContrato = " & snpFuncionario("Sqcontrato").Value
                ' cdLotacao is trimmed and its quotes are doubled by supDuplicaAspas before it is
                ' wrapped in double quotes, so a quote inside the code cannot end the filter
                ' string early.
                glbSQL = glbSQL & " AND cdlotacao = """ & supDuplicaAspas(Trim(snpFuncionario("cdLotacao").Value)) & """"
                snpWork.Filter = glbSQL
                snpFicha = snpWork.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                ' Reset for each employee before their entries are read.
                locPeriodoFunc = ""
                locVerbaFunc = ""
                locTpCalculoFunc = ""

                While Not snpFicha.EOF
                    VB6Methods.DoEvents6()
                    If glbRelatorioCancelado Then GoTo Finalizar
                    ' VERIFICA QUEBRA DE CARGO
                    If locCdCargoAnterior <> snpFuncionario("cdCargo").Value Then
                        ' When the job title changes and the order is cargo-then-lotation, the
                        ' control cursor is rewound and a level-1 break is forced, so lotation
                        ' headers start over under the new title.
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                            snpControleQuebra.MoveFirst()
                            Analisar_Quebra_De_Nivel(1)
                        End If
                    End If
                    ' In lotation-then-cargo order the cargo break is checked before lotation
                    ' levels advance; in cargo-then-lotation order it is checked after them.
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
                    End If
                    ' locMatriculaAnt is set only by ImprimeDados, so this compares against the
                    ' last printed employee (0 means none yet). The previous employee's total is
                    ' printed before anything belonging to the new one.
                    If locMatriculaAnt <> 0 And (snpFuncionario("cdMatricula").Value <> locMatriculaAnt Or snpFuncionario("Sqcontrato").Value <> locSeqAnt) Then
                        If chkTotalizar.Value = VBRUN.CheckBoxConstants.vbChecked Then
                            ImprimeTotalFuncionario()
                        ElseIf dadosSelecaoFuncionario.inAnalitico Then
                            supImprimeLinha("", "")
                        End If
                    End If
                    ' Advances the control cursor until its lotation prefix matches the
                    ' employee's. With LocTamanhoMascara 4, control "0101…" and employee "0102…",
                    ' the cursor moves on and the break at that record's nrNivel is analysed. The
                    ' loop also stops once locNivelCabecalho reaches 0.
                    Do Until Strings.Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Strings.Left(snpFuncionario("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0
                        snpControleQuebra.MoveNext()
                        Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                    Loop
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                        Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
                    End If
                    VB6Methods.DoEvents6()
                    If glbRelatorioCancelado Then GoTo Finalizar
                    ' Chr(12) is a form feed; after the eject the header must be reprinted, so
                    ' locImprimeCabecalho is raised.
                    If locNivelCabecalho > 0 And locSaltarDePagina Then
                        supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                        glbSaltouPagina = True
                        locSaltarDePagina = False
                        locImprimeCabecalho = True
                    End If

                    If glbSaltouPagina Or locImprimeCabecalho Then
                        locImprimeCabecalho = False
                        ' Without a page eject, two blank lines separate the new header from the
                        ' previous block.
                        If glbSaltouPagina = False Then
                            supImprimeLinha("", "")
                            supImprimeLinha("", "")
                        End If

                        ' In cargo-then-lotation order the title heading comes before the lotation
                        ' names; otherwise only lotation names are printed.
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                ImprimeNomeLotacoes(locNivelCabecalho)
                            Else
                                ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo", ""))
                                ImprimeNomeLotacoes(locNivelCabecalho)
                            End If
                        Else
                            ImprimeNomeLotacoes(locNivelCabecalho)
                        End If
                    Else
                        ' With no header pending, a cargo break alone prints just the new title.
                        If locQuebrouCargo Then ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo", ""))
                    End If
                    ' ImprimeDados updates locMatriculaAnt and accumulates totals, so the
                    ' employee-change check above must run before it.
                    ImprimeDados()
                    locImprimeTotal = True

                    snpFicha.MoveNext()
                End While
                ' The level counter grows once per employee with at least one entry, not once per
                ' entry.
                If snpFicha.RecordCount > 0 Then
                    locTabNiveis(locIndNivel).reglidos = locTabNiveis(locIndNivel).reglidos + 1
                End If
                snpFicha.Close()
            End If
            snpFuncionario.MoveNext()
        Loop

        ' The in-loop total prints only when a different employee appears, so the last employee's
        ' total is printed here.
        If chkTotalizar.Value = VBRUN.CheckBoxConstants.vbChecked And locMatriculaAnt <> 0 Then
            ImprimeTotalFuncionario()
        End If

        ' Closing breaks: with cargo breaks, level 1, then the cargo break with 0, then level 0;
        ' otherwise only level 0.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Analisar_Quebra_De_Nivel(1)
            Analisar_Quebra_De_Cargo(0)
            Analisar_Quebra_De_Nivel(0)
        Else
            Analisar_Quebra_De_Nivel(0)
        End If

        ' This path returns before Finalizar, so the recordsets are not closed and
        ' supFinalizaRelatorio is not called here.
        If chkQuebrarPorVerba.Value And trgVerbas.RowIndex > 1 Then Exit Sub

' Reached at the normal end of the run or by GoTo on cancellation.
Finalizar:
        snpControleQuebra.Close()
        snpFuncionario.Close()
        snpWork.Close()
        supFinalizaRelatorio(Nothing)

    End Sub

    ''' <summary>
    ''' Same break flow as Imprime, but each snpFuncionario row is printed directly through
    ''' ImprimeDados2 with no work-table filter; the matricula/contract comparison only drives the
    ''' progress counter.
    ''' </summary>
    Private Sub Imprime2()

        locCdMatricula2 = 0
        locsqContrato2 = 0
        ' Reset once for the whole run, not once per employee as in Imprime.
        locPeriodoFunc = ""
        locVerbaFunc = ""
        locTpCalculoFunc = ""

        Do While Not snpFuncionario.EOF
            VB6Methods.DoEvents6()
            If glbRelatorioCancelado Then GoTo Finalizar
            ' Repeated rows for the same pair are still printed; only the count and the progress
            ' caption skip them.
            If locCdMatricula2 = snpFuncionario("cdMatricula").Value And locsqContrato2 = snpFuncionario("Sqcontrato").Value Then
            Else
                locCdMatricula2 = snpFuncionario("cdMatricula").Value
                locsqContrato2 = snpFuncionario("Sqcontrato").Value
                LocRegLidos = LocRegLidos + 1
                pnlAviso.Caption = VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "######-#", 0, 0) & "/" & snpFuncionario("Sqcontrato").Value & " - " & snpFuncionario("nmFuncionario").Value & " => (" & LocRegLidos & " de " & snpFuncionario.RecordCount & ")"
                VB6Methods.DoEvents6()
            End If

            VB6Methods.DoEvents6()

            If glbRelatorioCancelado Then GoTo Finalizar
            ' VERIFICA QUEBRA DE CARGO
            If locCdCargoAnterior <> snpFuncionario("cdCargo").Value Then
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                    snpControleQuebra.MoveFirst()
                    Analisar_Quebra_De_Nivel(1)
                End If
            End If
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
            End If
            If locMatriculaAnt <> 0 And (snpFuncionario("cdMatricula").Value <> locMatriculaAnt Or snpFuncionario("Sqcontrato").Value <> locSeqAnt) Then
                If chkTotalizar.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    ImprimeTotalFuncionario()
                ElseIf dadosSelecaoFuncionario.inAnalitico Then
                    supImprimeLinha("", "")
                End If
            End If
            Do Until Strings.Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Strings.Left(snpFuncionario("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0
                snpControleQuebra.MoveNext()
                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
            Loop
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
            End If
            ' Exit Do rather than GoTo: a cancel at this point still prints the final total and
            ' the closing breaks before Finalizar.
            If glbRelatorioCancelado Then Exit Do
            If locNivelCabecalho > 0 And locSaltarDePagina Then
                supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                glbSaltouPagina = True
                locSaltarDePagina = False
                locImprimeCabecalho = True
            End If

            If glbSaltouPagina Or locImprimeCabecalho Then
                locImprimeCabecalho = False
                If glbSaltouPagina = False Then
                    supImprimeLinha("", "")
                    supImprimeLinha("", "")
                End If

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    Else
                        ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo", ""))
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    End If
                Else
                    ImprimeNomeLotacoes(locNivelCabecalho)
                End If
            Else
                If locQuebrouCargo Then ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo", ""))
            End If
            ImprimeDados2()
            locImprimeTotal = True
            ' Counts every row, including repeats of the same employee.
            locTabNiveis(locIndNivel).reglidos = locTabNiveis(locIndNivel).reglidos + 1
            snpFuncionario.MoveNext()
        Loop

        If chkTotalizar.Value = VBRUN.CheckBoxConstants.vbChecked And locMatriculaAnt <> 0 Then
            ImprimeTotalFuncionario()
        End If

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Analisar_Quebra_De_Nivel(1)
            Analisar_Quebra_De_Cargo(0)
            Analisar_Quebra_De_Nivel(0)
        Else
            Analisar_Quebra_De_Nivel(0)
        End If

        ' As in Imprime, this path leaves the recordsets open and skips supFinalizaRelatorio.
        If chkQuebrarPorVerba.Value And trgVerbas.RowIndex > 1 Then Exit Sub

' snpWork is not opened by this routine's flow and is not closed here.
Finalizar:
        snpControleQuebra.Close()
        snpFuncionario.Close()
        supFinalizaRelatorio(Nothing)

    End Sub

    ''' <summary>
    ''' Numbers one entry within its employee, prints the employee block before the first entry in
    ''' analytic mode, prints the detail line, then accumulates values.
    ''' </summary>
    Private Sub ImprimeDados()

        ' LocSeq restarts on a new pair: three entries for one employee print 00001 to 00003, and
        ' the next employee starts again at 00001.
        If snpFuncionario("cdMatricula").Value = locMatriculaAnt And snpFuncionario("Sqcontrato").Value = locSeqAnt Then
        Else
            locMatriculaAnt = snpFuncionario("cdMatricula").Value
            locSeqAnt = snpFuncionario("Sqcontrato").Value
            LocSeq = 0
        End If
        LocSeq = LocSeq + 1

        If dadosSelecaoFuncionario.inAnalitico Then

            ' A separate pair, read from snpFicha, records whose employee block was printed, so
            ' the block appears once per employee.
            If snpFicha("cdMatricula").Value = LoccdMatricula And snpFicha("Sqcontrato").Value = locSqcontrato Then
            Else
                LoccdMatricula = snpFicha("cdMatricula").Value
                locSqcontrato = snpFicha("Sqcontrato").Value
                ' Employee line: matricula through "@@@@@@@" plus the contract padded to two
                ' digits, then name, admission date, and a four-digit cargo code with the first 25
                ' characters of dsCargo.
                supMontaLinha(locLinha, VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "@@@@@@@", 0, 0) & "/" & VB6Methods.Format6(snpFuncionario("Sqcontrato").Value, "00", 0, 0), 10, "D", 7)
                supMontaLinha(locLinha, snpFuncionario("nmFuncionario").Value, 30, "E", 18)
                supMontaLinha(locLinha, snpFuncionario("dtAdmissao").Value, 10, "E", 49)
                supMontaLinha(locLinha, VB6Methods.Format6(snpFuncionario("cdCargo").Value, "0000", 0, 0) & "-" & Mid(snpFuncionario("dsCargo").Value, 1, 25), 30, "E", 60)
                supImprimeLinha(locLinha, "")

                ' Location lines follow the employee line directly.
                ImprimirLocaisDeTrabalho()

                ' Repeats the header decision from Imprime after the employee block, so a header
                ' still pending at this point prints before the detail line.
                If glbSaltouPagina Or locImprimeCabecalho Then
                    locImprimeCabecalho = False
                    If glbSaltouPagina = False Then
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                    End If

                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                        If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                            ImprimeNomeLotacoes(locNivelCabecalho)
                        Else
                            ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo", ""))
                            ImprimeNomeLotacoes(locNivelCabecalho)
                        End If
                    Else
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    End If
                Else
                    If locQuebrouCargo Then ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo", ""))
                End If
            End If

            ' Detail line: a five-digit sequence, the four-digit verba code with its abbreviation,
            ' and the competence as month/year.
            supMontaLinha(locLinha, VB6Methods.Format6(LocSeq, "00000", 0, 0), 5, "D", 1)
            supMontaLinha(locLinha, VB6Methods.Format6(snpFicha("cdVerba").Value, "0000", 0, 0) & "-" & snpFicha("DsAbreviada").Value, 50, "E", 18)
            supMontaLinha(locLinha, VB6Methods.Format6(snpFicha("DtCompetencia").Value, "mm/yyyy", 0, 0), 7, "E", 90)
            ' Calculation type and sqHabilitacao form one field; for example, sqHabilitacao 3
            ' prints as "03".
            supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpFicha("tpCalculo").Value, "##", 0, 0), "!!", 0, 0) & "-" & VB6Methods.Format6(VB6Methods.Format6(snpFicha("sqHabilitacao").Value, "00", 0, 0), "!!", 0, 0), 5, "E", 98)

            ' An inRetificacao value of "B" leaves its column blank.
            If snpFicha("inRetificacao").Value <> "B" Then
                supMontaLinha(locLinha, snpFicha("inRetificacao").Value, 1, "E", 104)
            End If

            supMontaLinha(locLinha, snpFicha("vlComplemento").Value, 8, "E", 106)
            ' Rounded to two places by funFormataValor, then grouped: 1234.5 prints as "1,234.50",
            ' with separators taken from the locale.
            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0), 15, "D", 115)

            supImprimeLinha(locLinha, "")

        End If

        ' Runs in synthetic mode as well, so totals accumulate even when no detail line is
        ' printed.
        SomaValor1()

    End Sub

    ''' <summary>
    ''' Prints one line per location in the current employee's history for the selected period,
    ''' numbering the additional locations.
    ''' </summary>
    Private Sub ImprimirLocaisDeTrabalho()
        ' Locations are printed only in analytic mode and only when ehClienteDorreLia is set.
        If Not dadosSelecaoFuncionario.inAnalitico Or Not ehClienteDorreLia Then Return

        Dim matricula = snpFuncionario("cdMatricula").Value
        Dim contrato = snpFuncionario("sqContrato").Value
        Dim codigoOrganograma = dadosSelecaoFuncionario.cdOrganograma
        ' The period text is read with the month in characters 1–2 and the year in characters 4–7;
        ' it starts on day 1 of the first month, and the end month is passed through
        ' UltimoDiaDoMes.
        Dim dataVigenciaInicio = New DateTime(Mid(mskDtDe.FormattedText, 4, 4), Mid(mskDtDe.FormattedText, 1, 2), 1)
        Dim dataVigenciaTermino = New DateTime(Mid(mskDtAte.FormattedText, 4, 4), Mid(mskDtAte.FormattedText, 1, 2), 1).UltimoDiaDoMes

        Dim localFuncionarioDAO = New HistFuncLocalAdicionalDAO(glbDatabaseEmpresaODBC)
        Dim historicoLocal = localFuncionarioDAO.ObterHistoricoLocalFichaPorVerba(matricula, contrato, codigoOrganograma, dataVigenciaInicio, dataVigenciaTermino, LocTabelaWork_FIC)

        ' Numbers only the additional locations (Tipo 2), starting at 01.
        Dim contador As Integer = 1

        For Each item In historicoLocal
            Dim tipoLocalAdicional = item.Tipo

            ' Items with Tipo 1, 2, 2 print as "Local: 0010 …", "Local Adicional 01: …" and "Local
            ' Adicional 02: …".
            Dim descricao = String.Format("Local{0}: {1} {2}",
                                              If(tipoLocalAdicional = 2, String.Format(" Adicional {0}", VB6Methods.Format6(contador, "00", 0, 0)), String.Empty),
                                              VB6Methods.Format6(item.CodigoLocal, "0000", 0, 0),
                                              item.DescricaoLocal)

            ' The lotation code is edited with LocMascara, and its field width is the string's own
            ' length.
            Dim lotacao = String.Format("Lotação: {0}", supEditaMascara(item.CodigoLotacao, LocMascara))

            supMontaLinha(locLinha, descricao, 70, "E", 18)
            supMontaLinha(locLinha, lotacao, lotacao.Length, "E", 90)

            supImprimeLinha(locLinha, "")

            ' Incremented only after a Tipo 2 item, so other types do not use up a number.
            If tipoLocalAdicional = 2 Then contador += 1
        Next
    End Sub
End Class
