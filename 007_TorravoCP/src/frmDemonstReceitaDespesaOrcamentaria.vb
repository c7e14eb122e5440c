' Writes the intra-budgetary current revenue lines of a revenue-and-expense statement into a
' spreadsheet, row by row, and sets up and tears down the form. ReceitaCorrenteIntra reads the
' current row of snpRelatorio and prints a two-sided section heading once. It can subtract a
' matching correction from snpReceitaCorrecao and adds up subtotals. It then calls
' DespesaCorrenteIntra so that revenue and expense values share the same spreadsheet row. All
' writing moves the shared row counter locLinhaXLS forward. Form_Load switches the global database
' settings for one entry system and Form_Unload switches them back, so the two work as a pair.
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN

Imports SULibrary
Imports VBLibrary.VB6Methods

Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Imports GARMETIX.Financeira.PL.Dominio

Imports GARMETIX.Financeira.Dominio.Interfaces.Servicos
Imports GARMETIX.Financeira.Dominio.ObjetoTransferencia
Imports GARMETIX.Financeira.Aplicacao.CAP
Imports GARMETIX.Financeira.Aplicacao.CP
Imports GARMETIX.Financeira.Aplicacao.FM
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class frmDemonstReceitaDespesa
    Inherits SUControls.SUForm

    Private Sub ReceitaCorrenteIntra()

        Try

            ' Reset on each call so that a value from the previous row cannot carry into this
            ' row's amount.
            locVlTemporario = 0

            ' The heading block is printed only once: the first time a row's level-1 category
            ' differs from the remembered one while the flag is still False. Setting the flag
            ' stops later category changes from printing it again, and the counters are zeroed so
            ' the subtotal starts with this section.
            If locCatReceita <> snpRelatorio("cdCategoriaNivel1").Value And locImpCorIntra = False Then

                locImpCorIntra = True
                locContaReceita = 0
                locvlReceitaIntra = 0
                locCatReceita = snpRelatorio("cdCategoriaNivel1").Value

                ' Without the percentage column, columns 3-4 and 7-8 are merged so the subtotal
                ' cells span two columns on each side.
                If chkPercentual.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                    Call supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                    Call supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                End If
                Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.xlDiagonalDown, -4138, 0, XL_BORDAINTERNA.xlInsideHorizontal, -4138, 0, 0, 0)
                ' Moves past the bordered row before the section titles are written.
                Call supXLSPulaLinha(1, locLinhaXLS)

                ' The revenue title goes in column 1 and the matching expense title in column 5,
                ' following the left/right layout of the statement.
                Call supXLSImprimeCelula("Receitas Correntes Intraorçamentárias", locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
                Call supXLSImprimeCelula("Despesas Correntes Intraorçamentárias", locLinhaXLS, 5, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)

                If chkPercentual.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                    Call supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                    Call supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                End If
                Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.xlDiagonalDown, -4138, 0, XL_BORDAINTERNA.xlInsideHorizontal, -4138, 0, 0, 0)
                Call supXLSPulaLinha(1, locLinhaXLS)

            End If

            ' Counts rows within this section; it is compared with locRecCorIntra below to find
            ' the last one.
            locContaReceita += 1

            ' Looks up the economic category description from the two category levels; an empty
            ' result prints an "invalid" label instead of stopping the report.
            locdsCatEconomica = funBuscaCatEconomica(snpRelatorio("cdCategoriaNivel1").Value, snpRelatorio("cdCategoriaNivel2").Value, 0, 0, 0, 0, 0, 0, False, #12/30/1899#, 0, False)

            If locdsCatEconomica = "" Then
                Call supXLSImprimeCelula(" Cat. Econômica inválida", locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Else
                ' The description is cut to its first 25 characters to fit the column.
                Call supXLSImprimeCelula(" " & Mid(locdsCatEconomica, 1, 25), locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
            End If

            ' Deflaciona os valores 
            locVlTemporario = If(IsNull(snpRelatorio("vlReceita").Value) = True, 0, snpRelatorio("vlReceita").Value)

            ' With the first option selected, the correction recordset is walked in step with the
            ' report. Its current record is applied only when Tipo and both category levels,
            ' joined together, match this row, and only then does it advance. Both recordsets
            ' therefore need the same sort order, and a correction with no match stays current for
            ' later rows. Example: a value of 1000 with a correction of 150 prints 850.
            If optOpcao(0).Value = True Then
                If snpReceitaCorrecao.EOF = False Then
                    If (snpRelatorio("Tipo").Value & snpRelatorio("cdCategoriaNivel1").Value & snpRelatorio("cdCategoriaNivel2").Value) = (snpReceitaCorrecao("Tipo").Value & snpReceitaCorrecao("cdCategoriaNivel1").Value & snpReceitaCorrecao("cdCategoriaNivel2").Value) Then
                        locVlTemporario -= If(IsNull(snpReceitaCorrecao("vlCorrecao").Value) = True, 0, snpReceitaCorrecao("vlCorrecao").Value)
                        snpReceitaCorrecao.MoveNext()
                    End If
                End If
            End If
            Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 2, locVlTemporario)

            ' Percentage of total revenue, e.g. 850 out of 10000 prints 8.5; a zero value or a
            ' zero total prints 0, which also avoids dividing by zero.
            If chkPercentual.Value = VBRUN.CheckBoxConstants.vbChecked Then
                If locVlTemporario <> 0 And locTotalReceita <> 0 Then
                    Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, ((locVlTemporario / locTotalReceita) * 100))
                Else
                    Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, 0)
                End If
            End If

            ' Começa aqui
            locvlReceitaIntra += locVlTemporario

            ' The section subtotal is written in column 3 only on the section's last row, when the
            ' counter reaches locRecCorIntra. It is added to the running total in either layout.
            If locContaReceita = locRecCorIntra Then
                If chkPercentual.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                    Call SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locvlReceitaIntra)
                End If
                locTotalRecCorIntra += locvlReceitaIntra
            End If

            ' Fills the expense half of the same row only while expense rows remain and the
            ' current expense record has Tipo 4.
            If locContaDespesa < locDespesaCorrente Then
                If snpDespesa.EOF = False Then
                    If snpDespesa("Tipo").Value = 4 Then
                        Call DespesaCorrenteIntra()
                    End If
                End If
            End If

        Catch ex As Exception
            ' Errors are shown in a message box and not rethrown, so the caller goes on with the
            ' row state as it stood.
            Call supSMsgBox("O seguinte erro aconteceu na Sub: ReceitaCorrenteIntra" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & CStr(Erl()), ""), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Try

            Call subPoeHelpContexIdObjetos(Me)

            ' Keeps the month part of the global movement date.
            locMesMvto = Format6(glbDtMovimento, "mm", 0, 0)

            Call supAtribuiPermissaoBotoes(Me)
            Call supCentralizaForm(Me)
            Call supTornaLabelTransparente(Me)

            ' The tag marks that the form still needs clearing; Form_Paint acts on it once.
            Me.Tag = "#LIMPAR#"

            ' For this entry system, the global database, its name and its ODBC setting point to
            ' the CP set while the form is open.
            If SISTEMA_ENTRADA = "IAcetil" Then
                glbDatabase = glbDatabaseCP
                glbNomeDatabase = glbNomeDataBaseCP
                glbDataBaseODBC = glbDataBaseCPODBC
            End If

        Catch ex As Exception
            Call supSMsgBox("O seguinte erro aconteceu na Sub: Form_Load" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & CStr(Erl()), ""), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub Form_Paint() Handles Me.Paint

        Try

            ' Clearing waits for the first paint, and the tag is emptied so later repaints leave
            ' entered values alone.
            If Me.Tag = "#LIMPAR#" Then
                Me.Tag = ""
                Call supLimpaForm(Me)
                Me.KeyPreview = True
            End If

        Catch ex As Exception
            Call supSMsgBox("O seguinte erro aconteceu na Sub: Form_Paint" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & CStr(Erl()), ""), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        ' Hides the form before restoring the globals, so it disappears even if the restore fails.
        Me.Hide()
        Try

            ' Restores the global database settings switched in Form_Load.
            If SISTEMA_ENTRADA = "IAcetil" Then
                glbDatabase = glbDataBaseIA
                glbNomeDatabase = glbNomeDataBaseIA
                glbDataBaseODBC = glbDataBaseIAODBC
            End If

            clsGrupoUnidadeGestora = Nothing

        Catch ex As Exception
            Call supSMsgBox("O seguinte erro aconteceu na Sub: Form_Unload" & vbCrLf & vbCrLf & "Parâmetro(s) da Sub:" & vbCrLf & "Cancel = " & CStr(Cancel) & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & CStr(Erl()), ""), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub ImprimeComentarioFinal()

        Try

            ' Nothing is written, not even spacing, when all three comments are blank.
            If Trim(locdsComentario1) = "" And Trim(locdsComentario2) = "" And Trim(locdsComentario3) = "" Then
                Exit Sub
            End If

            Dim Linhas As Short
            ' Leaves locnrSaltoLinhas blank rows between the statement body and the comments.
            For Linhas = 1 To locnrSaltoLinhas
                Call supXLSPulaLinha(1, locLinhaXLS)
            Next

            If Trim(locdsComentario1) <> "" Then
                ' Each non-blank comment is written in column 1 and merged across columns 1-6 so
                ' long text fits, then the row moves on; blank comments leave no gap.
                Call supXLSImprimeCelula(locdsComentario1, locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6, 0, False)
                Call supXLSPulaLinha(1, locLinhaXLS)
            End If

            If Trim(locdsComentario2) <> "" Then
                Call supXLSImprimeCelula(locdsComentario2, locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6, 0, False)
                Call supXLSPulaLinha(1, locLinhaXLS)
            End If

            If Trim(locdsComentario3) <> "" Then
                Call supXLSImprimeCelula(locdsComentario3, locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6, 0, False)
                Call supXLSPulaLinha(1, locLinhaXLS)
            End If

        Catch ex As Exception
            Call supSMsgBox("O seguinte erro aconteceu na Sub: ImprimeComentarioFinal" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & CStr(Erl()), ""), vbOKOnly + vbCritical)
        End Try

    End Sub
End Class
