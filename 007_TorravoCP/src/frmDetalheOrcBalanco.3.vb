' Prints the closing comments of the budget report and looks up the expense-nature description for
' the current report row. ImprimeComentarioFinal reads the three comment texts and the blank-line
' count from ConfiguracaoRelatorio and sends every line through supImprimeLinha. It uses
' glbLinhasRestantes to decide whether to force a new page first.
' funRetornaDescricaoNaturezaDespesaNivel reads the category levels of the current snpRelatorio
' row, limited by the level typed in mskcdNivel, and queries the expense-nature view.
Option Explicit On
Imports VBLibrary
Imports System.Math
Imports SULibrary.modSUTabelaTemp
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.frmSUWait
Imports SUControls.SUForm
Imports SULibrary.frmSUTabelaTemp
Imports SULibrary.modSUExcel

Partial Public Class frmDetalheOrcBalanco
    Inherits SUControls.SUForm

    Private Sub ImprimeComentarioFinal()

        Dim locColuna As Short, locPosicaoFinal As Short
        Dim Contador As Short

        ' Nothing is printed, not even the blank separator lines, unless at least one comment has
        ' non-blank text.
        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Or Trim(ConfiguracaoRelatorio.Comentario2) <> "" Or Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then

            For Contador = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                Call supImprimeLinha(" ", "")
            Next Contador

            locColuna = VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
            locColuna = If(locColuna > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), locColuna, VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
            locColuna = If(locColuna > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), locColuna, VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))
            ' All comments share one start column, taken from the longest right-trimmed comment.
            ' For example, a longest comment of 45 characters gives Int(2.25) = 2, so the column
            ' is 1 + 40 = 41. Comments shorter than 20 characters start at column 61.
            locPosicaoFinal = 1 + ((6 - Int(locColuna / 20)) * 10)
            ' A form feed (Chr 12) starts a new page when fewer lines remain than the comment
            ' lines about to print. The check uses 3 when both the second and third comments exist
            ' and 2 when only the second does.
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                If glbLinhasRestantes < 3 Then Call supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
            ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                If glbLinhasRestantes < 2 Then Call supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
                locLinha = VB6Methods.String6(132, " ")
                ' The text is trimmed but placed further right by the number of leading spaces it
                ' had, so any indentation typed in the comment is kept. locLinha is declared
                ' outside this method and is rebuilt as 132 spaces before each comment.
                Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locPosicaoFinal + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
                Call supImprimeLinha(locLinha, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                locLinha = VB6Methods.String6(132, " ")
                Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locPosicaoFinal + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
                Call supImprimeLinha(locLinha, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                locLinha = VB6Methods.String6(132, " ")
                Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locPosicaoFinal + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
                Call supImprimeLinha(locLinha, "")
            End If
        End If

    End Sub

    'ADICIONADO PARA TRAZER A DESCRICAO DE NIVEL NATUREZA DE DESPESA.
    Private Function funRetornaDescricaoNaturezaDespesaNivel() As String

        Dim locNatureza As String = ""
        Dim sqlDescricao As DAORecordset
        Dim cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7 As Short


        cdCategoriaNivel1 = snpRelatorio("cdCategoriaNivel1").Value
        cdCategoriaNivel2 = snpRelatorio("cdCategoriaNivel2").Value

        ' Rows whose first level is 9 use the fixed levels 99.99.99 at positions 3 to 5 and 0
        ' below. This ignores the selected depth.
        If snpRelatorio("cdCategoriaNivel1").Value = 9 Then
            cdCategoriaNivel3 = 99
            cdCategoriaNivel4 = 99
            cdCategoriaNivel5 = 99
            cdCategoriaNivel6 = 0
            cdCategoriaNivel7 = 0
        Else
            cdCategoriaNivel3 = 0
            ' Levels deeper than the number typed in mskcdNivel stay 0. For example, a value of 4
            ' keeps levels 1 to 4 from the row and zeroes levels 5 to 7.
            If Val(mskcdNivel.Text) >= 3 Then cdCategoriaNivel3 = snpRelatorio("cdCategoriaNivel3").Value
            cdCategoriaNivel4 = 0
            If Val(mskcdNivel.Text) >= 4 Then cdCategoriaNivel4 = snpRelatorio("cdCategoriaNivel4").Value
            cdCategoriaNivel5 = 0
            If Val(mskcdNivel.Text) >= 5 Then cdCategoriaNivel5 = snpRelatorio("cdCategoriaNivel5").Value
            cdCategoriaNivel6 = 0
            If Val(mskcdNivel.Text) >= 6 Then cdCategoriaNivel6 = snpRelatorio("cdCategoriaNivel6").Value
            cdCategoriaNivel7 = 0
            If Val(mskcdNivel.Text) >= 7 Then cdCategoriaNivel7 = snpRelatorio("cdCategoriaNivel7").Value
        End If

        ' funJuntaNivel builds the code string from the levels according to glbMascaraDespesa.
        ' That string is then used as the LIKE pattern in the query.
        locNatureza = funJuntaNivel(glbMascaraDespesa, cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7, 0)

        If supConsultaSQL("SELECT dsNaturezaDespesa FROM DATAVIEW_NATUREZA_DESPESA" & " WHERE cdNaturezaDespesa LIKE " & funSQLAjustaString(locNatureza), 0, glbDatabaseMvtoODBC, sqlDescricao) Then
            If Not sqlDescricao.EOF Then
                ' Only the first matching row is read. If the query fails or finds no row, the
                ' function returns without setting a value.
                funRetornaDescricaoNaturezaDespesaNivel = sqlDescricao("dsNaturezaDespesa").Value
            End If
            sqlDescricao.Close()
        End If

    End Function

End Class
