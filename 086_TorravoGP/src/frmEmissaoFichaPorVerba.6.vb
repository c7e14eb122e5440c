' Prints a payroll-item listing per employee and contract from the current record of
' snpFuncionario, one detail line per record in analytic mode. ImprimeDados2 drives each record:
' it tracks the matrícula/contract key and prints the employee header only when that key changes.
' It then calls ImprimeNomeCargo and ImprimeNomeLotacoes for headings and SomaValor2 for
' accumulation. ImprimeTotalFuncionario later prints and clears those totals. All of them share
' form-level state: the locLinha buffer, previous-key fields, heading flags and totals.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB


Partial Public Class frmEmissaoFichaPorVerba
    Inherits frmBase

    Private Sub ImprimeDados2()

        ' LocSeq numbers the items within one matrícula/contract pair; it restarts at 0 on a new
        ' pair, so that pair's first detail line shows 00001.
        If snpFuncionario.NField("cdMatricula").Value = locMatriculaAnt And snpFuncionario.NField("Sqcontrato").Value = locSeqAnt Then
        Else
            locMatriculaAnt = snpFuncionario.NField("cdMatricula").Value
            locSeqAnt = snpFuncionario.NField("Sqcontrato").Value
            LocSeq = 0
        End If
        LocSeq += 1

        If dadosSelecaoFuncionario.inAnalitico Then
            ' A second key pair, compared only in analytic mode, makes the employee header print
            ' once per matrícula/contract.
            If snpFuncionario.NField("cdMatricula").Value = LoccdMatricula And snpFuncionario.NField("Sqcontrato").Value = locSqcontrato Then
            Else
                LoccdMatricula = snpFuncionario.NField("cdMatricula").Value
                locSqcontrato = snpFuncionario.NField("Sqcontrato").Value

                ' Format6 with "@@@@@@@" right-aligns the matrícula in seven places, so matrícula
                ' 123, contract 1 gives "    123/01".
                supMontaLinha(locLinha, Format6(snpFuncionario.NField("cdMatricula").Value, "@@@@@@@") & "/" & Format6(snpFuncionario.NField("Sqcontrato").Value, "00"), 10, "D", 7)

                supMontaLinha(locLinha, snpFuncionario.NField("nmFuncionario").Value, 30, "E", 18)
                supMontaLinha(locLinha, snpFuncionario.NField("dtAdmissao").Value, 10, "E", 49)
                supMontaLinha(locLinha, Format6(snpFuncionario.NField("cdCargo").Value, "0000") & "-" & Mid(snpFuncionario.NField("dsCargo").Value, 1, 25), 30, "E", 60)

                supImprimeLinha(locLinha)

                'Lotações
                Call ImprimirLocaisDeTrabalho()

                ' Full headings are printed after a page skip or when requested; the two blank
                ' lines are added only when no page skip just occurred.
                If (glbSaltouPagina Or locImprimeCabecalho) Then

                    locImprimeCabecalho = 0

                    If glbSaltouPagina = 0 Then
                        supImprimeLinha("")
                        supImprimeLinha("")
                    End If

                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                        If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                            'ele só quer a lotaçao
                            ImprimeNomeLotacoes(locNivelCabecalho)
                        Else
                            'Ele quer o cargo assim mesmo
                            ImprimeNomeCargo(snpFuncionario.NField("cdCargo").Value, BuscaDescricao("Cargo", snpFuncionario.NField("cdCargo").Value, "cdCargo", "dsCargo"))
                            ImprimeNomeLotacoes(locNivelCabecalho)
                        End If
                    Else
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    End If
                ElseIf locQuebrouCargo Then
                    ImprimeNomeCargo(snpFuncionario.NField("cdCargo").Value, BuscaDescricao("Cargo", snpFuncionario.NField("cdCargo").Value, "cdCargo", "dsCargo"))
                End If
            End If
            ' The detail line is printed for every record in analytic mode, including the first
            ' one after the header.
            supMontaLinha(locLinha, Format6(LocSeq, "00000"), 5, "D", 1)
            supMontaLinha(locLinha, Format6(snpFuncionario.NField("cdVerba").Value, "0000") & "-" & snpFuncionario.NField("DsAbreviada").Value, 50, "E", 18)
            supMontaLinha(locLinha, Format6(snpFuncionario.NField("DtCompetencia").Value, "mm/yyyy"), 7, "E", 90)
            ' Values above 99 are shown as hundredths, so 1205 becomes "12.05"; Replace turns a
            ' locale comma into a dot. Smaller values show two digits, so 7 becomes "07".
            If snpFuncionario.NField("sqHabilitacao").Value > 99 Then
                supMontaLinha(locLinha, Format6(snpFuncionario.NField("tpCalculo").Value, "00") & "-" & VB.Replace(Format6(snpFuncionario.NField("sqHabilitacao").Value / 100, "00.00"), ",", "."), 8, "E", 98)
            Else
                supMontaLinha(locLinha, Format6(snpFuncionario.NField("tpCalculo").Value, "00") & "-" & Format6(snpFuncionario.NField("sqHabilitacao").Value, "00"), 8, "E", 98)
            End If
            ' The value "B" leaves column 107 blank.
            If snpFuncionario.NField("inRetificacao").Value <> "B" Then
                supMontaLinha(locLinha, snpFuncionario.NField("inRetificacao").Value, 1, "E", 107)
            End If
            supMontaLinha(locLinha, snpFuncionario.NField("vlComplemento").Value, 8, "E", 109)

            supMontaLinha(locLinha, Format6(funFormataValor(snpFuncionario.NField("vlMensal").Value, 2), "###,##0.00"), 14, "D", 118)
            supImprimeLinha(locLinha)
        End If
        ' Accumulation runs in both modes, so totals build up even when no detail lines are
        ' printed.
        Call SomaValor2()

    End Sub

    Private Sub ImprimeNomeCargo(parcdCargo As Short, parDsCargo As String)

        ' glbSQL is reused here as a plain text buffer for the heading.
        glbSQL = CStr(parcdCargo) & " - " & parDsCargo

        supImprimeLinha(glbSQL, "<N>")
        supImprimeLinha("")
        ' Clearing the flag stops ImprimeDados2 from repeating the cargo heading for the next
        ' record.
        locQuebrouCargo = 0
    End Sub

    Private Sub ImprimeNomeLotacoes(parNivel As Short)

        ' With classification index 1, a heading built from the locVerbas entry at
        ' locIndiceVerbaFor is printed before the levels.
        If cboClassificacao.ListIndex = 1 Then
            supImprimeLinha(locLinha)
            supMontaLinha(locLinha, locVerbas(locIndiceVerbaFor).campo1 & " - " & locVerbas(locIndiceVerbaFor).campo2, 50, "E", 1)
            supImprimeLinha(locLinha)
            supImprimeLinha(locLinha)
        End If

        For i As Short = 1 To parNivel
            ' Each level is indented by as many spaces as its Nivel value.
            glbSQL = String6(locTabNiveis(i).Nivel, " ") & locTabNiveis(i).nome
            supImprimeLinha(glbSQL, "<N>")
        Next

        ' A trailing blank line is added only when at least one level was printed.
        If parNivel > 0 Then
            supImprimeLinha("")
        End If
    End Sub

    Private Sub ImprimeTotalFuncionario()
        ' In non-analytic mode this exits before the reset below, so the totals are not cleared
        ' here.
        If Not dadosSelecaoFuncionario.inAnalitico Then
            Exit Sub
        End If
        supMontaLinha(locLinha, "Total:", 6, "D", 18)
        supMontaLinha(locLinha, Format6(funFormataValor(locTotalValor, 2), "###,##0.00"), 15, "D", 117)
        supImprimeLinha(locLinha)

        ' The formadora total gets its own line only when the checkbox is unchecked and that total
        ' is positive.
        If chkSomarFormadorascomRetificacao.Value = 0 And Val(locTotalValorFormadora) > 0 Then
            supMontaLinha(locLinha, Format6(funFormataValor(locTotalValorFormadora, 2), "###,##0.00"), 15, "D", 117)
            supImprimeLinha(locLinha)
        End If
        ' The totals are reset so that the next employee starts from zero.
        locTotalValor = 0 : locTotalValorFormadora = 0 : locTotalHoras = 0
    End Sub


End Class
