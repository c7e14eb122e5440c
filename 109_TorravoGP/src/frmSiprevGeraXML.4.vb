' Keeps a set of running decimal totals, one per numeric type code, and moves one of them up or
' down by an amount taken from the current row of glbSnapShot. CalculaValor copies the total
' chosen by PTipo into a local, adds or subtracts one row value, and writes the result back to the
' same total. Whether it adds or subtracts depends on the requested operation, the row's
' TpCategoria and its inRetificacao flag. The totals are fields of the form, so each call builds
' on whatever earlier calls left there. glbSnapShot must already be on the intended row, because
' only its current values are read.
Imports GP.Comum.modBase
Imports GP.Comum.clsPesquisa
Imports SULibrary.modSUSQL

Partial Class frmSiprevGeraXML
    Inherits frmBase

    ''' <summary>
    ''' The parameters have no type, so they are Object and every comparison below is late-bound.
    ''' The method reads a total, adjusts it and stores it back. Example: locvalor13 holds 100 and
    ''' the row has TpCategoria "D", inRetificacao "C" and vlBaseCalculo 30. CalculaValor(13, "+",
    ''' "M") then computes 100 - 30 and stores 70 in locvalor13.
    ''' </summary>
    Private Sub CalculaValor(ByVal PTipo, ByVal POperacao, ByVal PValor)

        ' Working copy of the selected total. The form field is touched only by the first and last
        ' Select blocks.
        Dim locValorParcial As Decimal

        ' Maps the type code to its total. 116 is a separate key with its own field, not another
        ' name for 16.
        Select Case PTipo
            Case 9
                locValorParcial = locvalor9
            Case 10
                locValorParcial = locvalor10
            Case 11
                locValorParcial = locvalor11
            Case 12
                locValorParcial = locvalor12
            Case 13
                locValorParcial = locvalor13
            Case 14
                locValorParcial = locvalor14
            Case 15
                locValorParcial = locvalor15
            Case 16
                locValorParcial = locvalor16
            Case 116
                locValorParcial = locvalor116
            Case 17
                locValorParcial = locvalor17
            Case 18
                locValorParcial = locvalor18
            Case 19
                locValorParcial = locvalor19
            Case 20
                locValorParcial = locvalor20
            ' Any code not listed reads locvalor9. The matching Case Else at the end writes back
            ' to locvalor9, so unlisted codes add into that total rather than being dropped.
            Case Else
                locValorParcial = locvalor9
        End Select

        ' Code 13 is the only code that takes its monthly amount from vlBaseCalculo; every other
        ' code uses vlMensal. When PValor is anything other than "M", both branches use
        ' vlIntegral.
        Select Case PTipo
            Case 13
                ' This branch and the Case Else branch apply the same sign rules and differ only
                ' in the monthly column, so any change to a sign rule has to be made in both.
                Select Case glbSnapShot("TpCategoria").Value
                    Case "P", "V"
                        ' For categories P and V, inRetificacao "D" reverses the requested
                        ' operation. "C" or any other value applies it as asked.
                        Select Case glbSnapShot("inRetificacao").Value
                            Case "C"
                                If POperacao = "+" Then
                                    locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                                Else
                                    ' Any POperacao other than "+" is treated as subtraction.
                                    locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                                End If
                            Case "D"
                                If POperacao = "+" Then
                                    ' Reversed case: a "+" request subtracts the amount here.
                                    locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                                Else
                                    locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                                End If
                            Case Else
                                If POperacao = "+" Then
                                    locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                                Else
                                    locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                                End If
                        End Select
                    ' Category D mirrors P and V: inRetificacao "C" reverses the operation, while
                    ' "D" or any other value applies it as asked.
                    Case "D"
                        Select Case glbSnapShot("inRetificacao").Value
                            Case "C"
                                If POperacao = "+" Then
                                    ' Example: a total of 100, category "D", inRetificacao "C",
                                    ' "+" and "M" with vlBaseCalculo 30 gives 70.
                                    locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                                Else
                                    locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                                End If
                            Case "D"
                                If POperacao = "+" Then
                                    locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                                Else
                                    locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                                End If
                            Case Else
                                If POperacao = "+" Then
                                    locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                                Else
                                    locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                                End If
                        End Select
                    ' Category F checks only for "B". "B" applies the operation as asked, and
                    ' every other inRetificacao value, including "C" and "D", reverses it.
                    Case "F"
                        If glbSnapShot("inRetificacao").Value = "B" Then
                            If POperacao = "+" Then
                                locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            End If
                        Else
                            If POperacao = "+" Then
                                ' Reversed case for F: a "+" request subtracts here.
                                locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            End If
                        End If
                    ' Categories other than P, V, D and F ignore inRetificacao and always apply
                    ' the operation as asked.
                    Case Else
                        If POperacao = "+" Then
                            locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                        Else
                            locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                        End If
                End Select
            ' Same decision table as for code 13, with vlMensal in place of vlBaseCalculo for
            ' monthly amounts.
            Case Else
                Select Case glbSnapShot("TpCategoria").Value
                    Case "P", "V"
                        Select Case glbSnapShot("inRetificacao").Value
                            Case "C"
                                If POperacao = "+" Then
                                    ' Example: category "P", inRetificacao "C", "+" and "M" with
                                    ' vlMensal 250 raises a total of 1000 to 1250.
                                    locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                                Else
                                    locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                                End If
                            Case "D"
                                If POperacao = "+" Then
                                    ' Example: category "V", inRetificacao "D", "+" and "M" with
                                    ' vlMensal 250 lowers a total of 1000 to 750.
                                    locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                                Else
                                    locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                                End If
                            Case Else
                                If POperacao = "+" Then
                                    locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                                Else
                                    locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                                End If
                        End Select
                    Case "D"
                        Select Case glbSnapShot("inRetificacao").Value
                            Case "C"
                                If POperacao = "+" Then
                                    ' Category D with inRetificacao "C" reverses the operation, as
                                    ' in the code 13 branch.
                                    locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                                Else
                                    locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                                End If
                            Case "D"
                                If POperacao = "+" Then
                                    locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                                Else
                                    locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                                End If
                            Case Else
                                If POperacao = "+" Then
                                    locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                                Else
                                    locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                                End If
                        End Select
                    Case "F"
                        ' Only "B" keeps the requested sign for category F.
                        If glbSnapShot("inRetificacao").Value = "B" Then
                            If POperacao = "+" Then
                                locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            End If
                        Else
                            If POperacao = "+" Then
                                ' Example: category "F", inRetificacao "C", "+" and a PValor other
                                ' than "M" with vlIntegral 40 lowers a total of 100 to 60.
                                locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            End If
                        End If
                    ' Unknown categories skip the retification check entirely.
                    Case Else
                        If POperacao = "+" Then
                            locValorParcial = locValorParcial + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                        Else
                            locValorParcial = locValorParcial - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                        End If
                End Select
        End Select

        ' Writes the working value back to the same field it was read from. This table and the one
        ' at the top must list the same codes in the same pairing; otherwise a code would read one
        ' total and overwrite another.
        Select Case PTipo
            Case 9
                locvalor9 = locValorParcial
            Case 10
                locvalor10 = locValorParcial
            Case 11
                locvalor11 = locValorParcial
            Case 12
                locvalor12 = locValorParcial
            Case 13
                locvalor13 = locValorParcial
            Case 14
                locvalor14 = locValorParcial
            Case 15
                locvalor15 = locValorParcial
            Case 16
                locvalor16 = locValorParcial
            Case 116
                locvalor116 = locValorParcial
            Case 17
                locvalor17 = locValorParcial
            Case 18
                locvalor18 = locValorParcial
            Case 19
                locvalor19 = locValorParcial
            Case 20
                locvalor20 = locValorParcial
            ' Pairs with the Case Else at the top, so unlisted codes both read and write
            ' locvalor9.
            Case Else
                locvalor9 = locValorParcial
        End Select

    End Sub

End Class
