Option Strict Off
Option Explicit On

Imports GARMETIX.Framework
Imports GARMETIX.Framework.Excel
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Governo.Infra
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Partial Public Class clsSICONFI_RREO_ANEXO07

	Private Sub ImprimeComentarioFinal()

        ' Only "N" turns the footer off; any other value, including empty, prints it.
        If glfIdImprimeRodape <> "N" Then

            ' Checked before skipping rows, so no blank rows are added when every note is empty or
            ' only spaces; Trim treats Nothing as empty.
            If Trim(glfDsComentario1) = "" And Trim(glfDsComentario2) = "" And Trim(glfDsComentario3) = "" Then Exit Sub

            'Pula linhas
            For i As Short = 1 To glfNrSaltoLinhas
                'Pula Linha
                subXLSPulaLinha(1, glfLinhaXLS)
            Next

            If Trim(glfDsComentario1) <> "" Then
                subXLSImprimeCelula(glfDsComentario1, glfLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                ' Merges columns 1 to 11 of the note's row, before moving to the next row.
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)
                'Pula Linha
                subXLSPulaLinha(1, glfLinhaXLS)
            End If

            If Trim(glfDsComentario2) <> "" Then
                subXLSImprimeCelula(glfDsComentario2, glfLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)
                'Pula Linha
                subXLSPulaLinha(1, glfLinhaXLS)
            End If

            If Trim(glfDsComentario3) <> "" Then
                subXLSImprimeCelula(glfDsComentario3, glfLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)
                'Pula Linha
                subXLSPulaLinha(1, glfLinhaXLS)
            End If

        End If

    End Sub

End Class
