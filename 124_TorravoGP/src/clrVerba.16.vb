' Keeps the calculation order of the entries in arrayVerbaSequencia consistent with their
' formulas, where arrayVerbaApontador maps a verba number to its index in that array.
' Sequencia_Verba_Pendente_Work reads the operands of one entry's formula, finds the highest
' SqCalculo among the verbas they reference, and moves the entry just after them, shifting later
' entries up. SubstituiVerbaMediaFormula rewrites, in place, formula operands tagged with codes 91
' to 95. TipoProcessoNaoFormadora removes from lstTipoProcesso the items already present in
' lstProcesso.
Option Strict Off
Option Explicit On


Partial Public Class clrVerba
	Inherits SULibrary.SUControlador
	
    ''' <summary>
    ''' Returns 0 when the verba already comes after every verba its formula references. Otherwise
    ''' it returns the new sequence number, or -1 if the entry had already been moved by an earlier
    ''' call, and sets locAtualiza.
    ''' </summary>
    Private Function Sequencia_Verba_Pendente_Work(ByVal PVerba As Short, ByVal PFormula As Short) As Short
        Dim dsFormula As String
        Dim Aux As String
        Dim PrecisaAjustarSq As Short

        Sequencia_Verba_Pendente_Work = 0

        dsFormula = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).dsFormula
        Aux = ""

        ' "& #" stands for an empty formula. Any other formula has its first four characters
        ' dropped before its operands are read.
        If dsFormula <> "& #" Then
            dsFormula = Mid(dsFormula, 5)
        Else
            dsFormula = ""
        End If

        PrecisaAjustarSq = 0
        While dsFormula <> ""
            ' Only the first nine characters of each operand are read: a two-letter operator, a
            ' four-digit verba number, then two characters.
            Aux = Mid(dsFormula, 1, 9)
            ' Only operands whose characters 7 to 8 are "00" count as dependencies. An operator
            ' outside the listed ones leaves verba at 0 and is skipped, as is verba number 0000.
            If Mid(Aux, 7, 2) = "00" Then
                Dim op As String
                op = Mid(Aux, 1, 2)
                Dim verba As Short = 0
                Select Case op
                    Case "VM"
                        verba = Mid(Aux, 3, 4)
                    Case "ZP"
                        verba = Mid(Aux, 3, 4)
                    Case "ZN"
                        verba = Mid(Aux, 3, 4)
                    Case "VB"
                        verba = Mid(Aux, 3, 4)
                    Case "VI"
                        verba = Mid(Aux, 3, 4)
                    Case "VL"
                        verba = Mid(Aux, 3, 4)
                    Case "QI"
                        verba = Mid(Aux, 3, 4)
                    Case "QM"
                        verba = Mid(Aux, 3, 4)
                    Case "HI"
                        verba = Mid(Aux, 3, 4)
                    Case "HM"
                        verba = Mid(Aux, 3, 4)
                    Case "CP"
                        verba = Mid(Aux, 3, 4)
                    Case "CN"
                        verba = Mid(Aux, 3, 4)
                End Select

                If verba > 0 Then
                    If PrecisaAjustarSq < arrayVerbaSequencia(arrayVerbaApontador(verba).Apontador).SqCalculo Then
                        PrecisaAjustarSq = arrayVerbaSequencia(arrayVerbaApontador(verba).Apontador).SqCalculo
                    End If
                End If
            End If

            ' Keeps the text from position 9 onward. A remainder that trims to "#" ends the
            ' formula. If its next two characters trim to "&", five characters are dropped,
            ' otherwise three.
            dsFormula = Mid(dsFormula, 9)
            If Trim(dsFormula) = "#" Then
                dsFormula = ""
            Else
                If Trim(Mid(dsFormula, 1, 2)) = "&" Then
                    dsFormula = Mid(dsFormula, 6)
                Else
                    dsFormula = Mid(dsFormula, 4)
                End If
            End If
        End While

        ' Worked example: dependencies with SqCalculo 3 and 7 give PrecisaAjustarSq = 7. An entry
        ' at 9 is left alone and returns 0. An entry at 5 goes to 8, and every entry above 7 moves
        ' up by one.
        If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo > PrecisaAjustarSq Then
            Sequencia_Verba_Pendente_Work = 0
        Else
            Sequencia_Verba_Pendente_Work = PrecisaAjustarSq + 1
            ' The shift runs before the entry's own value is set, so the freed slot
            ' PrecisaAjustarSq + 1 holds only this entry afterwards.
            For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
                If arrayVerbaSequencia(x).SqCalculo > PrecisaAjustarSq Then
                    arrayVerbaSequencia(x).SqCalculo = arrayVerbaSequencia(x).SqCalculo + 1
                End If
            Next

            If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou = -1 Then
                Sequencia_Verba_Pendente_Work = -1
            End If

            arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo = PrecisaAjustarSq + 1
            ' Flags the entry as moved, so a later call on the same verba returns -1.
            arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou = -1
            locAtualiza = True
        End If
    End Function

    Private Sub SubstituiVerbaMediaFormula()
        Dim x As Short
        Dim formula As String = ""
	
        For x = 1 To VBLibrary.VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
            If arrayVerbaSequencia(x).dsFormula <> "& #" Then
                ' The InStr test only picks candidate formulas. The operands themselves are
                ' matched by the code at their characters 9 to 10.
                If InStr(arrayVerbaSequencia(x).dsFormula, "91 ") > 0 Or InStr(arrayVerbaSequencia(x).dsFormula, "92 ") > 0 Or InStr(arrayVerbaSequencia(x).dsFormula, "93 ") > 0 Or InStr(arrayVerbaSequencia(x).dsFormula, "94 ") > 0 Or InStr(arrayVerbaSequencia(x).dsFormula, "95 ") > 0 Then
                    ' The two leading characters are copied as they are. The rest of the formula
                    ' is consumed from the front and rebuilt in formula.
                    formula = Mid(arrayVerbaSequencia(x).dsFormula, 1, 2)
                    arrayVerbaSequencia(x).dsFormula = Mid(arrayVerbaSequencia(x).dsFormula, 3)
                    While True
                        ' A remainder of "#" or blanks ends the formula and is appended unchanged.
                        If arrayVerbaSequencia(x).dsFormula = "#" Or Trim(arrayVerbaSequencia(x).dsFormula) = "" Then
                            formula = formula & arrayVerbaSequencia(x).dsFormula
                            Exit While
                        Else
                            ' "&" separators are two characters wide and copied unchanged.
                            If Mid(arrayVerbaSequencia(x).dsFormula, 1, 1) = "&" Then
                                formula = formula & Mid(arrayVerbaSequencia(x).dsFormula, 1, 2)
                                arrayVerbaSequencia(x).dsFormula = Mid(arrayVerbaSequencia(x).dsFormula, 3)
                            Else
                                ' Operands are eleven characters. For codes 91 to 95 the first
                                ' four characters are kept and the other seven are replaced by a
                                ' fixed seven-character string, so the length stays eleven. Any
                                ' other operand is copied whole.
                                Select Case Mid(arrayVerbaSequencia(x).dsFormula, 9, 2)
                                    Case "91"
                                        formula = formula & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199100 "
                                    Case "92"
                                        formula = formula & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199200 "
                                    Case "93"
                                        formula = formula & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199300 "
                                    Case "94"
                                        formula = formula & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199400 "
                                    Case "95"
                                        formula = formula & Mid(arrayVerbaSequencia(x).dsFormula, 1, 4) & "199500 "
                                    Case Else
                                        formula = formula & Mid(arrayVerbaSequencia(x).dsFormula, 1, 11)
                                End Select

                                arrayVerbaSequencia(x).dsFormula = Mid(arrayVerbaSequencia(x).dsFormula, 12)
                            End If
                        End If
                    End While

                    ' The rebuilt text replaces the stored formula.
                    arrayVerbaSequencia(x).dsFormula = formula
                End If
            End If
        Next
    End Sub
	
    Private Sub TipoProcessoNaoFormadora()
        Dim x As Short
        Dim z As Short

        ' Nothing is removed when category index 2 is selected.
        If cboCategoria.ListIndex <> 2 Then
            For x = 0 To lstProcesso.ListCount - 1
                For z = 0 To lstTipoProcesso.ListCount - 1
                    ' Exit For removes at most one matching item per lstProcesso entry. It also
                    ' stops the inner loop right after RemoveItem changes the list's indexes.
                    If lstProcesso.List(x) = lstTipoProcesso.List(z) Then
                        lstTipoProcesso.RemoveItem(z)
                        Exit For
                    End If
                Next
            Next
        End If
    End Sub
End Class
