' Sums the budgeted, special and realized amounts of one run of consecutive snpValores rows that
' share the same organ, unit, optional department, function, program, subprogram and
' project/activity key, then builds and prints that group's heading line with supMontaLinha and
' supImprimeLinha. After summing, the recordset cursor goes back to the group's first row, so
' codes and description come from that row and the caller finds the cursor at the group start
' again. Code columns shift with the unit and department mask widths and with glbPortaria42, and
' locTipo1 decides which value columns are filled.
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUPRINT
Imports SULibrary.CONSTANTES_NUMERICAS
Imports Microsoft.Office.Interop.Excel

Partial Public Class frmComparativoDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Only locProjetoAtividade is set here; the other comparison keys (locOrgao, locUnidade and so
    ''' on) must already match the first row, otherwise the loop body never runs and all three
    ''' totals print as zero.
    ''' </summary>
    Private Sub funTotalizaProjetoAtividade()

        ' Totals restart at zero for each group, so nothing carries over from the previous call.
        locVlOrcado = 0
        locVlEspecial = 0
        locVlRealizado = 0
        If Not snpValores.EOF Then
            ' The first row's bookmark is kept because the summing loop leaves the cursor on the
            ' next group's row or at EOF; restoring it lets the printing block read this group's
            ' codes and keeps the EOF test before printing from skipping the last group.
            locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)
            ' The project key is the concatenation of the destination, project/activity and
            ' subproject/subactivity codes, and it is compared as one value in the loop.
            locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value
            ' Department is part of the group key only when departments are enabled and the first
            ' row has a positive department code; otherwise the loop below ignores it.
            If glbUsaDepartamento And snpValores("cdDepartamento").Value > 0 Then
                ' The loop stops at the first row where any key differs, or at EOF, so only an
                ' adjacent run is summed; rows with the same keys that are not adjacent are
                ' totalled in separate calls.
                Do Until locOrgao <> snpValores("cdOrgao").Value Or locUnidade <> snpValores("cdUnidade").Value Or locDepartamento <> snpValores("cdDepartamento").Value Or locFuncao <> snpValores("cdFuncao").Value Or locPrograma <> snpValores("cdPrograma").Value Or locSubprograma <> snpValores("cdSubprograma").Value Or locProjetoAtividade <> snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value
                    locVlOrcado += If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                    locVlEspecial += If(IsNull(snpValores("ValorEspecial").Value), 0, snpValores("ValorEspecial").Value)
                    ' Null amounts count as zero and the secondary realized value is subtracted:
                    ' ValorRealizado 500 with ValorRealizadoSecund 120 adds 380, while with a Null
                    ' secondary value it adds 500.
                    locVlRealizado += If(IsNull(snpValores("ValorRealizado").Value), 0, snpValores("ValorRealizado").Value) - If(IsNull(snpValores("ValorRealizadoSecund").Value), 0, snpValores("ValorRealizadoSecund").Value)
                    snpValores.MoveNext()
                    ' The EOF check must come right after MoveNext, because the Until condition
                    ' would otherwise read fields with no current row.
                    If snpValores.EOF Then
                        Exit Do
                    End If
                Loop
            Else
                Do Until locOrgao <> snpValores("cdOrgao").Value Or locUnidade <> snpValores("cdUnidade").Value Or locFuncao <> snpValores("cdFuncao").Value Or locPrograma <> snpValores("cdPrograma").Value Or locSubprograma <> snpValores("cdSubprograma").Value Or locProjetoAtividade <> snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value
                    locVlOrcado += If(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                    locVlEspecial += If(IsNull(snpValores("ValorEspecial").Value), 0, snpValores("ValorEspecial").Value)
                    locVlRealizado += If(IsNull(snpValores("ValorRealizado").Value), 0, snpValores("ValorRealizado").Value) - If(IsNull(snpValores("ValorRealizadoSecund").Value), 0, snpValores("ValorRealizadoSecund").Value)
                    snpValores.MoveNext()
                    If snpValores.EOF Then
                        Exit Do
                    End If
                Loop
            End If
            snpValores.Bookmark = VB6Support.CloneArray6(Of Byte)(locChavePrev, False)
        End If

        Dim locTotal As Decimal
        Dim locTotalQuadro As Decimal
        If Not snpValores.EOF Then
            ' Codes go into locLinha at fixed columns, and each later position adds the extra
            ' width of the unit mask, and of the department mask, beyond two digits.
            supMontaLinha(locLinha, Format6(snpValores("cdOrgao").Value, "00", 0, 0), 2, "D", 1)

            supMontaLinha(locLinha, Format6(snpValores("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 3)
            If glbUsaDepartamento And snpValores("cdDepartamento").Value > 0 Then
                ' Department uses "00" for mask 2, "000" for mask 3 and "0000" otherwise; with
                ' unit mask 3, department mask 4 and glbPortaria42 = 1 the fields land at 6
                ' (department), 10 (dot), 11, 13, 15, 18, 19 (dot) and 20 (project).
                supMontaLinha(locLinha, Format6(snpValores("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "E", 5 + (glbTamMascaraUnidade - 2))
                supMontaLinha(locLinha, ".", 1, "D", 7 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))
                supMontaLinha(locLinha, Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, "D", 8 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))
                If glbPortaria42 = 1 Then
                    supMontaLinha(locLinha, Format6(snpValores("cdPrograma").Value, "00", 0, 0), 2, "D", 10 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))
                    supMontaLinha(locLinha, Format6(snpValores("cdSubprograma").Value, "000", 0, 0), 3, "D", 12 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))
                    supMontaLinha(locLinha, snpValores("cdDestino").Value, 1, "D", 15 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))

                    supMontaLinha(locLinha, ".", 1, "D", 16 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))

                    supMontaLinha(locLinha, Format6(snpValores("cdProjetoAtividade").Value, "000", 0, 0), 3, "D", 17 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))
                ElseIf glbPortaria42 = 2 Then
                    supMontaLinha(locLinha, Format6(snpValores("cdPrograma").Value, "000", 0, 0), 3, "D", 10 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))
                    supMontaLinha(locLinha, Format6(snpValores("cdSubprograma").Value, "0000", 0, 0), 4, "D", 13 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))
                    supMontaLinha(locLinha, snpValores("cdDestino").Value, 1, "D", 17 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))

                    supMontaLinha(locLinha, ".", 1, "D", 18 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))

                    supMontaLinha(locLinha, Format6(snpValores("cdProjetoAtividade").Value, "000", 0, 0), 3, "D", 19 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))
                End If
            Else
                ' Without a department the dot follows the unit directly: unit mask 2 puts it at 5
                ' and function at 6.
                supMontaLinha(locLinha, ".", 1, "D", 5 + (glbTamMascaraUnidade - 2))
                supMontaLinha(locLinha, Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, "D", 6 + (glbTamMascaraUnidade - 2))
                If glbPortaria42 = 1 Then
                    supMontaLinha(locLinha, Format6(snpValores("cdPrograma").Value, "00", 0, 0), 2, "D", 8 + (glbTamMascaraUnidade - 2))
                    supMontaLinha(locLinha, Format6(snpValores("cdSubprograma").Value, "000", 0, 0), 3, "D", 10 + (glbTamMascaraUnidade - 2))
                    supMontaLinha(locLinha, snpValores("cdDestino").Value, 1, "D", 13 + (glbTamMascaraUnidade - 2))

                    supMontaLinha(locLinha, ".", 1, "D", 14 + (glbTamMascaraUnidade - 2))

                    supMontaLinha(locLinha, Format6(snpValores("cdProjetoAtividade").Value, "000", 0, 0), 3, "D", 15 + (glbTamMascaraUnidade - 2))
                ElseIf glbPortaria42 = 2 Then
                    supMontaLinha(locLinha, Format6(snpValores("cdPrograma").Value, "000", 0, 0), 3, "D", 8 + (glbTamMascaraUnidade - 2))
                    supMontaLinha(locLinha, Format6(snpValores("cdSubprograma").Value, "0000", 0, 0), 4, "D", 11 + (glbTamMascaraUnidade - 2))
                    supMontaLinha(locLinha, snpValores("cdDestino").Value, 1, "D", 15 + (glbTamMascaraUnidade - 2))

                    supMontaLinha(locLinha, ".", 1, "D", 16 + (glbTamMascaraUnidade - 2))

                    supMontaLinha(locLinha, Format6(snpValores("cdProjetoAtividade").Value, "000", 0, 0), 3, "D", 17 + (glbTamMascaraUnidade - 2))
                End If
            End If

            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                Call funImprimeCabecalho()
            End If
            Dim locLinhaSalva As String
            locLinhaSalva = ""
            ' locLinha is saved before the header call and put back after it, so the value columns
            ' added next go into the buffer as it stood.
            If glbSaltouPagina Then
                locLinhaSalva = locLinha
                Call funImprimeCabecalho()
                locLinha = locLinhaSalva
            End If

            ' Total is budgeted plus special, and the balance is total minus realized: 1,000.00 +
            ' 250.00 gives 1,250.00, and less 380.00 realized that leaves 870.00.
            locTotal = locVlOrcado + locVlEspecial
            locTotalQuadro = locTotal - locVlRealizado

            ' The five columns are 18 wide and start at 42, 60, 78, 96 and 114, so they sit side
            ' by side; when locTipo1 is zero, only realized is filled, at 96.
            If locTipo1 <> 0 Then
                supMontaLinha(locLinha, Format6(locVlOrcado, "#######,###,##0.00", 0, 0), 18, "D", 42)
                supMontaLinha(locLinha, Format6(locVlEspecial, "#######,###,##0.00", 0, 0), 18, "D", 60)
                supMontaLinha(locLinha, Format6(locTotal, "#######,###,##0.00", 0, 0), 18, "D", 78)
                supMontaLinha(locLinha, Format6(locVlRealizado, "#######,###,##0.00", 0, 0), 18, "D", 96)
                supMontaLinha(locLinha, Format6(locTotalQuadro, "#######,###,##0.00", 0, 0), 18, "D", 114)
            Else
                supMontaLinha(locLinha, Format6(locVlRealizado, "#######,###,##0.00", 0, 0), 18, "D", 96)
            End If

            supImprimeLinha(locLinha, "<CR>")
            Dim locDescProj As String
            ' The description lookup uses the codes of the restored first row of the group.
            locDescProj = Trim(funBuscaProjetoAtiv(snpValores("cdDestino").Value, snpValores("cdProjetoAtividade").Value, snpValores("cdSubprojetoSubatividade").Value, False))
            ' An empty description prints a fixed notice; one of up to 40 characters is written
            ' from column 1, cut to 39; longer text goes to funWordWrapString with width 40.
            If locDescProj = "" Then
                supMontaLinha(locLinha, "Projeto/Atividade não Cadastrada", 30, "E", 1)
            ElseIf Len6(Trim(locDescProj)) <= 40 Then
                supMontaLinha(locLinha, VB.Left(Trim(locDescProj), 39), 39, "E", 1)
            Else
                Dim locRetorno As Boolean
                locRetorno = funWordWrapString(locDescProj, 40, 0, -1)
            End If

            ' The flag is cleared once per group heading, after all of its lines are built.
            locImprimiuLinhaDetalhe = 0
        End If
    End Sub

End Class
