' Maps an accounting level code to a fixed row number for an annex, using one private function.
' The helper fugRetornaCdNivelContabilAteNivel cuts the code to its first two and first three
' segments. Those prefixes are then matched against literal tables: groups under "4" take numbers
' 1 to 40 and groups under "3" take 46 to 97. Each group gets its own number, and its listed
' sub-items take the numbers that follow it. Whether the group number or the sub-item number is
' returned depends on fugRetornaQtdNiveisNatureza reporting three levels for the input.
Partial Public Module modAnexo_Anexo15

#Region "Funções de geração de arquivos"

#Region "Linhas"

    ''' <summary>
    ''' Returns 0 when the prefixes match no listed code, because both counters start at 0 and only
    ''' matching branches assign them. The highest number any branch assigns is 97, well within
    ''' Short.
    ''' </summary>
    Private Function funGetNumeroLinhaAnexo(ByVal parCdNivelContabil As String) As Short

        ' The outer switches test the two-segment prefix and the inner switches test the
        ' three-segment one. An inner switch is only reached inside its matching group, so a
        ' three-segment prefix "4.2.1" counts only when the two-segment prefix is "4.2".
        Dim swCdLinhaALLComNS4 As String = fugRetornaCdNivelContabilAteNivel(parCdNivelContabil, 2, False)
        Dim swCdLinhaALLComNS5 As String = fugRetornaCdNivelContabilAteNivel(parCdNivelContabil, 3, False)

        ' swCdLinha holds the group number and swCdColuna the sub-item number. Numbering runs
        ' group first, then its sub-items: "4.2" gives 5, and "4.2.1" to "4.2.3" give 6 to 8.
        Dim swCdLinha As Short = 0
        Dim swCdColuna As Short = 0

        Select Case swCdLinhaALLComNS4
            Case "4.1"
                swCdLinha = 1

                Select Case swCdLinhaALLComNS5
                    Case "4.1.1"
                        swCdColuna = 2
                    Case "4.1.2"
                        swCdColuna = 3
                    Case "4.1.3"
                        swCdColuna = 4
                End Select

            Case "4.2"
                swCdLinha = 5
                Select Case swCdLinhaALLComNS5
                    Case "4.2.1"
                        swCdColuna = 6
                    Case "4.2.2"
                        swCdColuna = 7
                    Case "4.2.3"
                        swCdColuna = 8
                End Select


            Case "4.3"
                swCdLinha = 9
                Select Case swCdLinhaALLComNS5
                    Case "4.3.1"
                        swCdColuna = 10
                    Case "4.3.2"
                        swCdColuna = 11
                    Case "4.3.3"
                        swCdColuna = 12

                End Select

            Case "4.4"
                swCdLinha = 13
                Select Case swCdLinhaALLComNS5
                    Case "4.4.1"
                        swCdColuna = 14
                    Case "4.4.2"
                        swCdColuna = 15
                    Case "4.4.3"
                        swCdColuna = 16
                    Case "4.4.4"
                        swCdColuna = 17
                    Case "4.4.5"
                        swCdColuna = 18
                    ' Sub-codes are listed only where the table has them, so "4.4.9" follows
                    ' "4.4.5" directly and takes 19. An unlisted "4.4.6" leaves the sub-item
                    ' number at 0.
                    Case "4.4.9"
                        swCdColuna = 19
                End Select

            Case "4.5"
                swCdLinha = 20
                Select Case swCdLinhaALLComNS5
                    Case "4.5.1"
                        swCdColuna = 21
                    Case "4.5.2"
                        swCdColuna = 22
                    Case "4.5.3"
                        swCdColuna = 23
                    Case "4.5.4"
                        swCdColuna = 24
                    Case "4.5.5"
                        swCdColuna = 25
                    Case "4.5.6"
                        swCdColuna = 26
                    Case "4.5.7"
                        swCdColuna = 27
                    Case "4.5.8"
                        swCdColuna = 28
                    Case "4.5.9"
                        swCdColuna = 29
                End Select

            Case "4.6"
                swCdLinha = 30
                Select Case swCdLinhaALLComNS5
                    Case "4.6.1"
                        swCdColuna = 31
                    Case "4.6.2"
                        swCdColuna = 32
                    Case "4.6.3"
                        swCdColuna = 33
                    Case "4.6.4"
                        swCdColuna = 34
                    Case "4.6.5"
                        swCdColuna = 35
                End Select

            ' Group "4.9" comes straight after "4.6", so its number 36 continues the sequence.
            ' Prefixes "4.7" and "4.8" match nothing here and leave both counters at 0.
            Case "4.9"
                swCdLinha = 36
                Select Case swCdLinhaALLComNS5
                    Case "4.9.1"
                        swCdColuna = 37
                    Case "4.9.2"
                        swCdColuna = 38
                    Case "4.9.7"
                        swCdColuna = 39
                    Case "4.9.9"
                        swCdColuna = 40
                End Select

        End Select

        ' A second, independent switch handles the groups under "3". A prefix cannot match both
        ' switches, so at most one of them assigns. Its numbering starts at 46, which leaves 41 to
        ' 45 unassigned by this function.
        Select Case swCdLinhaALLComNS4
            Case "3.1"
                swCdLinha = 46
                Select Case swCdLinhaALLComNS5
                    Case "3.1.1"
                        swCdColuna = 47
                    Case "3.1.2"
                        swCdColuna = 48
                    Case "3.1.3"
                        swCdColuna = 49
                    Case "3.1.9"
                        swCdColuna = 50
                End Select

            Case "3.2"
                swCdLinha = 51
                Select Case swCdLinhaALLComNS5
                    Case "3.2.1"
                        swCdColuna = 52
                    Case "3.2.2"
                        swCdColuna = 53
                    Case "3.2.3"
                        swCdColuna = 54
                    Case "3.2.4"
                        swCdColuna = 55
                    Case "3.2.5"
                        swCdColuna = 56
                    Case "3.2.9"
                        swCdColuna = 57
                End Select
            Case "3.3"
                swCdLinha = 58
                Select Case swCdLinhaALLComNS5
                    Case "3.3.1"
                        swCdColuna = 59
                    Case "3.3.2"
                        swCdColuna = 60
                    Case "3.3.3"
                        swCdColuna = 61
                End Select
            Case "3.4"
                swCdLinha = 62
                Select Case swCdLinhaALLComNS5
                    Case "3.4.1"
                        swCdColuna = 63
                    Case "3.4.2"
                        swCdColuna = 64
                    Case "3.4.3"
                        swCdColuna = 65
                    Case "3.4.4"
                        swCdColuna = 66
                    Case "3.4.9"
                        swCdColuna = 67
                End Select
            Case "3.5"
                swCdLinha = 68
                Select Case swCdLinhaALLComNS5
                    Case "3.5.1"
                        swCdColuna = 69
                    Case "3.5.2"
                        swCdColuna = 70
                    Case "3.5.3"
                        swCdColuna = 71
                    Case "3.5.4"
                        swCdColuna = 72
                    Case "3.5.5"
                        swCdColuna = 73
                    Case "3.5.6"
                        swCdColuna = 74
                    Case "3.5.7"
                        swCdColuna = 75
                    Case "3.5.9"
                        swCdColuna = 76
                End Select
            Case "3.6"
                swCdLinha = 77
                Select Case swCdLinhaALLComNS5
                    Case "3.6.1"
                        swCdColuna = 78
                    Case "3.6.2"
                        swCdColuna = 79
                    Case "3.6.3"
                        swCdColuna = 80
                    Case "3.6.4"
                        swCdColuna = 81
                    Case "3.6.5"
                        swCdColuna = 82
                End Select
            ' Group "3.7" lists only two sub-items, taking 84 and 85, so "3.8" resumes at 86.
            Case "3.7"
                swCdLinha = 83
                Select Case swCdLinhaALLComNS5
                    Case "3.7.1"
                        swCdColuna = 84
                    Case "3.7.2"
                        swCdColuna = 85
                End Select
            Case "3.8"
                swCdLinha = 86
                Select Case swCdLinhaALLComNS5
                    Case "3.8.1"
                        swCdColuna = 87
                    Case "3.8.2"
                        swCdColuna = 88
                    Case "3.8.3"
                        swCdColuna = 89
                End Select
            ' The last group, "3.9", skips "3.9.3" and "3.9.8" and ends on the highest number, 97,
            ' for "3.9.9".
            Case "3.9"
                swCdLinha = 90
                Select Case swCdLinhaALLComNS5
                    Case "3.9.1"
                        swCdColuna = 91
                    Case "3.9.2"
                        swCdColuna = 92
                    Case "3.9.4"
                        swCdColuna = 93
                    Case "3.9.5"
                        swCdColuna = 94
                    Case "3.9.6"
                        swCdColuna = 95
                    Case "3.9.7"
                        swCdColuna = 96
                    Case "3.9.9"
                        swCdColuna = 97
                End Select


        End Select

        ' When the level count is 3, the sub-item number is returned even if it stayed 0. An
        ' unlisted third-level code such as "3.1.5" therefore yields 0 rather than falling back to
        ' its group's 46. Any other count returns the group number, for example 46 for a code
        ' under "3.1".
        If fugRetornaQtdNiveisNatureza(parCdNivelContabil) = 3 Then
            funGetNumeroLinhaAnexo = swCdColuna
        Else
            funGetNumeroLinhaAnexo = swCdLinha
        End If

    End Function

#End Region


#End Region


End Module
