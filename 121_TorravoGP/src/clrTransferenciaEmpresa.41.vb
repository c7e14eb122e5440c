' Maps codes to replacement codes by scanning class-level tables such as glfFaixaCorr,
' glfFaltaCorr and glfHorarioCorr, which these functions read but never fill. Each function starts
' from the value it was given and walks its table from index 1 up to UBound6. It overwrites the
' result whenever a row's campo1 equals the input and the replacement column holds a positive
' number. With several such rows the last one wins, and with none the input comes back unchanged.
' All of the functions use the class-level counter glfX, so each call leaves it changed.
' VerificaCargoFaixaCorr packs six values into one "@"-separated string, while the other functions
' return a single Short.
Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Returns six values joined by "@", so callers can split the result the same way whether or
    ''' not a table row applied. For example, pCargo 5 with no usable row gives back "5@2@3@1@4@9"
    ''' for inputs 5, 2, 3, 1, 4, 9. If a later row has campo1 "5" and campo8 "17", the string
    ''' instead starts with "17", followed by values taken from campo10 to campo13 of that row.
    ''' </summary>
    Private Function VerificaCargoFaixaCorr(pCargo As Short, PNivel As Short, PEstruturaSalarial As Short,
                                            PGrupoFaixaSalarial As Short, PSequencia As Short,
                                            PSequenciaLimite As Short) As String

        ' This default echoes the inputs in parameter order and is returned unchanged when no row
        ' with a matching campo1 has a positive campo8. A negative Short keeps its minus sign, as
        ' in "-1".
        VerificaCargoFaixaCorr = pCargo & "@" & PNivel & "@" & PEstruturaSalarial & "@" & PGrupoFaixaSalarial &
                                                 "@" & PSequencia & "@" & PSequenciaLimite

        ' glfX is not a local variable, so after this loop it no longer holds whatever a caller
        ' stored in it. The loop starts at 1, so slot 0 of glfFaixaCorr is never read.
        For glfX = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfFaixaCorr, 1)
            ' Val reads the leading number of the text, so "005" matches 5 and "" counts as 0.
            ' Rows whose campo1 differs are skipped entirely.
            If Val(glfFaixaCorr(glfX).campo1) = pCargo Then
                ' The nested tests on PNivel, PEstruturaSalarial, PGrupoFaixaSalarial and
                ' PSequencia only choose which branch runs. Every branch, matching or not, ends in
                ' the same campo8 test and the same assignment, so for a row with a matching
                ' campo1 the outcome depends on campo8 alone.
                If PNivel > 0 Then
                    If Val(glfFaixaCorr(glfX).campo3) = PNivel Then
                        If PEstruturaSalarial > 0 Then
                            If Val(glfFaixaCorr(glfX).campo4) = PEstruturaSalarial Then
                                If PGrupoFaixaSalarial > 0 Then
                                    If Val(glfFaixaCorr(glfX).campo5) = PGrupoFaixaSalarial Then
                                        If PSequencia > 0 Then
                                            If Val(glfFaixaCorr(glfX).campo6) = PSequencia Then
                                                ' The row applies only when campo8 is non-empty and
                                                ' its leading number is above zero, so "0", "" or
                                                ' "abc" leave the current result as it is. And
                                                ' evaluates both sides, which is harmless here
                                                ' because Val accepts any string.
                                                If glfFaixaCorr(glfX).campo8 <> "" And
                                                Val(glfFaixaCorr(glfX).campo8) > 0 Then
                                                    ' There is no Exit For, so a later row with a
                                                    ' matching campo1 and a positive campo8 replaces
                                                    ' this string. Numbers come out through Val, so
                                                    ' campo8 "017" becomes "17".
                                                    VerificaCargoFaixaCorr = Val(glfFaixaCorr(glfX).campo8) & "@" &
                                                                             Val(glfFaixaCorr(glfX).campo10) & "@" & Val(glfFaixaCorr(glfX).campo11) &
                                                                             "@" & Val(glfFaixaCorr(glfX).campo12) & "@" & Val(glfFaixaCorr(glfX).campo13) & "@" & Val(glfFaixaCorr(glfX).campo13)
                                                End If
                                            Else
                                                ' This branch is reached when campo6 differs from
                                                ' PSequencia, and it still applies the row.
                                                If glfFaixaCorr(glfX).campo8 <> "" And
                                                Val(glfFaixaCorr(glfX).campo8) > 0 Then
                                                    VerificaCargoFaixaCorr = Val(glfFaixaCorr(glfX).campo8) & "@" & Val(glfFaixaCorr(glfX).campo10) &
                                                                        "@" & Val(glfFaixaCorr(glfX).campo11) & "@" & Val(glfFaixaCorr(glfX).campo12) &
                                                                        "@" & Val(glfFaixaCorr(glfX).campo13) & "@" & Val(glfFaixaCorr(glfX).campo13)
                                                End If
                                            End If
                                        Else
                                            ' This branch runs when PSequencia is zero or
                                            ' negative, so no campo6 comparison is made.
                                            If glfFaixaCorr(glfX).campo8 <> "" And
                                                Val(glfFaixaCorr(glfX).campo8) > 0 Then
                                                VerificaCargoFaixaCorr = Val(glfFaixaCorr(glfX).campo8) & "@" & Val(glfFaixaCorr(glfX).campo10) &
                                                                        "@" & Val(glfFaixaCorr(glfX).campo11) & "@" & Val(glfFaixaCorr(glfX).campo12) &
                                                                        "@" & Val(glfFaixaCorr(glfX).campo13) & "@" & Val(glfFaixaCorr(glfX).campo13)
                                            End If
                                        End If
                                    Else
                                        ' This branch is reached when campo5 differs from
                                        ' PGrupoFaixaSalarial, and it applies the row anyway.
                                        If glfFaixaCorr(glfX).campo8 <> "" And
                                            Val(glfFaixaCorr(glfX).campo8) > 0 Then
                                            VerificaCargoFaixaCorr = Val(glfFaixaCorr(glfX).campo8) & "@" & Val(glfFaixaCorr(glfX).campo10) &
                                                                    "@" & Val(glfFaixaCorr(glfX).campo11) & "@" & Val(glfFaixaCorr(glfX).campo12) &
                                                                    "@" & Val(glfFaixaCorr(glfX).campo13) & "@" & Val(glfFaixaCorr(glfX).campo13)
                                        End If
                                    End If
                                Else
                                    ' This branch runs when PGrupoFaixaSalarial is not positive,
                                    ' so campo5 and campo6 are not compared.
                                    If glfFaixaCorr(glfX).campo8 <> "" And
                                        Val(glfFaixaCorr(glfX).campo8) > 0 Then
                                        VerificaCargoFaixaCorr = Val(glfFaixaCorr(glfX).campo8) & "@" & Val(glfFaixaCorr(glfX).campo10) &
                                                                    "@" & Val(glfFaixaCorr(glfX).campo11) & "@" & Val(glfFaixaCorr(glfX).campo12) &
                                                                    "@" & Val(glfFaixaCorr(glfX).campo13) & "@" & Val(glfFaixaCorr(glfX).campo13)
                                    End If
                                End If
                            Else
                                ' This branch is reached when campo4 differs from
                                ' PEstruturaSalarial, and it still takes campo8 and the following
                                ' columns.
                                If glfFaixaCorr(glfX).campo8 <> "" And
                                    Val(glfFaixaCorr(glfX).campo8) > 0 Then
                                    VerificaCargoFaixaCorr = Val(glfFaixaCorr(glfX).campo8) & "@" & Val(glfFaixaCorr(glfX).campo10) &
                                                                 "@" & Val(glfFaixaCorr(glfX).campo11) & "@" & Val(glfFaixaCorr(glfX).campo12) &
                                                                 "@" & Val(glfFaixaCorr(glfX).campo13) & "@" & Val(glfFaixaCorr(glfX).campo13)
                                End If
                            End If
                        Else
                            ' This branch runs when PEstruturaSalarial is not positive.
                            If glfFaixaCorr(glfX).campo8 <> "" And
                                    Val(glfFaixaCorr(glfX).campo8) > 0 Then
                                VerificaCargoFaixaCorr = Val(glfFaixaCorr(glfX).campo8) & "@" & Val(glfFaixaCorr(glfX).campo10) &
                                                                 "@" & Val(glfFaixaCorr(glfX).campo11) & "@" & Val(glfFaixaCorr(glfX).campo12) &
                                                                 "@" & Val(glfFaixaCorr(glfX).campo13) & "@" & Val(glfFaixaCorr(glfX).campo13)
                            End If
                        End If
                    Else
                        ' This branch is reached when campo3 differs from PNivel, and it still
                        ' applies the row.
                        If glfFaixaCorr(glfX).campo8 <> "" And
                                    Val(glfFaixaCorr(glfX).campo8) > 0 Then
                            VerificaCargoFaixaCorr = Val(glfFaixaCorr(glfX).campo8) & "@" & Val(glfFaixaCorr(glfX).campo10) &
                                                                 "@" & Val(glfFaixaCorr(glfX).campo11) & "@" & Val(glfFaixaCorr(glfX).campo12) &
                                                                 "@" & Val(glfFaixaCorr(glfX).campo13) & "@" & Val(glfFaixaCorr(glfX).campo13)
                        End If
                    End If
                Else
                    ' PNivel is zero or negative here, so the same chain repeats without any
                    ' campo3 test.
                    If PEstruturaSalarial > 0 Then
                        If Val(glfFaixaCorr(glfX).campo4) = PEstruturaSalarial Then
                            If PGrupoFaixaSalarial > 0 Then
                                If Val(glfFaixaCorr(glfX).campo5) = PGrupoFaixaSalarial Then
                                    If PSequencia > 0 Then
                                        If Val(glfFaixaCorr(glfX).campo6) = PSequencia Then
                                            If glfFaixaCorr(glfX).campo8 <> "" And
                                            Val(glfFaixaCorr(glfX).campo8) > 0 Then
                                                VerificaCargoFaixaCorr = Val(glfFaixaCorr(glfX).campo8) & "@" & Val(glfFaixaCorr(glfX).campo10) &
                                                                         "@" & Val(glfFaixaCorr(glfX).campo11) & "@" & Val(glfFaixaCorr(glfX).campo12) &
                                                                         "@" & Val(glfFaixaCorr(glfX).campo13) & "@" & Val(glfFaixaCorr(glfX).campo13)
                                            End If
                                        Else
                                            ' This branch handles a mismatch between campo6 and
                                            ' PSequencia in the branch without a PNivel test, and
                                            ' it still applies the row.
                                            If glfFaixaCorr(glfX).campo8 <> "" And
                                            Val(glfFaixaCorr(glfX).campo8) > 0 Then
                                                VerificaCargoFaixaCorr = Val(glfFaixaCorr(glfX).campo8) & "@" & Val(glfFaixaCorr(glfX).campo10) &
                                                                         "@" & Val(glfFaixaCorr(glfX).campo11) & "@" & Val(glfFaixaCorr(glfX).campo12) &
                                                                         "@" & Val(glfFaixaCorr(glfX).campo13) & "@" & Val(glfFaixaCorr(glfX).campo13)
                                            End If
                                        End If
                                    Else
                                        ' This branch runs when PSequencia is not positive, within
                                        ' the branch without a PNivel test.
                                        If glfFaixaCorr(glfX).campo8 <> "" And
                                            Val(glfFaixaCorr(glfX).campo8) > 0 Then
                                            VerificaCargoFaixaCorr = Val(glfFaixaCorr(glfX).campo8) & "@" & Val(glfFaixaCorr(glfX).campo10) &
                                                                         "@" & Val(glfFaixaCorr(glfX).campo11) & "@" & Val(glfFaixaCorr(glfX).campo12) &
                                                                         "@" & Val(glfFaixaCorr(glfX).campo13) & "@" & Val(glfFaixaCorr(glfX).campo13)
                                        End If
                                    End If
                                Else
                                    ' This branch handles a mismatch between campo5 and
                                    ' PGrupoFaixaSalarial, and the row is applied regardless.
                                    If glfFaixaCorr(glfX).campo8 <> "" And
                                            Val(glfFaixaCorr(glfX).campo8) > 0 Then
                                        VerificaCargoFaixaCorr = Val(glfFaixaCorr(glfX).campo8) & "@" & Val(glfFaixaCorr(glfX).campo10) &
                                                                         "@" & Val(glfFaixaCorr(glfX).campo11) & "@" & Val(glfFaixaCorr(glfX).campo12) &
                                                                         "@" & Val(glfFaixaCorr(glfX).campo13) & "@" & Val(glfFaixaCorr(glfX).campo13)
                                    End If
                                End If
                            Else
                                ' This branch runs when PGrupoFaixaSalarial is not positive.
                                If glfFaixaCorr(glfX).campo8 <> "" And
                                        Val(glfFaixaCorr(glfX).campo8) > 0 Then
                                    VerificaCargoFaixaCorr = Val(glfFaixaCorr(glfX).campo8) & "@" & Val(glfFaixaCorr(glfX).campo10) &
                                                                         "@" & Val(glfFaixaCorr(glfX).campo11) & "@" & Val(glfFaixaCorr(glfX).campo12) &
                                                                         "@" & Val(glfFaixaCorr(glfX).campo13) & "@" & Val(glfFaixaCorr(glfX).campo13)
                                End If
                            End If
                        Else
                            ' This branch handles a mismatch between campo4 and
                            ' PEstruturaSalarial, and it still applies the row.
                            If glfFaixaCorr(glfX).campo8 <> "" And
                                    Val(glfFaixaCorr(glfX).campo8) > 0 Then
                                VerificaCargoFaixaCorr = Val(glfFaixaCorr(glfX).campo8) & "@" & Val(glfFaixaCorr(glfX).campo10) &
                                                                         "@" & Val(glfFaixaCorr(glfX).campo11) & "@" & Val(glfFaixaCorr(glfX).campo12) &
                                                                         "@" & Val(glfFaixaCorr(glfX).campo13) & "@" & Val(glfFaixaCorr(glfX).campo13)
                            End If
                        End If
                    Else
                        ' This branch runs when PNivel and PEstruturaSalarial are both not
                        ' positive, so only campo1 and campo8 matter.
                        If glfFaixaCorr(glfX).campo8 <> "" And
                                    Val(glfFaixaCorr(glfX).campo8) > 0 Then
                            VerificaCargoFaixaCorr = Val(glfFaixaCorr(glfX).campo8) & "@" & Val(glfFaixaCorr(glfX).campo10) &
                                                                         "@" & Val(glfFaixaCorr(glfX).campo11) & "@" & Val(glfFaixaCorr(glfX).campo12) &
                                                                         "@" & Val(glfFaixaCorr(glfX).campo13) & "@" & Val(glfFaixaCorr(glfX).campo13)
                        End If
                    End If
                End If

            End If

        Next

    End Function



    ''' <summary>
    ''' Returns the replacement for PFalta from glfFaltaCorr, or PFalta itself. For example, with
    ''' PFalta 3, a row with campo1 3 and campo3 "8" yields 8, while campo3 "0" or "" keeps 3.
    ''' </summary>
    Private Function VerificaFaltaCorr(PFalta As Short) As Short
        ' This input value is the fallback when no row qualifies.
        VerificaFaltaCorr = PFalta
        ' The scan runs from index 1 with the class-level glfX and does not stop early, so the
        ' last qualifying row decides the result.
        For glfX = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfFaltaCorr, 1)
            If glfFaltaCorr(glfX).campo1 = PFalta Then
                ' Only a positive leading number in campo3 counts as a replacement. Empty or zero
                ' entries are ignored rather than mapping the code to 0.
                If Val(glfFaltaCorr(glfX).campo3) > 0 Then
                    ' Val returns a Double that is implicitly narrowed to Short, so a value above
                    ' 32767 raises an overflow error and a fraction such as "2.5" is rounded to
                    ' the nearest even number.
                    VerificaFaltaCorr = Val(glfFaltaCorr(glfX).campo3)
                End If
            End If

        Next

    End Function

    ''' <summary>
    ''' Works like VerificaFaltaCorr, but uses glfTipoFeriasCorr. It returns PFerias unless a row
    ''' with that campo1 has a positive campo3.
    ''' </summary>
    Private Function VerificaFeriasCorr(PFerias As Short) As Short
        VerificaFeriasCorr = PFerias
        ' The scan starts at 1 and uses the shared glfX, and the last qualifying row wins.
        For glfX = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfTipoFeriasCorr, 1)
            If glfTipoFeriasCorr(glfX).campo1 = PFerias Then
                If Val(glfTipoFeriasCorr(glfX).campo3) > 0 Then
                    ' The implicit narrowing of Val's Double to Short overflows for values above
                    ' 32767.
                    VerificaFeriasCorr = Val(glfTipoFeriasCorr(glfX).campo3)
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Works like VerificaFaltaCorr, but uses glfFilialCorr. PFilial comes back unchanged unless a
    ''' row with that campo1 carries a positive campo3.
    ''' </summary>
    Private Function VerificaFilialCorr(PFilial As Short) As Short
        VerificaFilialCorr = PFilial
        For glfX = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfFilialCorr, 1)
            If glfFilialCorr(glfX).campo1 = PFilial Then
                ' Empty or zero campo3 entries leave the earlier result in place.
                If Val(glfFilialCorr(glfX).campo3) > 0 Then
                    VerificaFilialCorr = Val(glfFilialCorr(glfX).campo3)
                End If
            End If

        Next

    End Function

    ''' <summary>
    ''' Works like VerificaFaltaCorr, but uses glfFundoCorr. It returns PFundo when no row with that
    ''' campo1 has a positive campo3.
    ''' </summary>
    Private Function VerificaFundoCorr(PFundo As Short) As Short
        VerificaFundoCorr = PFundo
        For glfX = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfFundoCorr, 1)
            If glfFundoCorr(glfX).campo1 = PFundo Then
                ' Only a positive campo3 replaces the value, and a later qualifying row overrides
                ' an earlier one.
                If Val(glfFundoCorr(glfX).campo3) > 0 Then
                    VerificaFundoCorr = Val(glfFundoCorr(glfX).campo3)
                End If
            End If

        Next

    End Function

    ''' <summary>
    ''' Works like VerificaFaltaCorr, but uses glfHorarioCorr. It returns PHorario unless a row with
    ''' that campo1 has a positive campo3.
    ''' </summary>
    Private Function VerificaHorarioCorr(PHorario As Short) As Short
        VerificaHorarioCorr = PHorario
        For glfX = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfHorarioCorr, 1)
            If glfHorarioCorr(glfX).campo1 = PHorario Then
                ' The same rules apply here: a positive campo3 is required, the last qualifying
                ' row wins, and values beyond the Short range overflow on assignment.
                If Val(glfHorarioCorr(glfX).campo3) > 0 Then
                    VerificaHorarioCorr = Val(glfHorarioCorr(glfX).campo3)
                End If
            End If

        Next

    End Function

End Class
