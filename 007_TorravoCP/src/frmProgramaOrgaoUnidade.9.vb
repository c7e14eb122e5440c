' Prints one subprogram line of a budget report and then that subprogram's description. It first
' adds up the amounts for the current grouping from snpValores, and for the first report option it
' subtracts matching correction rows from snpDespesaCorrecao. It then writes the function and
' program codes and the nonzero totals into locLinha and prints the line, before looking up the
' description in SubPrograma. The caller must set the form-level keys (locOrgao, locUnidade,
' locDepartamento, locFuncao, locPrograma), locPeloOrcamento and glbPortaria42 beforehand. Both
' recordset positions are restored through bookmarks, so the caller's own traversal resumes on the
' same row.
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SULibrary.modSUConstantes
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUDMLT
Imports SULibrary.modSUPRINT


Partial Public Class frmProgramaOrgaoUnidade
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Totals are rebuilt from zero on every call, so nothing carries over from the previous
    ''' subprogram.
    ''' </summary>
    Private Sub TotalizaSubprograma()

        Dim Descricao As String
        Dim achou As Boolean

        Descricao = ""

        locVlOrcadoProjeto = 0
        locVlOrcadoAtividade = 0
        locVlOrcadoOperEsp = 0

        locVlRealizadoProjeto = 0
        locVlRealizadoAtividade = 0
        locVlRealizadoOperEsp = 0

        locChavePrev = StringToByteArray6("")

        If snpValores.EOF = False Then

            ' The subprogram key comes from the current row, so the first iteration always matches
            ' on that key; only the other keys can stop the loop at once.
            locSubprograma = snpValores("cdSubprograma").Value

            ' The bookmark is saved so the forward scan can be undone and the caller's cursor is
            ' left where it was.
            locChavePrev = CloneArray6(snpValores.Bookmark)

            ' Only consecutive rows whose organ, unit, department, function, program and
            ' subprogram all equal the current keys are summed; the first row that differs in any
            ' key ends the scan.
            Do While Not ((locOrgao <> snpValores("cdOrgao").Value) Or (locUnidade <> snpValores("cdUnidade").Value) Or (locDepartamento <> snpValores("cdDepartamento").Value) Or (locFuncao <> snpValores("cdFuncao").Value) Or (locPrograma <> snpValores("cdPrograma").Value) Or (locSubprograma <> snpValores("cdSubprograma").Value))

                achou = True

                ' With the category list checked and report option 2 selected, funCarregarNiveis
                ' decides whether the row counts; otherwise every matching row counts.
                If ((chkListaCategoria.Value) = (VBRUN.CheckBoxConstants.vbChecked) And optOpcaoRelatorio(2).Value) Then

                    achou = funCarregarNiveis(clsNivelCategoria)

                End If

                If achou Then

                    ' locPeloOrcamento chooses between budgeted and realized columns, and Null
                    ' fields count as 0.
                    If locPeloOrcamento Then

                        locVlOrcadoProjeto = locVlOrcadoProjeto + (If(IsNull(snpValores("ValorOrcadoProjeto").Value), 0, snpValores("ValorOrcadoProjeto").Value))

                        locVlOrcadoAtividade = locVlOrcadoAtividade + (If(IsNull(snpValores("ValorOrcadoAtividade").Value), 0, snpValores("ValorOrcadoAtividade").Value))

                        ' The special-operations amount exists only when glbPortaria42 is 2.
                        If (glbPortaria42 = 2) Then

                            locVlOrcadoOperEsp = locVlOrcadoOperEsp + (If(IsNull(snpValores("ValorOrcadoOperEsp").Value), 0, snpValores("ValorOrcadoOperEsp").Value))

                        End If

                    Else

                        locVlRealizadoProjeto = locVlRealizadoProjeto + (If(IsNull(snpValores("ValorRealizadoProjeto").Value), 0, snpValores("ValorRealizadoProjeto").Value))

                        locVlRealizadoAtividade = locVlRealizadoAtividade + (If(IsNull(snpValores("ValorRealizadoAtividade").Value), 0, snpValores("ValorRealizadoAtividade").Value))

                        If (glbPortaria42 = 2) Then

                            locVlRealizadoOperEsp = locVlRealizadoOperEsp + (If(IsNull(snpValores("ValorRealizadoOperEsp").Value), 0, snpValores("ValorRealizadoOperEsp").Value))

                        End If


                    End If
                End If

                snpValores.MoveNext()
                ' EOF is checked before any field is read again. When a unit is typed in
                ' (mskCdUnidade is not "0"), a change of unit also ends the scan.
                If snpValores.EOF Then Exit Do
                If mskCdUnidade.Text <> "0" Then
                    If locUnidade <> snpValores("cdUnidade").Value Then Exit Do
                End If
            Loop

            ' This brings snpValores back to the first row of the group, so the codes printed
            ' below come from that row.
            snpValores.Bookmark = CloneArray6(locChavePrev)
        End If

        locDeletarNivel = True

        ' Corrections apply only to report option 0 and match on fewer keys (organ, function,
        ' program, subprogram). They reduce only the budgeted totals; for example, a project
        ' budget of 1000 with a correction of 200 leaves 800.
        If (optOpcaoRelatorio(0).Value) AndAlso (Not snpDespesaCorrecao.EOF) Then

            locChavePrev = StringToByteArray6("")

            locChavePrev = CloneArray6(snpDespesaCorrecao.Bookmark)

            Do While Not ((locOrgao <> snpDespesaCorrecao("cdOrgao").Value) Or (locFuncao <> snpDespesaCorrecao("cdFuncao").Value) Or (locPrograma <> snpDespesaCorrecao("cdPrograma").Value) Or (locSubprograma <> snpDespesaCorrecao("cdSubprograma").Value))

                locVlOrcadoProjeto = locVlOrcadoProjeto - (If(IsNull(snpDespesaCorrecao("ValorOrcadoProjeto").Value), 0, snpDespesaCorrecao("ValorOrcadoProjeto").Value))

                locVlOrcadoAtividade = locVlOrcadoAtividade - (If(IsNull(snpDespesaCorrecao("ValorOrcadoAtividade").Value), 0, snpDespesaCorrecao("ValorOrcadoAtividade").Value))

                If (glbPortaria42 = 2) Then

                    locVlOrcadoOperEsp = locVlOrcadoOperEsp - (If(IsNull(snpDespesaCorrecao("ValorOrcadoOperEsp").Value), 0, snpDespesaCorrecao("ValorOrcadoOperEsp").Value))

                End If

                snpDespesaCorrecao.MoveNext()
                If snpDespesaCorrecao.EOF Then Exit Do
                If mskCdUnidade.Text <> "0" Then
                    If locUnidade <> snpDespesaCorrecao("cdUnidade").Value Then Exit Do
                End If
            Loop

            ' Restores the correction cursor so the next subprogram's scan starts from the same
            ' position.
            snpDespesaCorrecao.Bookmark = CloneArray6(locChavePrev)

        End If

        supMontaLinha(locLinha, (Format6(snpValores("cdFuncao").Value, "00")), 2, "D", 1)

        supMontaLinha(locLinha, ".", 1, "D", 3)

        ' Example: with program 5 and subprogram 12, Portaria 1 builds "050120000000" and prints
        ' "05.012.0.000.000". Portaria 2 builds "00500120000000" and prints "005.0012.0.000.000".
        If glbPortaria42 = 1 Then
            supMontaLinha(locLinha, (Format6((Format6(snpValores("cdPrograma").Value, "00")) & (Format6(snpValores("cdSubprograma").Value, "000")) & ("0000000"), "&&.&&&.&.&&&.&&&")), 16, "E", 4)
        ElseIf glbPortaria42 = 2 Then
            supMontaLinha(locLinha, (Format6((Format6(snpValores("cdPrograma").Value, "000")) & (Format6(snpValores("cdSubprograma").Value, "0000")) & ("0000000"), "&&&.&&&&.&.&&&.&&&")), 18, "E", 4)
        End If

        ' A numeric value used as a condition is true when nonzero, so zero amounts leave their
        ' column blank. Portaria 2 uses three 17-wide columns at 63, 80 and 97 plus a 19-wide
        ' total at 114. Otherwise two 21-wide columns sit at 70 and 91 with the total at 112. For
        ' example, project 1500.5 with activity 0 prints only the project column and a total of
        ' 1,500.50.
        If locPeloOrcamento Then

            If (glbPortaria42 = 2) Then
                If (locVlOrcadoProjeto) Then
                    supMontaLinha(locLinha, (Format6(locVlOrcadoProjeto, "######,###,##0.00")), 17, "D", 63)
                End If

                If (locVlOrcadoAtividade) Then
                    supMontaLinha(locLinha, (Format6(locVlOrcadoAtividade, "######,###,##0.00")), 17, "D", 80)
                End If

                If (locVlOrcadoOperEsp) Then
                    supMontaLinha(locLinha, (Format6(locVlOrcadoOperEsp, "######,###,##0.00")), 17, "D", 97)
                End If

                If ((locVlOrcadoAtividade) + (locVlOrcadoProjeto) + locVlOrcadoOperEsp) Then
                    supMontaLinha(locLinha, (Format6(((locVlOrcadoAtividade) + (locVlOrcadoProjeto) + locVlOrcadoOperEsp), "####,###,###,##0.00")), 19, "D", 114)
                End If
            Else
                If (locVlOrcadoProjeto) Then
                    supMontaLinha(locLinha, (Format6(locVlOrcadoProjeto, "##,###,###,###,##0.00")), 21, "D", 70)
                End If

                If (locVlOrcadoAtividade) Then
                    supMontaLinha(locLinha, (Format6(locVlOrcadoAtividade, "##,###,###,###,##0.00")), 21, "D", 91)
                End If

                If ((locVlOrcadoAtividade) + (locVlOrcadoProjeto)) Then
                    supMontaLinha(locLinha, (Format6(((locVlOrcadoAtividade) + (locVlOrcadoProjeto)), "##,###,###,###,##0.00")), 21, "D", 112)
                End If
            End If

        Else

            ' The realized branch mirrors the budgeted layout exactly, column for column.
            If (glbPortaria42 = 2) Then
                If (locVlRealizadoProjeto) Then
                    supMontaLinha(locLinha, (Format6(locVlRealizadoProjeto, "######,###,##0.00")), 17, "D", 63)
                End If

                If (locVlRealizadoAtividade) Then
                    supMontaLinha(locLinha, (Format6(locVlRealizadoAtividade, "######,###,##0.00")), 17, "D", 80)
                End If

                If (locVlRealizadoOperEsp) Then
                    supMontaLinha(locLinha, (Format6(locVlRealizadoOperEsp, "######,###,##0.00")), 17, "D", 97)
                End If

                If ((locVlRealizadoAtividade) + (locVlRealizadoProjeto) + locVlRealizadoOperEsp) Then
                    supMontaLinha(locLinha, (Format6(((locVlRealizadoAtividade) + (locVlRealizadoProjeto) + locVlRealizadoOperEsp), "####,###,###,##0.00")), 19, "D", 114)
                End If
            Else
                If (locVlRealizadoProjeto) Then
                    supMontaLinha(locLinha, (Format6(locVlRealizadoProjeto, "##,###,###,###,##0.00")), 21, "D", 70)
                End If

                If (locVlRealizadoAtividade) Then
                    supMontaLinha(locLinha, (Format6(locVlRealizadoAtividade, "##,###,###,###,##0.00")), 21, "D", 91)
                End If

                If ((locVlRealizadoAtividade) + (locVlRealizadoProjeto)) Then
                    supMontaLinha(locLinha, (Format6(((locVlRealizadoAtividade) + (locVlRealizadoProjeto)), "##,###,###,###,##0.00")), 21, "D", 112)
                End If
            End If

        End If

        ' The code and totals line is printed before the description lines that follow it.
        supImprimeLinha(locLinha, "<CR>")

        'Abre o recordset com os subProgramas
        glbSQL = "Select dsSubprograma, dsObjetivo From SubPrograma Where cdSubPrograma = " & snpValores("cdSubprograma").Value & " AND idPortaria42 = " & glbPortaria42
        ' If the query fails, the method restores the mouse pointer and returns at once, skipping
        ' the description, the header check and the close below.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, RO_ONLY, glbPlataforma, snpSubprograma) Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

        ' No matching SubPrograma row prints "Não Cadastrado" in place of the description.
        If snpSubprograma.EOF Then
            supMontaLinha(locLinha, ("Não Cadastrado"), 29, "E", 25)
            supImprimeLinha(locLinha, "")
        Else
            ' Under Portaria 2, optPrograma(0) picks the objective text instead of the subprogram
            ' name. The text is wrapped by funWordWrapString with the arguments 38, 24 and True,
            ' and its return value does not change what happens next.
            If (glbPortaria42 = 2) Then
                If optPrograma(0).Value Then
                    Descricao = Descricao & (snpSubprograma("dsObjetivo").Value)
                    If Trim(Descricao) <> "" Then
                        If funWordWrapString(Descricao, 38, 24, True) > 0 Then
                        End If
                    Else
                        supMontaLinha(locLinha, ("Descrição Nula!"), 29, "E", 25)
                        supImprimeLinha(locLinha, "")
                    End If
                Else
                    If Not IsNull(snpSubprograma("dsSubprograma").Value) Then
                        If funWordWrapString(snpSubprograma("dsSubprograma").Value, 38, 24, True) > 0 Then
                        End If
                    Else
                        supMontaLinha(locLinha, ("Descrição Nula!"), 29, "E", 25)
                        supImprimeLinha(locLinha, "")
                    End If
                End If
            Else
                ' Under any other Portaria value, the description goes into a 40-character field
                ' at column 25 without wrapping.
                supMontaLinha(locLinha, (snpSubprograma("dsSubprograma").Value), 40, "E", 25)
                supImprimeLinha(locLinha, "")
            End If
        End If

        ' When printing has moved onto a new page, the report header is printed again there.
        If glbSaltouPagina Then
            Call ImprimeCabecalho()
        End If

        ' The description recordset is opened afresh on each call, so it is closed here before
        ' returning.
        snpSubprograma.Close()

    End Sub

End Class
