' Prints a closing block of up to three configured comment lines, preceded by configured blank
' lines. All lines share one start column derived from the longest comment. It uses the imported
' print helpers, a line buffer declared outside this method and the remaining-line counter.
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6Methods

Partial Public Class frmExecucaoOrcamentariaPoderLRFSP
    Inherits SUControls.SUForm

#Region "Declarações"

#Region "Datas"

#End Region
#Region "Inteiros"

#End Region
#End Region

#Region "Procedimentos/Funções"

    Private Sub ImprimeComentarioFinal()

        ' Leaving here when all three are blank also skips the blank separator lines.
        If Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "" Then Exit Sub

        For locI As Int16 = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto

            supImprimeLinha(" ", "")

        Next

        Dim locTamanho As Int16
        ' RTrim keeps leading spaces in the count, so indentation widens the block.
        locTamanho = Len(RTrim(ConfiguracaoRelatorio.Comentario1))
        locTamanho = IIf(locTamanho > Len(RTrim(ConfiguracaoRelatorio.Comentario2)), locTamanho, Len(RTrim(ConfiguracaoRelatorio.Comentario2)))
        locTamanho = IIf(locTamanho > Len(RTrim(ConfiguracaoRelatorio.Comentario3)), locTamanho, Len(RTrim(ConfiguracaoRelatorio.Comentario3)))
        Dim locPosicaoInicial As Int16

        ' Longer text starts further left in 10-column steps: 45 chars gives Int(2.25)=2, so
        ' 1+(6-2)*10 = column 41; under 20 chars starts at 61.
        locPosicaoInicial = 1 + ((6 - Int(locTamanho / 20)) * 10)

        ' A form feed is sent when fewer lines remain than the second and third comments need;
        ' only these two combinations are checked.
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then

            If glbLinhasRestantes < 3 Then

                supImprimeLinha(Chr(12), "")

            End If

        ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then

            If glbLinhasRestantes < 2 Then

                supImprimeLinha(Chr(12), "")

            End If

        End If

        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then

            ' The shared buffer is reset for each comment.
            locLinha = String6(132, " ")
            ' Adds the leading-space count (RTrim length minus Trim length): "  Nota" at column 41
            ' lands at 43.
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locPosicaoInicial + Len(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len(Trim(ConfiguracaoRelatorio.Comentario1)))
            supImprimeLinha(locLinha, "")

        End If

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then

            locLinha = String6(132, " ")
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locPosicaoInicial + Len(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len(Trim(ConfiguracaoRelatorio.Comentario2)))
            supImprimeLinha(locLinha, "")

        End If

        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then

            locLinha = String6(132, " ")
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locPosicaoInicial + Len(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len(Trim(ConfiguracaoRelatorio.Comentario3)))
            supImprimeLinha(locLinha, "")

        End If

    End Sub


#End Region

End Class
