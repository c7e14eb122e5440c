' Prints one report line for a single project/activity group. The line shows totals read from the
' `snpValores` recordset, minus correction values from `snpDespesaCorrecao`. The group is the run
' of consecutive rows that share the current órgão, unidade, departamento, função, programa and
' subprograma (held in the form's `loc*` fields) and the same destino plus projeto/atividade key.
' Each recordset is scanned from its current row and then returned to that row by bookmark, so the
' caller's cursor position is kept. The line is then built with `supMontaLinha` and printed,
' followed by the wrapped description and optionally the objectives.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Public Class frmProgramaOrgaoUnidade
	Inherits SUControls.SUForm

	''' <summary>
	''' The caller must leave `snpValores` on the first row of the group and set `locOrgao` through
	''' `locSubprograma` to match it. If the first row does not match, the loop body never runs and
	''' zero totals are printed for that row.
	''' </summary>
	Private Sub TotalizaProjetoAtividade()
		locVlOrcadoProjeto = 0
		locVlOrcadoAtividade = 0
        locVlOrcadoOperEsp = 0
		locVlRealizadoProjeto = 0
		locVlRealizadoAtividade = 0
        locVlRealizadoOperEsp = 0

        locChavePrev = VBLibrary.VB6Support.StringToByteArray6("")
        If Not snpValores.EOF Then
            locProjetoAtividade = snpValores.Item("cdDestino").Value & snpValores.Item("cdProjetoAtividade").Value
            ' Saves the starting row so the cursor can return after the scan. The line-building
            ' code below reads codes from this first row of the group.
            locChavePrev = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)

            ' The loop runs until any grouping field differs from the current values, or the
            ' destino+projeto/atividade text differs from the key taken from the starting row.
            Do Until snpValores.Item("cdOrgao").Value <> locOrgao Or snpValores.Item("cdUnidade").Value <> locUnidade Or snpValores.Item("cdDepartamento").Value <> locDepartamento Or snpValores.Item("cdFuncao").Value <> locFuncao Or snpValores.Item("cdPrograma").Value <> locPrograma Or snpValores.Item("cdSubprograma").Value <> locSubprograma Or locProjetoAtividade <> snpValores.Item("cdDestino").Value & snpValores.Item("cdProjetoAtividade").Value

                Dim locOK As Boolean = True

                ' When categories are listed with the third report option, each row is included
                ' only if `funCarregarNiveis` returns True. Excluded rows still advance the
                ' cursor.
                If chkListaCategoria.Value = System.Windows.Forms.CheckState.Checked And CBool(optOpcaoRelatorio.Item(2).Value) Then
                    locOK = funCarregarNiveis(clsNivelCategoria)
                End If

                If locOK Then
                    ' Only one family of columns is accumulated: budgeted values when
                    ' `locPeloOrcamento` is set, realized values otherwise. Null fields add 0.
                    If locPeloOrcamento Then
                        locVlOrcadoProjeto += IIf(IsNull(snpValores.Item("ValorOrcadoProjeto").Value), 0, snpValores.Item("ValorOrcadoProjeto").Value)
                        locVlOrcadoAtividade += IIf(IsNull(snpValores.Item("ValorOrcadoAtividade").Value), 0, snpValores.Item("ValorOrcadoAtividade").Value)
                        ' The operações especiais column exists only when `glbPortaria42` is 2.
                        If glbPortaria42 = 2 Then
                            locVlOrcadoOperEsp += IIf(IsNull(snpValores.Item("ValorOrcadoOperEsp").Value), 0, snpValores.Item("ValorOrcadoOperEsp").Value)
                        End If
                    Else
                        locVlRealizadoProjeto += IIf(IsNull(snpValores.Item("ValorRealizadoProjeto").Value), 0, snpValores.Item("ValorRealizadoProjeto").Value)
                        locVlRealizadoAtividade += IIf(IsNull(snpValores.Item("ValorRealizadoAtividade").Value), 0, snpValores.Item("ValorRealizadoAtividade").Value)
                        If glbPortaria42 = 2 Then
                            locVlRealizadoOperEsp += IIf(IsNull(snpValores.Item("ValorRealizadoOperEsp").Value), 0, snpValores.Item("ValorRealizadoOperEsp").Value)
                        End If
                    End If
                End If

                ' The loop also stops at the end of the recordset, or when a specific unit is
                ' typed (not "0") and the next row belongs to another unit.
                snpValores.MoveNext()
                If snpValores.EOF Then
                    Exit Do
                ElseIf mskCdUnidade.Text <> "0" AndAlso locUnidade <> snpValores.Item("cdUnidade").Value Then
                    Exit Do
                End If
            Loop

            ' Returns the cursor to the group's first row.
            snpValores.Bookmark = VBLibrary.VB6Support.CloneArray6(Of Byte)(locChavePrev, False)

        End If

        locDeletarNivel = True

        ' Correction rows are subtracted only for the first report option, and only from the
        ' budgeted totals. Realized totals are left as they are.
        If optOpcaoRelatorio.Item(0).Value Then
            If Not snpDespesaCorrecao.EOF Then
                locChavePrev = VBLibrary.VB6Support.StringToByteArray6("")

                locChavePrev = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)

                ' Unlike the scan above, this grouping test leaves out departamento and unidade.
                ' Unit changes end the loop only when a specific unit is typed.
                Do Until snpDespesaCorrecao.Item("cdOrgao").Value <> locOrgao Or snpDespesaCorrecao.Item("cdFuncao").Value <> locFuncao Or snpDespesaCorrecao.Item("cdPrograma").Value <> locPrograma Or snpDespesaCorrecao.Item("cdSubprograma").Value <> locSubprograma Or locProjetoAtividade <> snpDespesaCorrecao.Item("cdDestino").Value & snpDespesaCorrecao.Item("cdProjetoAtividade").Value

                    locVlOrcadoProjeto -= IIf(IsNull(snpDespesaCorrecao.Item("ValorOrcadoProjeto").Value), 0, snpDespesaCorrecao.Item("ValorOrcadoProjeto").Value)
                    locVlOrcadoAtividade -= IIf(IsNull(snpDespesaCorrecao.Item("ValorOrcadoAtividade").Value), 0, snpDespesaCorrecao.Item("ValorOrcadoAtividade").Value)
                    If glbPortaria42 = 2 Then
                        locVlOrcadoOperEsp -= IIf(IsNull(snpDespesaCorrecao.Item("ValorOrcadoOperEsp").Value), 0, snpDespesaCorrecao.Item("ValorOrcadoOperEsp").Value)
                    End If

                    ' Ends the correction scan at the end of the recordset or at a change of the
                    ' typed unit.
                    snpDespesaCorrecao.MoveNext()
                    If snpDespesaCorrecao.EOF Then
                        Exit Do
                    ElseIf mskCdUnidade.Text <> "0" AndAlso locUnidade <> snpDespesaCorrecao.Item("cdUnidade").Value Then
                        Exit Do
                    End If
                Loop

                ' Restores the correction cursor to where the scan began.
                snpDespesaCorrecao.Bookmark = VBLibrary.VB6Support.CloneArray6(Of Byte)(locChavePrev, False)

            End If

        End If

        ' With one line left on the page, a new page and header are started first, so the amount
        ' line is not the last line on a page.
        If glbLinhasRestantes = 1 Then
            supNovaPagina()
            ImprimeCabecalho()
        End If

        'FUNÇÃO
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpValores.Item("cdFuncao").Value, "00", 0, 0), 2, "D", 1)

        ' The função code occupies 2 characters at position 1, and this dot sits at position 3.
        ' The program code starts at position 4.
        supMontaLinha(locLinha, ".", 1, "D", 3)

        ' The digits are joined and then masked. Under option 1, programa 4, subprograma 12,
        ' destino "1" and projeto 5 give "040121005000", printed as "04.012.1.005.000" in 16
        ' characters. Option 2 uses 3- and 4-digit parts and an 18-character mask.
        If glbPortaria42 = 1 Then
            'PROGRAMA/SUBPROGRAMA/PROJETO-ATIV/SUBPRJ-SUBATIV/OPER-ESPECIAL
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpValores.Item("cdPrograma").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpValores.Item("cdSubprograma").Value, "000", 0, 0) & snpValores.Item("cdDestino").Value & VBLibrary.VB6Methods.Format6(snpValores.Item("cdProjetoAtividade").Value, "000", 0, 0) & "000", "&&.&&&.&.&&&.&&&", 0, 0), 16, "E", 4)
        ElseIf glbPortaria42 = 2 Then
            'PROGRAMA/SUBPROGRAMA/PROJETO-ATIV/SUBPRJ-SUBATIV/OPER-ESPECIAL
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpValores.Item("cdPrograma").Value, "000", 0, 0) & VBLibrary.VB6Methods.Format6(snpValores.Item("cdSubprograma").Value, "0000", 0, 0) & snpValores.Item("cdDestino").Value & VBLibrary.VB6Methods.Format6(snpValores.Item("cdProjetoAtividade").Value, "000", 0, 0) & "000", "&&&.&&&&.&.&&&.&&&", 0, 0), 18, "E", 4)
        End If

        ' If the lookup returns an empty string, "Não Cadastrada" is printed instead.
        locdsProjetoAtividade = funBuscaProjetoAtiv(snpValores.Item("cdDestino").Value, snpValores.Item("cdProjetoAtividade").Value, 0, False)
        If locdsProjetoAtividade = "" Then locdsProjetoAtividade = "Não Cadastrada"

        ' Zero amounts leave their field blank. The width argument equals the mask length, so the
        ' columns abut: 63+17=80, 80+17=97 and 97+17=114.
        If locPeloOrcamento Then
            If glbPortaria42 = 2 Then
                If locVlOrcadoProjeto <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlOrcadoProjeto, "######,###,##0.00", 0, 0), 17, "D", 63)
                End If
                If locVlOrcadoAtividade <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlOrcadoAtividade, "######,###,##0.00", 0, 0), 17, "D", 80)
                End If
                If locVlOrcadoOperEsp <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlOrcadoOperEsp, "######,###,##0.00", 0, 0), 17, "D", 97)
                End If
                ' The total column adds all three amounts and uses a 19-character mask starting at
                ' 114.
                If locVlOrcadoAtividade + locVlOrcadoProjeto + locVlOrcadoOperEsp <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlOrcadoAtividade + locVlOrcadoProjeto + locVlOrcadoOperEsp, "####,###,###,##0.00", 0, 0), 19, "D", 114)
                End If
            Else
                ' Without operações especiais there are three 21-character fields at 70, 91 and
                ' 112 (70+21=91, 91+21=112).
                If locVlOrcadoProjeto <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlOrcadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 70)
                End If
                If locVlOrcadoAtividade <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlOrcadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 91)
                End If
                If locVlOrcadoAtividade + locVlOrcadoProjeto <> 0 Then
                    supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlOrcadoAtividade + locVlOrcadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 112)
                End If
            End If
        Else
            ' The realized amounts use the same columns and masks as the budgeted ones.
            If glbPortaria42 = 2 Then
                If locVlRealizadoProjeto <> 0 Then supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRealizadoProjeto, "######,###,##0.00", 0, 0), 17, "D", 63)
                If locVlRealizadoAtividade <> 0 Then supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRealizadoAtividade, "######,###,##0.00", 0, 0), 17, "D", 80)
                If locVlRealizadoOperEsp <> 0 Then supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRealizadoOperEsp, "######,###,##0.00", 0, 0), 17, "D", 97)
                If locVlRealizadoAtividade + locVlRealizadoProjeto + locVlRealizadoOperEsp <> 0 Then supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRealizadoAtividade + locVlRealizadoProjeto + locVlRealizadoOperEsp, "####,###,###,##0.00", 0, 0), 19, "D", 114)
            Else
                If locVlRealizadoProjeto <> 0 Then supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRealizadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 70)
                If locVlRealizadoAtividade <> 0 Then supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRealizadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 91)
                If locVlRealizadoAtividade + locVlRealizadoProjeto <> 0 Then supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlRealizadoAtividade + locVlRealizadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 112)
            End If
        End If

        ' Prints the amount line, then wraps the description to 37 characters under option 2 or 44
        ' otherwise.
        supImprimeLinha(locLinha, "<CR>")
        If glbPortaria42 = 2 Then
            'DESCRIÇÃO PROJETO/ATIVIDADE
            If supWordWrapString(locdsProjetoAtividade, 37, 26, True) > 0 Then
            End If
        Else
            'DESCRIÇÃO PROJETO/ATIVIDADE 
            supWordWrapString(locdsProjetoAtividade, 44, 26, True)
        End If


        ' Wrapping the description may start a new page, and then the header is printed again.
        If glbSaltouPagina Then ImprimeCabecalho()

        ' Objectives are listed only when the objective box is checked and the category box is
        ' not. The key fields are rebuilt from the group's first row, with the
        ' subprojeto/subatividade part padded to 3 digits.
        If chkListaObjetivo.Value = System.Windows.Forms.CheckState.Checked And chkListaCategoria.Value <> System.Windows.Forms.CheckState.Checked Then

            locProjetoAtividade = snpValores.Item("cdDestino").Value & snpValores.Item("cdProjetoAtividade").Value
            locSubProjetoSubAtividade = snpValores.Item("cdDestino").Value & VBLibrary.VB6Methods.Format6(snpValores.Item("cdProjetoAtividade").Value, "000", 0, 0) & VBLibrary.VB6Methods.Format6(snpValores.Item("cdSubprojetoSubatividade").Value, "000", 0, 0)
            ListaObjetivo()

        End If

    End Sub
	
End Class
