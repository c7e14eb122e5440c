' Prints up to three closing comments from the report configuration after the report body, as part
' of the main print routine. Nothing is printed when all three comments are blank. Otherwise the
' sub prints the configured blank lines, derives one shared start column from the longest comment,
' and moves to a new page when too few lines remain. Each non-blank comment is then laid into the
' shared 132-character buffer locLinha and printed.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports SULibrary.modSUPRINT
Imports SUControls
Imports VBLibrary.VB6Methods

Partial Public Class frmRazaoReceita
    Inherits SUControls.SUForm

#Region "DECLARACOES - FORM"
#End Region

#Region "IMPRIME COMENTARIO FINAL"
    '/////////////////////////////////////////////////////////////////////////////////
    '// NOME: subImprimeComentarioFinal
    '// FUNCAO: Imprime observacoes finais de configuracao de impressao
    '// OBS: Parte da rotina de impressao "subImprimeRelatorio"
    '/////////////////////////////////////////////////////////////////////////////////
    Private Sub subImprimeComentarioFinal()
        Dim intI As Short
        Dim intTam1 As Short
        Dim intCentro As Short
        '//Nota - Define o numero de linhas de salto para a proxima pagina e prepara o centro do relatorio
        If Not (Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "") Then
            For intI = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                supImprimeLinha(" ", "")
            Next
            ' The width is the longest of the three right-trimmed lengths, so leading spaces still
            ' count toward it.
            intTam1 = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
            intTam1 = If(intTam1 > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), intTam1, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
            intTam1 = If(intTam1 > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), intTam1, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))
            ' Longer comments start further left. A 45-character maximum gives Int(2.25) = 2 and 1
            ' + (6 - 2) * 10 = 41; anything under 20 characters gives 61.
            intCentro = 1 + (6 - Int((intTam1 / 20))) * 10 '//***A formula ainda nao esta exata***
            ' Three lines are needed when comments 2 and 3 are both set, and two when only comment
            ' 2 is set. Other combinations print without checking the remaining lines.
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                If glbLinhasRestantes < 3 Then supNovaPagina()
            ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                If glbLinhasRestantes < 2 Then supNovaPagina()
            End If
            '//Imprime Comentario1
            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
                ' The buffer is reset to blanks so text from an earlier line does not carry over.
                locLinha = String6(132, " ")
                ' The start column adds back the leading spaces that Trim removed. For example, "
                ' Obs" starts at intCentro + 2.
                supMontaLinha(locLinha, Trim$(ConfiguracaoRelatorio.Comentario1), Len6(Trim$(ConfiguracaoRelatorio.Comentario1)), "E", intCentro + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
                supImprimeLinha(locLinha, "")
            End If
            '//Imprime Comentario2
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, Trim$(ConfiguracaoRelatorio.Comentario2), Len6(Trim$(ConfiguracaoRelatorio.Comentario2)), "E", intCentro + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
                supImprimeLinha(locLinha, "")
            End If
            '//Imprime Comentario3
            If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, Trim$(ConfiguracaoRelatorio.Comentario3), Len6(Trim$(ConfiguracaoRelatorio.Comentario3)), "E", intCentro + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
                supImprimeLinha(locLinha, "")
            End If
        End If
    End Sub
#End Region

End Class
