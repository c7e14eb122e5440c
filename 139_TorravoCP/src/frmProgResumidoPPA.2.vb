' Writes the report's closing comments into the spreadsheet and opens the report configuration
' dialog. Comment printing moves down the sheet through the shared row cursor glfLinhaXLS: it
' skips blank rows first, then writes one row per non-blank comment.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmProgResumidoPPA
    Inherits SUControls.SUForm

    Private Sub ImprimeComentarioFinal()
        Dim loc_Tamanho As Short
        Dim loc_Comentario As Short
        Dim loc_Campos As Short

        ' Nothing is written, not even the spacing rows, when all three comments are blank.
        If Trim(locdsComentario1) <> "" Or Trim(locdsComentario2) <> "" Or Trim(locdsComentario3) <> "" Then
            loc_Tamanho = VB6Methods.Len6(RTrim(locdsComentario1))
            loc_Tamanho = IIf(loc_Tamanho > VB6Methods.Len6(RTrim(locdsComentario2)), loc_Tamanho, VB6Methods.Len6(RTrim(locdsComentario2)))
            loc_Tamanho = IIf(loc_Tamanho > VB6Methods.Len6(RTrim(locdsComentario3)), loc_Tamanho, VB6Methods.Len6(RTrim(locdsComentario3)))

            loc_Comentario = 1 + (6 - Int(loc_Tamanho / 20)) * 10
            loc_Campos = 20

            ' Inserts locnrSaltoLinhas empty rows before the comments; zero gives none.
            For loc_Comentario = 1 To locnrSaltoLinhas
                supXLSPulaLinha(1, glfLinhaXLS)
            Next loc_Comentario

            ' Blank comments leave no empty row, so the printed comments stay contiguous.
            If Trim(locdsComentario1) <> "" Then
                supXLSImprimeCelula(locdsComentario1, glfLinhaXLS, 1, "E", 8, XL_ESTILO.xlsTexto)
                ' Merges columns 1 and 2 of the current row so the comment spans both.
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2)
                supXLSPulaLinha(1, glfLinhaXLS)
            End If
            If Trim(locdsComentario2) <> "" Then
                supXLSImprimeCelula(locdsComentario2, glfLinhaXLS, 1, "E", 8, XL_ESTILO.xlsTexto)
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2)
                supXLSPulaLinha(1, glfLinhaXLS)
            End If
            If Trim(locdsComentario3) <> "" Then
                supXLSImprimeCelula(locdsComentario3, glfLinhaXLS, 1, "E", 8, XL_ESTILO.xlsTexto)
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2)
                supXLSPulaLinha(1, glfLinhaXLS)
            End If
        End If
    End Sub

    Private Sub cmdConfigura_Click()
        Call supLimpaVariaveisRelatorio()

        ' The report code is stored globally after the report variables are cleared and before the
        ' configuration form is created.
        glbcdRelatorio = 722

        Dim ocxConfiguracaoRelatorio As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        ocxConfiguracaoRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.Exercicio

        Call supAbreFormModal(ocxConfiguracaoRelatorio, "", True)

        ' An empty glbIdModulo returns focus to the key field, otherwise to the reference date, in
        ' each case only if that field is enabled.
        If glbIdModulo = "" Then
            If ocxcdChavePrimaria.Enabled = True Then
                Call subVoltaCampo(ocxcdChavePrimaria)
            End If
        Else
            If mskDtReferencia.Enabled = True Then
                Call subVoltaCampo(mskDtReferencia)
            End If
        End If
    End Sub
End Class
