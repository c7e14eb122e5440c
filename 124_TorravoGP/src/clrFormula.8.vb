' Reorders the calculation sequence (SqCalculo) of verbas held in arrayVerbaSequencia by parsing
' formula strings for the verbas they reference, and rewrites certain tokens in stored formulas.
' arrayVerbaApontador turns a verba code into its index in arrayVerbaSequencia, and every lookup
' here goes through it. Sequencia_Verba_Pendente_Work moves one verba just after the
' highest-sequenced verba its formula uses and shifts the rest to make room. Sequencia_Verba_Work
' runs the same scan on the formula being edited, fills locVerbaPendente with this formula's
' verbas sequenced too early, and hands them to Loop_Verba_Pendente_Work.
Imports SUControls.SUMaskGrid
Imports VBLibrary
Imports GP

Partial Public Class clrFormula
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns 0 if the verba already comes after every verba its formula references, otherwise
    ''' max+1, or -1 if the verba had already been moved (inMovimentou = -1) earlier. Example:
    ''' referenced verbas at SqCalculo 7 and 12 and own SqCalculo 5 give max 12, so it returns 13,
    ''' every entry above 12 moves up one and this verba becomes 13.
    ''' </summary>
    Private Function Sequencia_Verba_Pendente_Work(ByVal PVerba As Short, ByVal PFormula As Short) As Short

        ' ====================================================================================== +
        ' Acha a maior Sequencia da Verbas Envolvidas em uma Formula [inCalculo]                 |
        ' Caso a Verba Origem esteja envolvida a Sequecia da Verba Origem +1                    |
        ' Caso não esteja envolvida , retorna Null e sera resolvido como pendencia.              |
        ' ====================================================================================== +

        Dim strCodFormula As String

        Dim irCodFormula As String
        Dim IsqFormula As Short
        Dim IMaiorSqFormula As Short
        Sequencia_Verba_Pendente_Work = 0
        ' PVerba is a verba code, not an index, so it is mapped through arrayVerbaApontador before
        ' reading its stored formula.
        strCodFormula = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).dsFormula
        irCodFormula = ""

        ' The string "& #" is treated as an empty formula; any other string has its first four
        ' characters skipped before tokens are read.
        If strCodFormula <> "& #" Then
            strCodFormula = (Mid(strCodFormula, 5))
        Else
            strCodFormula = ""
        End If
        IMaiorSqFormula = 0
        Do While strCodFormula <> ""
            ' Each token is eight characters: a two-letter prefix, a four-digit verba code and two
            ' more characters.
            irCodFormula = Mid(strCodFormula, 1, 8)
            IsqFormula = 0
            ' Only tokens ending in "00" and carrying one of the listed prefixes are used; for
            ' example "VB012300" refers to verba 123, while any other prefix leaves IsqFormula at
            ' 0 and the token is ignored.
            If (Mid(irCodFormula, 7, 2) = "00") Then
                Select Case Mid(irCodFormula, 1, 2)
                    Case "VM"
                        ' CShort raises an exception if these four characters are not numeric,
                        ' which ends the whole scan.
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "ZP"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "ZN"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "VB"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "VI"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "VL"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "QI"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "QM"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "HI"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "HM"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                End Select
                If IsqFormula > 0 Then
                    ' Keeps the highest SqCalculo among all referenced verbas; with no valid
                    ' reference it stays 0.
                    If IMaiorSqFormula < arrayVerbaSequencia(arrayVerbaApontador(IsqFormula).Apontador).SqCalculo Then
                        IMaiorSqFormula = arrayVerbaSequencia(arrayVerbaApontador(IsqFormula).Apontador).SqCalculo
                    End If
                End If
            End If
            ' Advances past the token, then past the separator: the scan stops on a lone "#",
            ' skips five characters when the next item starts with "&", otherwise three. Example:
            ' after "VB012300", " + VM004500 #" leaves "VM004500 #", and after that token " #"
            ' ends the loop.
            strCodFormula = Mid(strCodFormula, 9)
            If Trim(strCodFormula) = "#" Then
                strCodFormula = ""
            Else
                If Trim(Mid(strCodFormula, 1, 2)) = "&" Then
                    strCodFormula = Mid(strCodFormula, 6)
                Else
                    strCodFormula = Mid(strCodFormula, 4)
                End If
            End If
        Loop
        ' The verba is already sequenced after all its dependencies, so nothing is changed.
        If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo > IMaiorSqFormula Then
            Sequencia_Verba_Pendente_Work = 0
            Exit Function
        End If
        Sequencia_Verba_Pendente_Work = CShort(IMaiorSqFormula + 1)
        ' Opens the slot max+1 by pushing every entry above max up by one; the target itself has
        ' SqCalculo at most max here, so it is not shifted.
        For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
            If arrayVerbaSequencia(x).SqCalculo > IMaiorSqFormula Then
                arrayVerbaSequencia(x).SqCalculo += 1
            End If
        Next x

        ' This must be read before the flag is set below; -1 tells the caller the verba had
        ' already been moved in this pass.
        If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou = -1 Then
            Sequencia_Verba_Pendente_Work = -1
        End If

        arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo = IMaiorSqFormula + 1
        arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou = -1
        ' Marks that the sequence table was changed.
        locAtualiza = -1
    End Function

    ''' <summary>
    ''' Same scan as Sequencia_Verba_Pendente_Work, but on locComposicaoFormula; it finds the
    ''' highest SqCalculo referenced and then queues this formula's verbas that are sequenced lower
    ''' for Loop_Verba_Pendente_Work, whose result it returns.
    ''' </summary>
    Private Function Sequencia_Verba_Work() As Short

        ' ====================================================================================== +
        ' Acha a maior Sequencia da Oleta dos Algoritmos Envolvidas em uma Formula [inCalculo]   |
        ' Caso a Verba Origem esteja envolvida a Sequecia da Verba Origem +1                     |
        ' Caso não esteja envolvida , retorna Null e sera resolvido como pendencia.              |
        ' ====================================================================================== +

        Dim strCodFormula As String
        Dim irCodFormula As String
        Dim IsqFormula As Short
        Dim IMaiorSqFormula As Short
        strCodFormula = locComposicaoFormula
        irCodFormula = ""

        If strCodFormula <> "& #" Then
            strCodFormula = (Mid(strCodFormula, 5))
        Else
            strCodFormula = ""
        End If
        IMaiorSqFormula = 0
        Do While strCodFormula <> ""
            ' LTrim lets tokens carry leading spaces, unlike the per-verba scan, which reads the
            ' stored formula as is.
            irCodFormula = Mid(LTrim(strCodFormula), 1, 8)
            IsqFormula = 0
            If (Mid(irCodFormula, 7, 2) = "00") Then
                Select Case Mid(irCodFormula, 1, 2)
                    Case "VM"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "ZP"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "ZN"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "VB"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "VI"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "VL"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "QI"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "QM"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "HI"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                    Case "HM"
                        IsqFormula = CShort(Mid(irCodFormula, 3, 4))
                End Select
                If IsqFormula > 0 Then
                    If IMaiorSqFormula < arrayVerbaSequencia(arrayVerbaApontador(IsqFormula).Apontador).SqCalculo Then
                        IMaiorSqFormula = arrayVerbaSequencia(arrayVerbaApontador(IsqFormula).Apontador).SqCalculo
                    End If
                End If
            End If
            strCodFormula = Mid(LTrim(strCodFormula), 9)
            If Trim(strCodFormula) = "#" Then
                strCodFormula = ""
            Else
                If Trim(Mid(strCodFormula, 1, 2)) = "&" Then
                    strCodFormula = Mid(strCodFormula, 6)
                Else
                    strCodFormula = Mid(strCodFormula, 4)
                End If
            End If
        Loop

        ' locVerbaPendente restarts with a single entry at index 0 holding code 0 and "S"; real
        ' pending verbas start at index 1 and are marked "N".
        locIndice = 0
        VB6ArrayMethods.Redim6(locVerbaPendente, 0, 0)

        locVerbaPendente(0).cdVerba = 0
        locVerbaPendente(0).CdFormula = 0
        locVerbaPendente(0).InAlterouSequencia.Value = "S"

        For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)

            ' Only entries of the formula in mskcdFormula with SqCalculo strictly below the
            ' maximum are queued; an entry equal to the maximum is left alone.
            If arrayVerbaSequencia(x).CdFormula = mskcdFormula.Text And arrayVerbaSequencia(x).SqCalculo < IMaiorSqFormula Then
                locIndice = VB6ArrayMethods.UBound6(locVerbaPendente, 1) + 1
                ' The array grows by one element for each match, so each new entry goes at the new
                ' upper bound.
                VB6ArrayMethods.RedimPreserve6(locVerbaPendente, 0, locIndice)
                locVerbaPendente(locIndice).cdVerba = arrayVerbaSequencia(x).cdVerba
                locVerbaPendente(locIndice).SqCalculo = arrayVerbaSequencia(x).SqCalculo
                locVerbaPendente(locIndice).CdFormula = arrayVerbaSequencia(x).CdFormula
                locVerbaPendente(locIndice).InAlterouSequencia.Value = "N"
            End If
        Next x

        Sequencia_Verba_Work = Loop_Verba_Pendente_Work()
    End Function

    ''' <summary>
    ''' Rewrites stored formulas whose text contains any of the codes 81, 91, 82, 92, 93, 94 or 95
    ''' followed by a space, replacing the tail of each matching token with a fixed code.
    ''' </summary>
    Private Sub SubstituiVerbaMediaFormula()
        Dim i As Short
        Dim rdsFormula As String

        rdsFormula = ""

        For i = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)

            If arrayVerbaSequencia(i).dsFormula <> "& #" Then

                ' This substring test only selects formulas to rebuild; inside them, tokens
                ' without one of these codes are copied unchanged.
                If InStr(arrayVerbaSequencia(i).dsFormula, "81 ") > 0 Or _
                   InStr(arrayVerbaSequencia(i).dsFormula, "91 ") > 0 Or _
                   InStr(arrayVerbaSequencia(i).dsFormula, "82 ") > 0 Or _
                   InStr(arrayVerbaSequencia(i).dsFormula, "92 ") > 0 Or _
                   InStr(arrayVerbaSequencia(i).dsFormula, "93 ") > 0 Or _
                   InStr(arrayVerbaSequencia(i).dsFormula, "94 ") > 0 Or _
                   InStr(arrayVerbaSequencia(i).dsFormula, "95 ") > 0 Then

                    ' The first two characters are copied as a prefix and the rest is consumed
                    ' piece by piece while being rebuilt in rdsFormula.
                    rdsFormula = Mid(arrayVerbaSequencia(i).dsFormula, 1, 2)

                    arrayVerbaSequencia(i).dsFormula = Mid(arrayVerbaSequencia(i).dsFormula, 3)
                    Do
                        ' Stops when only "#" or blanks remain; Mid past the end yields an empty
                        ' string, so a formula without "#" still ends here.
                        If arrayVerbaSequencia(i).dsFormula = "#" Or Trim(arrayVerbaSequencia(i).dsFormula) = "" Then
                            rdsFormula = rdsFormula & arrayVerbaSequencia(i).dsFormula
                            Exit Do
                        Else
                            ' A piece starting with "&" is copied as two characters; anything else
                            ' is read as an eleven-character token.
                            If Mid(arrayVerbaSequencia(i).dsFormula, 1, 1) = "&" Then
                                rdsFormula = rdsFormula & Mid(arrayVerbaSequencia(i).dsFormula, 1, 2)
                                arrayVerbaSequencia(i).dsFormula = Mid(arrayVerbaSequencia(i).dsFormula, 3)
                            Else
                                ' Characters 9-10 choose the replacement, which keeps the token
                                ' eleven characters long; for example "VB00450091 " becomes
                                ' "VB00199100 ", and 81 maps like 91 and 82 like 92.
                                Select Case Mid(arrayVerbaSequencia(i).dsFormula, 9, 2)
                                    Case "81" : rdsFormula = rdsFormula & Mid(arrayVerbaSequencia(i).dsFormula, 1, 4) & "199100 "
                                    Case "91" : rdsFormula = rdsFormula & Mid(arrayVerbaSequencia(i).dsFormula, 1, 4) & "199100 "
                                    Case "82" : rdsFormula = rdsFormula & Mid(arrayVerbaSequencia(i).dsFormula, 1, 4) & "199200 "
                                    Case "92" : rdsFormula = rdsFormula & Mid(arrayVerbaSequencia(i).dsFormula, 1, 4) & "199200 "
                                    Case "93" : rdsFormula = rdsFormula & Mid(arrayVerbaSequencia(i).dsFormula, 1, 4) & "199300 "
                                    Case "94" : rdsFormula = rdsFormula & Mid(arrayVerbaSequencia(i).dsFormula, 1, 4) & "199400 "
                                    Case "95" : rdsFormula = rdsFormula & Mid(arrayVerbaSequencia(i).dsFormula, 1, 4) & "199500 "
                                    Case Else : rdsFormula = rdsFormula & Mid(arrayVerbaSequencia(i).dsFormula, 1, 11)
                                End Select
                                arrayVerbaSequencia(i).dsFormula = Mid(arrayVerbaSequencia(i).dsFormula, 12)
                            End If
                        End If
                    Loop
                    ' The rebuilt string replaces the stored formula, so later sequence scans read
                    ' the rewritten tokens.
                    arrayVerbaSequencia(i).dsFormula = rdsFormula
                End If
            End If
        Next
    End Sub

End Class
