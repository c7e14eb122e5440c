' Builds the closing records of a fixed-width CNAB-style remittance file, one trailer per lot and
' one for the whole file. Each line goes to the remittance file and to a summary report on file
' number 2. GeraTraillerLote writes a lot's totals, adds them to the running totals locqtResumo
' and locvlResumo, and then clears the per-lot counters. GeraTraillerArquivo prints those running
' totals, so it has to run after the last lot trailer. Both methods pass the record through
' glbParametro and TiraEnter before writing it to locNumeroArquivo.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Public Class clrGeraCNAB
    Inherits SUControlador

    '------------------------------------------------------------

    Public WithEvents chkHolerite As Global.SUControls.ISUCheckBox

    ''' <summary>
    ''' True only when locBanco is 0 and the checkbox is ticked. The trailer methods then end the
    ''' record with ten zeros in place of ten blanks, so the record length does not change.
    ''' </summary>
    Private Function EhBBParticularidades() As Boolean
        Return locBanco = 0 AndAlso chkBBParticularidades.Checked
    End Function

    Private Sub GeraTraillerArquivo()
        'ULTIMA LINHA PARA TODOS OS BANCOS
        Const cnsROTINA As String = "GeraTraillerArquivo"
        '----------------------------------------------
        On Error Resume Next

        locRegistro = Space(240)
        locRegistro = loccdBACEN(locBanco).Value

        locRegistro = locRegistro & "9999"
        locRegistro = locRegistro & "9"
        locRegistro = locRegistro & Space(9)
        locRegistro = locRegistro & Format6(locNrLote, "000000")

        ' Bank 9 reports the count built up in locTotalRegSantander, which GeraTraillerLote adds
        ' each lot's locSqRegistro to. Every other bank uses locTotalRegistro, which is
        ' incremented here before it is formatted.
        If locBanco = 9 Then
            locRegistro = locRegistro & Format6(locTotalRegSantander, "000000")
        Else
            locTotalRegistro += 1
            locRegistro = locRegistro & Format6(locTotalRegistro, "000000")
        End If
        '--------------------------------------------------------
        'GLBITEMSELECT E GLBSQL Usado apenas para nao criar variaveis.
        glbItemSelect = locqtResumo
        ' Nested Format6 calls right-align the numbers in fixed 8- and 15-character columns of the
        ' summary report. glbItemSelect receives the count as well.
        glbSQL = "Total Arq. " & Space(16) & " - " & Space(10) & Format6(Format6(locqtResumo, "########"), "@@@@@@@@") & Space(17) & Format6(Format6(funFormataValor(locvlResumo, 2), "####,###,##0.00"), "@@@@@@@@@@@@@@@")

        FilePrintLine6(2, glbSQL)
        FilePrintLine6(2, " ")

        Select Case locBanco
            Case 1, 4, 8, 11
                locRegistro = locRegistro & Space(6)
            Case 2
                locRegistro = locRegistro & "000001"
            Case 14
                locRegistro = locRegistro & Space(6)
            Case Else
                locRegistro = locRegistro & "000000"
        End Select

        locRegistro = locRegistro & Space(205)
        glbParametro = locRegistro
        ' TiraEnter works on glbParametro, so the record is copied there and read back afterwards.
        TiraEnter()
        locRegistro = glbParametro
        FilePrintLine6(locNumeroArquivo, locRegistro)

    End Sub

    Private Sub GeraTraillerLote()
        'Descricao: Trailler de Lote
        Const cnsROTINA As String = "GeraTraillerLote"
        '------------------------------------------------
        On Error Resume Next

        locRegistro = Space(240)
        locRegistro = loccdBACEN(locBanco).Value
        locRegistro = locRegistro & Format6(locNrLote, "0000")
        locRegistro = locRegistro & "5"
        locRegistro = locRegistro & Space(9)
        ' locAuxiliarDOC is computed here but is not read later in this method.
        If locProcessando = "DOC" Then
            Dim locAuxiliarDOC As Double
            locAuxiliarDOC = locSqRegistro / 2
        End If

        glbSQL = "Total Lote " & Space(8) & Format6(Format6(locNrLote, "#######0"), "@@@@@@@@") & " - " & Space(10) & Format6(Format6(locSqRegistro, "#######0"), "@@@@@@@@") & Space(17) & Format6(Format6(funFormataValor(locTotalCreditos, 2), "####,###,##0.00"), "@@@@@@@@@@@@@@@")
        FilePrintLine6(2, glbSQL)
        ' Adds the lot's count and value to the file-level totals printed by GeraTraillerArquivo.
        ' This must happen before both are reset further down.
        locqtResumo += locSqRegistro

        FilePrintLine6(2, " ")

        locvlResumo += locTotalCreditos

        If (locBanco = 3) Or (locBanco = 9) Then
            locRegistro = locRegistro & Format6(locSqRegistro, "000000")
        ElseIf locBanco = 15 Then
            locRegistro = locRegistro & Format6(locSqRegistro + 2, "000000")
        Else

            If locSegmentoB Then

                If (locBanco = 14) Or (locBanco = 0) Or (locBanco = 13) Or (locBanco = 18) Or (locBanco = 19) Then
                    locRegistro = locRegistro & Format6(locSqRegistro + 2, "000000")
                Else
                    ' With segment B, each detail line counts twice, plus two for the lot's
                    ' framing lines. For example, locSqRegistro = 5 gives 5*2+2 = 12, written as
                    ' "000012".
                    locRegistro = locRegistro & Format6(locSqRegistro * 2 + 2, "000000")
                End If
            Else
                ' When locBanco is 4 and chkHolerite is checked, the field holds the running
                ' counter locSomaNrLote, which goes up by one per lot, instead of a count derived
                ' from locSqRegistro.
                If ((locBanco = 4) And (chkHolerite.Value = 1)) Then
                    locSomaNrLote += 1
                    locRegistro = locRegistro & Format6(locSomaNrLote, "000000")
                Else
                    locRegistro = locRegistro & Format6(locSqRegistro + 2, "000000")
                End If
            End If
        End If

        If (locBanco = 9) Then
            locTotalRegSantander = locTotalRegSantander + locSqRegistro
        End If

        locTotalRegistro += 1

        If locBanco = 8 Then
            locRegistro = locRegistro & Space(3)
            ' The 3 blanks plus 15 digits fill the same 18 characters as the other branch. For
            ' example, a credit total of 1234.56 becomes 123456, zero-padded.
            locRegistro = locRegistro & Format6(locTotalCreditos * 100, "000000000000000")
        Else
            locRegistro = locRegistro & Format6(funFormataValor(locTotalCreditos, 2) * 100, "000000000000000000")
        End If

        ' Clears the per-lot counters so the next lot starts from zero. Both were already used
        ' above for the report line, the totals and this record.
        locSqRegistro = 0
        locTotalCreditos = 0

        If locBanco = 8 Then
            locRegistro = locRegistro & Space(18)
        Else
            locRegistro = locRegistro & "000000000000000000"
        End If

        Select Case locBanco
            ' These cases add six zeros and then 175 characters. That matches the 181 characters
            ' of the Else branch, and in both branches BB particularities keep the same width
            ' (165+10, 171+10).
            Case 15, 17, 19, 0 And locSegmentoB
                locRegistro = locRegistro & "000000"
                '------------------------------
                If EhBBParticularidades() Then
                    locRegistro = locRegistro & Space(165)
                    locRegistro = locRegistro & New String("0"c, 10)
                Else
                    locRegistro = locRegistro & Space(175)
                End If
                '------------------------------
            Case Else
                If EhBBParticularidades() Then
                    locRegistro = locRegistro & Space(171)
                    locRegistro = locRegistro & New String("0"c, 10)
                Else
                    locRegistro = locRegistro & Space(181)
                End If
        End Select

        glbParametro = locRegistro
        TiraEnter()
        locRegistro = glbParametro
        FilePrintLine6(locNumeroArquivo, locRegistro)

    End Sub

End Class
