' Print helpers for the names report: a word-wrapper that prints or just counts lines, a column
' header, and up to three closing comments from ConfiguracaoRelatorio. All output goes through
' supImprimeLinha one line at a time. The header and comments are built in the form's locLinha
' field with supMontaLinha, using a text, a width, "E" and a start column. Because the wrapper
' returns its line count even when not printing, it can be called with parDeveImprimir False to
' measure text before printing it.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary.modSUPRINT
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmRelacaoNomes
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Splits parString at each Chr(13), wraps each piece to parTamanho columns and returns the
    ''' number of lines produced. Lines are counted whether or not parDeveImprimir is True.
    ''' </summary>
    Private Function funWordWrapString(parString As String, _
                                              parTamanho As Short, _
                                              parMargemEsquerda As Short, _
                                              parDeveImprimir As Boolean) As Short
        Dim locLinhaCompleta As String 'Linha inteira a ser tratada
        Dim locLinhaImpressa As String 'Trecho de palavras a ser impresso
        Dim locQntLinhas As Short, locPosUltimoBranco As Short, locI As Short

        locLinhaCompleta = ""
        locLinhaImpressa = ""
        locQntLinhas = 0

        Do Until parString = ""

            If InStr(parString, Chr(13), CompareMethod.Binary) > 0 Then
                'Tem quebra de linha no meio. Isto é, chr(13)

                If InStr(parString, Chr(13), CompareMethod.Binary) = 1 Then
                    ' A Chr(13) at the very start yields " " rather than "", so the inner loop
                    ' still runs once and the empty line is printed and counted.
                    locLinhaCompleta = " "
                Else
                    locLinhaCompleta = VB.Left(parString, InStr(parString, Chr(13), CompareMethod.Binary) - 1)
                End If
                ' Drops the Chr(13) plus one more character, the LF of a CR-LF pair. For "AB" CR
                ' LF "CD": length 6, position 3, Right(6-3-1) gives "CD".
                parString = VB.Right(parString, Len6(parString) - InStr(parString, Chr(13), CompareMethod.Binary) - 1)

            Else
                locLinhaCompleta = parString
                parString = ""
            End If

            Do While Not locLinhaCompleta = ""
                If Len6(locLinhaCompleta) > parTamanho Then

                    locPosUltimoBranco = 0
                    If InStr(locLinhaCompleta, " ", CompareMethod.Binary) > 0 Then
                        ' Scans right to left and keeps the last space seen. It stops at the first
                        ' space within the width. If the only spaces lie past the width, the
                        ' position stays beyond parTamanho and is reset to 0 below.
                        For locI = Len6(locLinhaCompleta) To 1 Step -1
                            If Mid(locLinhaCompleta, locI, 1) = " " Then
                                locPosUltimoBranco = locI
                                If locI <= parTamanho Then Exit For
                            End If
                        Next

                        If locPosUltimoBranco > parTamanho Then locPosUltimoBranco = 0
                    End If

                    If locPosUltimoBranco > 0 Then
                        ' Breaks after the space, so the printed piece keeps it. With "AAA BBB
                        ' CCC" and width 8 the space at 8 is found: "AAA BBB " is printed and
                        ' "CCC" remains.
                        locLinhaImpressa = VB.Left(locLinhaCompleta, locPosUltimoBranco)
                        locLinhaCompleta = VB.Right(locLinhaCompleta, Len6(locLinhaCompleta) - locPosUltimoBranco)

                        locLinhaImpressa = fugWordWrapCompletaBrancos(locLinhaImpressa, parTamanho)

                    Else
                        ' No space fits, so the word is cut hard at exactly parTamanho characters.
                        locLinhaImpressa = VB.Left(locLinhaCompleta, parTamanho)
                        locLinhaCompleta = VB.Right(locLinhaCompleta, Len6(locLinhaCompleta) - parTamanho)
                    End If


                Else
                    locLinhaImpressa = locLinhaCompleta
                    locLinhaCompleta = ""
                End If

                ' Trailing blanks in the remainder are dropped, so a remainder made only of spaces
                ' ends the loop instead of printing an empty line.
                locLinhaCompleta = RTrim(locLinhaCompleta)
                If parDeveImprimir Then supImprimeLinha(String6(parMargemEsquerda, " ") & locLinhaImpressa)
                locQntLinhas = locQntLinhas + 1

            Loop

        Loop

        funWordWrapString = locQntLinhas

    End Function

    Private Sub ImprimeCabecalho()

        ' Fixed columns start at 4, 13 and 66. The two optional titles below both use column 88,
        ' and their UF conditions never overlap, so at most one appears.
        supMontaLinha(locLinha, "Código", 6, "E", 4)
        supMontaLinha(locLinha, "Descrição", 15, "E", 13)
        supMontaLinha(locLinha, "Vinculado", 10, "E", 66)

        ' Year(glbDtMovimento) makes the columns depend on the movement date's year. For example,
        ' PR gets "Convênio" only from 2007 on.
        If glbUFPrefeitura = "SP" Or (glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2007) Then
            supMontaLinha(locLinha, "Convênio", 10, "E", 88)
        End If

        If (glbUFPrefeitura = "SC" And ((Year(glbDtMovimento) >= 2003 And Year(glbDtMovimento) < 2005)) Or _
                                            (glbUFPrefeitura = "RO" And Year(glbDtMovimento) >= 2006)) Then
            supMontaLinha(locLinha, "Fonte de Recursos TCE", 21, "E", 88)
        End If

        supImprimeLinha(locLinha)
        supImprimeLinha(locLinha)
    End Sub


    Private Sub ImprimeComentarioFinal()

        'Se existe comentário a ser impresso ...
        If Not (Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "") Then

            Dim locTamanhoMaxComentario, locPosComentario As Short, locI As Short
            For locI = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                supImprimeLinha(" ")
            Next

            ' The widest right-trimmed comment sets the block's start column, 1 + (6 -
            ' Int(max/20)) * 10. A 45-character max gives Int(2.25)=2, so column 41. A max of 120
            ' gives column 1.
            locTamanhoMaxComentario = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
            locTamanhoMaxComentario = IIf(locTamanhoMaxComentario > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), locTamanhoMaxComentario, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
            locTamanhoMaxComentario = IIf(locTamanhoMaxComentario > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), locTamanhoMaxComentario, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))
            locPosComentario = 1 + (6 - Int(locTamanhoMaxComentario / 20)) * 10

            ' Sends a form feed (Chr 12) when fewer lines remain on the page than the comment
            ' lines about to print.
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                'Se vai imprimir todas as 3 linhas e estiver muito próximo ao fim da página
                If glbLinhasRestantes < 3 Then supImprimeLinha(Chr6(CShort(12)))

            ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                'Se vai imprimir pelo menos 2 linhas e estiver muito próximo ao fim da página
                If glbLinhasRestantes < 2 Then supImprimeLinha(Chr6(CShort(12)))
            End If

            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
                ' Each comment starts from a fresh 132-space line. Its start column is shifted by
                ' its own leading spaces (RTrim length minus Trim length), so "  Obs" starts 2
                ' columns right of the block.
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locPosComentario + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
                supImprimeLinha(locLinha)
            End If

            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locPosComentario + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
                supImprimeLinha(locLinha)
            End If

            If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locPosComentario + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
                supImprimeLinha(locLinha)
            End If
        End If

    End Sub

End Class
