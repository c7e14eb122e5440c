' Accumulates signed amounts from the current record of glbSnapShot into one of eight running
' totals, locvalor9 through locvalor16, which the form keeps between calls. CalculaValor reads the
' chosen total, adds or subtracts one field of the record, and stores the result back, so repeated
' calls over successive records build per-type sums. The sign depends on the record's TpCategoria
' and inRetificacao codes as well as on the requested operation, so the same request may add for
' one record and subtract for another. Callers must position glbSnapShot on the wanted record
' before each call, and nothing here resets the totals.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6
Imports GP.Comum

Partial Friend Class frmSiprevGera
	Inherits frmBase
    ''' <summary>
    ''' PTipo selects the total (9 to 16). POperacao "+" adds and any other value subtracts. PValor
    ''' "M" picks the monthly-style field, and any other value picks vlIntegral. The parameters are
    ''' untyped, so every comparison runs late-bound on whatever the caller passes.
    ''' </summary>
    Private Sub CalculaValor(PTipo, POperacao, PValor)
        ' Working copy of the selected total; it is written back only at the end, so each call
        ' changes exactly one total once.
        Dim LocalValor As Double
		Dim locTipo As Object
		locTipo = PTipo
        ' A PTipo outside 9 to 16 falls to the Else branch and starts from locvalor9, matching the
        ' write-back below, so such calls accumulate into the type-9 total.
        If locTipo = 9 Then
			LocalValor = locvalor9
        ElseIf locTipo = 10 Then
            LocalValor = locvalor10
        ElseIf locTipo = 11 Then
            LocalValor = locvalor11
        ElseIf locTipo = 12 Then
            LocalValor = locvalor12
        ElseIf locTipo = 13 Then
            LocalValor = locvalor13
        ElseIf locTipo = 14 Then
            LocalValor = locvalor14
        ElseIf locTipo = 15 Then
            LocalValor = locvalor15
        ElseIf locTipo = 16 Then
            LocalValor = locvalor16
        Else
            LocalValor = locvalor9
        End If
        ' Type 13 is the only type whose monthly-style amount is vlBaseCalculo; every other type
        ' uses vlMensal in the mirror branch below. Non-"M" requests read vlIntegral in both
        ' branches.
        If PTipo = 13 Then
            ' Sign rules by category: for P and V an inRetificacao of D inverts the operation; for
            ' D a C inverts it; for F anything other than B inverts it; any other category follows
            ' POperacao. Example: PTipo 13, "+", "M", category D, inRetificacao C, vlBaseCalculo
            ' 80 and locvalor13 at 200 gives 120.
            Select Case glbSnapShot("TpCategoria").Value
                Case "P", "V"
                    ' For P and V records, C and any code other than D keep the requested sign.
                    Select Case glbSnapShot("inRetificacao").Value
                        Case "C"
                            If POperacao = "+" Then
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            End If
                        ' D reverses the operation, so a "+" request subtracts and any other
                        ' request adds.
                        Case "D"
                            If POperacao = "+" Then
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            End If
                        Case Else
                            If POperacao = "+" Then
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            End If
                    End Select
                ' For category D the roles of C and D are swapped relative to P and V: C reverses
                ' the sign, while D and any other code keep it.
                Case "D"
                    Select Case glbSnapShot("inRetificacao").Value
                        Case "C"
                            If POperacao = "+" Then
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            End If
                        Case "D"
                            If POperacao = "+" Then
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            End If
                        Case Else
                            If POperacao = "+" Then
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            End If
                    End Select
                ' Category F tests only for B: B keeps the requested sign, and every other
                ' inRetificacao value, including C and D, reverses it.
                Case "F"
                    Select Case glbSnapShot("inRetificacao").Value
                        Case "B"
                            If POperacao = "+" Then
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            End If
                        Case Else
                            If POperacao = "+" Then
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                            End If
                    End Select
                ' Categories not listed, including an empty or unexpected code, take the operation
                ' as requested regardless of inRetificacao.
                Case Else
                    If POperacao = "+" Then
                        LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                    Else
                        LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlBaseCalculo").Value, glbSnapShot("vlIntegral").Value)
                    End If
            End Select
        Else
            ' Same sign table as the type-13 branch, with vlMensal in place of vlBaseCalculo for
            ' "M" requests. Example: PTipo 11, "+", "M", category F, inRetificacao A, vlMensal 100
            ' and locvalor11 at 500 gives 400, because F without B reverses the sign.
            Select Case glbSnapShot("TpCategoria").Value
                Case "P", "V"
                    Select Case glbSnapShot("inRetificacao").Value
                        Case "C"
                            If POperacao = "+" Then
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            End If
                        Case "D"
                            If POperacao = "+" Then
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            End If
                        Case Else
                            If POperacao = "+" Then
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            End If
                    End Select
                Case "D"
                    Select Case glbSnapShot("inRetificacao").Value
                        Case "C"
                            If POperacao = "+" Then
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            End If
                        Case "D"
                            If POperacao = "+" Then
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            End If
                        Case Else
                            If POperacao = "+" Then
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            End If
                    End Select
                Case "F"
                    Select Case glbSnapShot("inRetificacao").Value
                        Case "B"
                            If POperacao = "+" Then
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            End If
                        Case Else
                            If POperacao = "+" Then
                                LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            Else
                                LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                            End If
                    End Select
                Case Else
                    If POperacao = "+" Then
                        LocalValor = LocalValor + If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                    Else
                        LocalValor = LocalValor - If(PValor = "M", glbSnapShot("vlMensal").Value, glbSnapShot("vlIntegral").Value)
                    End If
            End Select
        End If

        ' Stores the result in the same total it was read from. This selection must stay in step
        ' with the If chain above, or an amount would be read from one total and written to
        ' another.
        Select Case PTipo

            Case 9
                locvalor9 = LocalValor
            Case 10
                locvalor10 = LocalValor
            Case 11
                locvalor11 = LocalValor
            Case 12
                locvalor12 = LocalValor
            Case 13
                locvalor13 = LocalValor
            Case 14
                locvalor14 = LocalValor
            Case 15
                locvalor15 = LocalValor
            Case 16
                locvalor16 = LocalValor
            ' Unlisted types write to locvalor9, mirroring the Else read above.
            Case Else
                locvalor9 = LocalValor
        End Select

    End Sub

End Class
