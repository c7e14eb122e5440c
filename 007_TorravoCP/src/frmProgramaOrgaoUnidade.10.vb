' Totals one sub-project/sub-activity group for the current cdOrgao, cdFuncao, cdPrograma,
' cdSubprograma and project/activity key, then prints that group's report line. The caller must
' set the loc key fields and place snpValores, and snpDespesaCorrecao when used, on the group's
' first row. Both cursors are returned to that row afterwards, so the caller advances them.
' locPeloOrcamento picks budgeted or realized sums, correction rows are subtracted from the
' budgeted sums, and glbPortaria42 picks the code mask and the column layout.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary.VB6Methods
Partial Public Class frmProgramaOrgaoUnidade
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Reads shared form fields (locOrgao through locUnidade, locPeloOrcamento) and leaves its
    ''' results in the loc totals, locSubProjetoSubAtividade and locdsProjetoAtividade while
    ''' printing one line.
    ''' </summary>
    Private Sub TotalizaSubProjetoSubAtividade()

        ' All totals restart at zero so each group is summed alone; if snpValores is already at
        ' EOF they stay zero.
        locVlOrcadoProjeto = 0
        locVlOrcadoAtividade = 0
        '06/12/2006 - 6911
        locVlOrcadoOperEsp = 0
        locVlRealizadoProjeto = 0
        locVlRealizadoAtividade = 0
        '06/12/2006 - 6911
        locVlRealizadoOperEsp = 0
        locChavePrev = VBLibrary.VB6Support.StringToByteArray6("")
        If Not snpValores.EOF Then
            ' The group key comes from the current row as cdDestino plus zero-padded codes, e.g.
            ' "1", 3 and 7 give "1003007", so the loop's last test starts out equal.
            locSubProjetoSubAtividade = snpValores("cdDestino").Value & Format6(snpValores("cdProjetoAtividade").Value, "000", 0, 0) & Format6(snpValores("cdSubprojetoSubatividade").Value, "000", 0, 0)
            ' The bookmark is copied so the cursor can go back to the group's first row after the
            ' scan.
            locChavePrev = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)
            ' Ends at the first row whose cdOrgao, cdFuncao, cdPrograma, cdSubprograma,
            ' project/activity or sub-project key differs from the current group.
            Do Until (locOrgao <> snpValores("cdOrgao").Value) Or (locFuncao <> snpValores("cdFuncao").Value) Or (locPrograma <> snpValores("cdPrograma").Value) Or (locSubprograma <> snpValores("cdSubprograma").Value) Or (locProjetoAtividade <> snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value) Or (locSubProjetoSubAtividade <> snpValores("cdDestino").Value & Format6(snpValores("cdProjetoAtividade").Value, "000", 0, 0) & Format6(snpValores("cdSubprojetoSubatividade").Value, "000", 0, 0))
                ' Only one set of totals is filled per call, budgeted when locPeloOrcamento is set
                ' and realized otherwise; Null fields count as zero.
                If locPeloOrcamento Then
                    locVlOrcadoProjeto += If(IsNull(snpValores("ValorOrcadoProjeto").Value), 0, snpValores("ValorOrcadoProjeto").Value)
                    locVlOrcadoAtividade += If(IsNull(snpValores("ValorOrcadoAtividade").Value), 0, snpValores("ValorOrcadoAtividade").Value)
                    '21/10/2016 - Portaria 42
                    If glbPortaria42 = 2 Then
                        ' The OperEsp amount is summed only in the glbPortaria42 = 2 layout, the
                        ' only one with a column for it.
                        locVlOrcadoOperEsp += If(IsNull(snpValores("ValorOrcadoOperEsp").Value), 0, snpValores("ValorOrcadoOperEsp").Value)
                    End If
                Else
                    locVlRealizadoProjeto += If(IsNull(snpValores("ValorRealizadoProjeto").Value), 0, snpValores("ValorRealizadoProjeto").Value)
                    locVlRealizadoAtividade += If(IsNull(snpValores("ValorRealizadoAtividade").Value), 0, snpValores("ValorRealizadoAtividade").Value)
                    '21/10/2016 - Portaria 42
                    If glbPortaria42 = 2 Then
                        locVlRealizadoOperEsp += If(IsNull(snpValores("ValorRealizadoOperEsp").Value), 0, snpValores("ValorRealizadoOperEsp").Value)
                    End If
                End If
                snpValores.MoveNext()
                ' EOF is tested right after MoveNext because the unit test and the Until test
                ' would otherwise read fields of a missing row.
                If snpValores.EOF Then
                    Exit Do
                End If
                ' With mskCdUnidade "0", units are not compared, so rows of several cdUnidade
                ' values fall into one group; any other entry ends the group when cdUnidade
                ' changes.
                If Not (Me.mskCdUnidade.Text = "0") Then
                    If locUnidade <> snpValores("cdUnidade").Value Then
                        Exit Do
                    End If
                End If
            Loop
            ' The restore is needed because the line built below reads its codes from snpValores;
            ' without it they would come from the next group's row or fail at EOF.
            snpValores.Bookmark = VBLibrary.VB6Support.CloneArray6(Of Byte)(locChavePrev, False)
        End If
        ' Corrections apply only with the first report option, and the loop adds nothing unless
        ' the correction cursor already sits on this group's key.
        If optOpcaoRelatorio.Item(0).Value AndAlso Not snpDespesaCorrecao.EOF Then
            locChavePrev = VBLibrary.VB6Support.StringToByteArray6("")
            locChavePrev = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)
            Do Until (locOrgao <> snpDespesaCorrecao("cdOrgao").Value) Or (locFuncao <> snpDespesaCorrecao("cdFuncao").Value) Or (locPrograma <> snpDespesaCorrecao("cdPrograma").Value) Or (locSubprograma <> snpDespesaCorrecao("cdSubprograma").Value) Or (locProjetoAtividade <> snpDespesaCorrecao("cdDestino").Value & snpDespesaCorrecao("cdProjetoAtividade").Value) Or (locSubProjetoSubAtividade <> snpDespesaCorrecao("cdDestino").Value & Format6(snpDespesaCorrecao("cdProjetoAtividade").Value, "000", 0, 0) & Format6(snpDespesaCorrecao("cdSubprojetoSubatividade").Value, "000", 0, 0))

                ' Correction amounts are subtracted from the budgeted totals only; Null counts as
                ' zero.
                locVlOrcadoProjeto -= If(IsNull(snpDespesaCorrecao("ValorOrcadoProjeto").Value), 0, snpDespesaCorrecao("ValorOrcadoProjeto").Value)
                locVlOrcadoAtividade -= If(IsNull(snpDespesaCorrecao("ValorOrcadoAtividade").Value), 0, snpDespesaCorrecao("ValorOrcadoAtividade").Value)
                '06/12/2006 - Chamado 6911
                If glbPortaria42 = 2 Then
                    locVlOrcadoOperEsp -= If(IsNull(snpDespesaCorrecao("ValorOrcadoOperEsp").Value), 0, snpDespesaCorrecao("ValorOrcadoOperEsp").Value)
                End If
                snpDespesaCorrecao.MoveNext()
                If snpDespesaCorrecao.EOF Then
                    Exit Do
                End If
                If Not (Me.mskCdUnidade.Text = "0") Then
                    If locUnidade <> snpDespesaCorrecao("cdUnidade").Value Then
                        Exit Do
                    End If
                End If
            Loop
            ' The correction cursor returns to where it was, leaving its advance to the caller.
            snpDespesaCorrecao.Bookmark = VBLibrary.VB6Support.CloneArray6(Of Byte)(locChavePrev, False)
        End If

        ' The function code is padded to two digits and followed by a dot.
        supMontaLinha(locLinha, Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, "D", 1)
        supMontaLinha(locLinha, ".", 1, "D", 3)
        '21/10/2016 - Portaria 42
        If glbPortaria42 = 1 Then
            ' Example: cdPrograma 5, cdSubprograma 12, cdDestino "1", cdProjetoAtividade 3 and
            ' cdSubprojetoSubatividade 7 give "050121003007", which the mask turns into
            ' "05.012.1.003.007", 16 characters, the width passed.
            supMontaLinha(locLinha, Format6((Format6(snpValores("cdPrograma").Value, "00", 0, 0) & Format6(snpValores("cdSubprograma").Value, "000", 0, 0)) & snpValores("cdDestino").Value & Format6(snpValores("cdProjetoAtividade").Value, "000", 0, 0) & Format6(snpValores("cdSubprojetoSubatividade").Value, "000", 0, 0), "&&.&&&.&.&&&.&&&", 0, 0), 16, "E", 4)

        ElseIf glbPortaria42 = 2 Then
            ' The same example with wider padding gives "00500121003007" and "005.0012.1.003.007",
            ' 18 characters; when glbPortaria42 is neither 1 nor 2 no code is written.
            supMontaLinha(locLinha, Format6((Format6(snpValores("cdPrograma").Value, "000", 0, 0) & Format6(snpValores("cdSubprograma").Value, "0000", 0, 0)) & snpValores("cdDestino").Value & Format6(snpValores("cdProjetoAtividade").Value, "000", 0, 0) & Format6(snpValores("cdSubprojetoSubatividade").Value, "000", 0, 0), "&&&.&&&&.&.&&&.&&&", 0, 0), 18, "E", 4)
        End If
        locdsProjetoAtividade = funBuscaProjetoAtiv(snpValores("cdDestino").Value, snpValores("cdProjetoAtividade").Value, snpValores("cdSubprojetoSubatividade").Value, False)
        ' An empty description puts "Não Cadastrada" on the line; a non-empty one is printed below
        ' by the word wrap instead.
        If locdsProjetoAtividade = "" Then
            '21/10/2016 - Portaria 42
            supMontaLinha(locLinha, "Não Cadastrada", 28, "E", 27)
        End If
        If locPeloOrcamento Then
            '21/10/2016 - Portaria 42
            If glbPortaria42 = 2 Then
                ' Zero totals leave their column blank rather than printing a formatted zero.
                If locVlOrcadoProjeto <> 0 Then
                    ' Positions 63, 80, 97 and 114 step by the 17-character width, so the value
                    ' columns sit side by side, with the total 19 wide at the end.
                    supMontaLinha(locLinha, Format6(locVlOrcadoProjeto, "######,###,##0.00", 0, 0), 17, "D", 63)
                End If
                If locVlOrcadoAtividade <> 0 Then
                    supMontaLinha(locLinha, Format6(locVlOrcadoAtividade, "######,###,##0.00", 0, 0), 17, "D", 80)
                End If
                If locVlOrcadoOperEsp <> 0 Then
                    supMontaLinha(locLinha, Format6(locVlOrcadoOperEsp, "######,###,##0.00", 0, 0), 17, "D", 97)
                End If
                If locVlOrcadoAtividade + locVlOrcadoProjeto + locVlOrcadoOperEsp <> 0 Then
                    supMontaLinha(locLinha, Format6(locVlOrcadoAtividade + locVlOrcadoProjeto + locVlOrcadoOperEsp, "####,###,###,##0.00", 0, 0), 19, "D", 114)
                End If
                '21/10/2016 - Portaria 42
            Else
                If locVlOrcadoProjeto <> 0 Then
                    ' Without OperEsp there are three 21-wide columns at 70, 91 and 112, again
                    ' adjacent.
                    supMontaLinha(locLinha, Format6(locVlOrcadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 70)
                End If
                If locVlOrcadoAtividade <> 0 Then
                    supMontaLinha(locLinha, Format6(locVlOrcadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 91)
                End If
                If locVlOrcadoAtividade + locVlOrcadoProjeto <> 0 Then
                    supMontaLinha(locLinha, Format6(locVlOrcadoAtividade + locVlOrcadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 112)
                End If
            End If
        Else
            '21/10/2016 - Portaria 42
            If glbPortaria42 = 2 Then
                ' Realized totals use the same columns and masks as the budgeted ones.
                If locVlRealizadoProjeto <> 0 Then
                    supMontaLinha(locLinha, Format6(locVlRealizadoProjeto, "######,###,##0.00", 0, 0), 17, "D", 63)
                End If
                If locVlRealizadoAtividade <> 0 Then
                    supMontaLinha(locLinha, Format6(locVlRealizadoAtividade, "######,###,##0.00", 0, 0), 17, "D", 80)
                End If
                If locVlRealizadoOperEsp <> 0 Then
                    supMontaLinha(locLinha, Format6(locVlRealizadoOperEsp, "######,###,##0.00", 0, 0), 17, "D", 97)
                End If
                If locVlRealizadoAtividade + locVlRealizadoProjeto + locVlRealizadoOperEsp <> 0 Then
                    supMontaLinha(locLinha, Format6(locVlRealizadoAtividade + locVlRealizadoProjeto + locVlRealizadoOperEsp, "####,###,###,##0.00", 0, 0), 19, "D", 114)
                End If

                '21/10/2016 - Portaria 42
            Else
                If locVlRealizadoProjeto <> 0 Then
                    supMontaLinha(locLinha, Format6(locVlRealizadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 70)
                End If
                If locVlRealizadoAtividade <> 0 Then
                    supMontaLinha(locLinha, Format6(locVlRealizadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 91)
                End If
                If locVlRealizadoAtividade + locVlRealizadoProjeto <> 0 Then
                    supMontaLinha(locLinha, Format6(locVlRealizadoAtividade + locVlRealizadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 112)
                End If
            End If
        End If
        ' The line is printed before the description is wrapped, so the description continues on
        ' the lines under it.
        supImprimeLinha(locLinha, "<CR>")

        '21/10/2016 - Portaria 42
        If glbPortaria42 = 2 Then
            'quebra de 36 caracteres, espaço em branco 27
            supWordWrapString(locdsProjetoAtividade, 36, 27, True)
        Else
            ' Other layouts wrap at 43 characters, seven more than the 36 used when the OperEsp
            ' column takes room; both start at 27, where "Não Cadastrada" goes.
            supWordWrapString(locdsProjetoAtividade, 43, 27, True)
        End If

        ' When the page-skip flag is set after printing, the header is printed again before the
        ' caller goes on to the next group.
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

    End Sub
End Class
