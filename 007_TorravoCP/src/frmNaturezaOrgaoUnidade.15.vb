' Keeps a correction recordset, snpDespesaCorrecao, in step with an expense recordset, snpDespesa,
' by moving the correction cursor forward one row when both current rows share the same key. The
' key is built from the form's state: the selected optListar option picks which organisation codes
' take part, and the level typed in mskcdNivel picks how many Nivel columns are compared. The
' method reads both cursors without moving snpDespesa, so callers must position snpDespesa first
' and call this once per expense row. It advances snpDespesaCorrecao at most one row per call, and
' any exception is reported in a message box rather than raised.
Partial Public Class frmNaturezaOrgaoUnidade
    Inherits SUControls.SUForm

    Public Sub LerProximaCorrecao()

        ' Every recordset read below sits inside this Try, so a failed field access lands in the
        ' Catch and the method returns with the cursor unchanged.
        Try

' Option 0 matches on órgão, unidade and departamento together with the levels, so a correction
' row advances only when it belongs to the same department.
If optListar(0).Value Then
        ' Órgão 99 is filtered: with glbTamMascaraUnidade = 2, órgão 99 with unidade 99 proceeds
        ' while órgão 99 with unidade 50 does nothing. With any other mask size the required
        ' unidade is 999, and every órgão other than 99 always proceeds.
        If Val(mskCdOrgao.Text) <> 99 Or (Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = (If(glbTamMascaraUnidade = 2, 99, 999))) Then
            ' Val returns 0 for blank or non-numeric text, so a level of 1 or less matches none of
            ' the branches and the cursor never moves; any level of 6 or more compares the same
            ' six columns.
            If Val(mskcdNivel.Text) > 5 Then
                ' And (not AndAlso) evaluates every comparison, so all the listed fields are read
                ' from both recordsets even after an early mismatch.
                If snpDespesaCorrecao("Nivel1").Value = snpDespesa("Nivel1").Value And snpDespesaCorrecao("Nivel2").Value = snpDespesa("Nivel2").Value And snpDespesaCorrecao("Nivel3").Value = snpDespesa("Nivel3").Value And snpDespesaCorrecao("Nivel4").Value = snpDespesa("Nivel4").Value And snpDespesaCorrecao("Nivel5").Value = snpDespesa("Nivel5").Value And snpDespesaCorrecao("Nivel6").Value = snpDespesa("Nivel6").Value And snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value And snpDespesaCorrecao("cdDepartamento").Value = snpDespesa("cdDepartamento").Value Then
                    ' A single MoveNext means only the row matching the current expense row is
                    ' consumed; later matching rows wait for the next call.
                    snpDespesaCorrecao.MoveNext()
                End If
            ElseIf Val(mskcdNivel.Text) = 5 Then
                ' Level 5 drops Nivel6 from the key, so correction rows that differ only below
                ' level 5 still count as a match.
                If snpDespesaCorrecao("Nivel1").Value = snpDespesa("Nivel1").Value And snpDespesaCorrecao("Nivel2").Value = snpDespesa("Nivel2").Value And snpDespesaCorrecao("Nivel3").Value = snpDespesa("Nivel3").Value And snpDespesaCorrecao("Nivel4").Value = snpDespesa("Nivel4").Value And snpDespesaCorrecao("Nivel5").Value = snpDespesa("Nivel5").Value And snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value And snpDespesaCorrecao("cdDepartamento").Value = snpDespesa("cdDepartamento").Value Then
                    snpDespesaCorrecao.MoveNext()
                End If
            ElseIf Val(mskcdNivel.Text) = 4 Then
                ' Level 4 compares Nivel1 to Nivel4 plus the three organisation codes.
                If snpDespesaCorrecao("Nivel1").Value = snpDespesa("Nivel1").Value And snpDespesaCorrecao("Nivel2").Value = snpDespesa("Nivel2").Value And snpDespesaCorrecao("Nivel3").Value = snpDespesa("Nivel3").Value And snpDespesaCorrecao("Nivel4").Value = snpDespesa("Nivel4").Value And snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value And snpDespesaCorrecao("cdDepartamento").Value = snpDespesa("cdDepartamento").Value Then
                    snpDespesaCorrecao.MoveNext()
                End If
            ElseIf Val(mskcdNivel.Text) = 3 Then
                ' Level 3 compares Nivel1 to Nivel3 plus the three organisation codes.
                If snpDespesaCorrecao("Nivel1").Value = snpDespesa("Nivel1").Value And snpDespesaCorrecao("Nivel2").Value = snpDespesa("Nivel2").Value And snpDespesaCorrecao("Nivel3").Value = snpDespesa("Nivel3").Value And snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value And snpDespesaCorrecao("cdDepartamento").Value = snpDespesa("cdDepartamento").Value Then
                    snpDespesaCorrecao.MoveNext()
                End If
            ElseIf Val(mskcdNivel.Text) = 2 Then
                ' Level 2 is the coarsest key and compares only Nivel1 and Nivel2 plus the
                ' organisation codes.
                If snpDespesaCorrecao("Nivel1").Value = snpDespesa("Nivel1").Value And snpDespesaCorrecao("Nivel2").Value = snpDespesa("Nivel2").Value And snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value And snpDespesaCorrecao("cdDepartamento").Value = snpDespesa("cdDepartamento").Value Then
                    snpDespesaCorrecao.MoveNext()
                End If
            End If
        End If
ElseIf optListar(3).Value Then
        ' The same órgão 99 filter as in option 0 applies here, with 99 or 999 as the required
        ' unidade depending on the mask size.
        If Val(mskCdOrgao.Text) <> 99 Or (Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = (If(glbTamMascaraUnidade = 2, 99, 999))) Then
            ' Option 3 omits cdDepartamento from every key below, so corrections from any
            ' department of the same unidade are matched.
            If Val(mskcdNivel.Text) > 5 Then
                ' With a level above 5, Nivel1 to Nivel6 are compared along with cdOrgao and
                ' cdUnidade.
                If snpDespesaCorrecao("Nivel1").Value = snpDespesa("Nivel1").Value And snpDespesaCorrecao("Nivel2").Value = snpDespesa("Nivel2").Value And snpDespesaCorrecao("Nivel3").Value = snpDespesa("Nivel3").Value And snpDespesaCorrecao("Nivel4").Value = snpDespesa("Nivel4").Value And snpDespesaCorrecao("Nivel5").Value = snpDespesa("Nivel5").Value And snpDespesaCorrecao("Nivel6").Value = snpDespesa("Nivel6").Value And snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value Then
                    snpDespesaCorrecao.MoveNext()
                End If
            ElseIf Val(mskcdNivel.Text) = 5 Then
                ' Level 5 compares Nivel1 to Nivel5 with órgão and unidade.
                If snpDespesaCorrecao("Nivel1").Value = snpDespesa("Nivel1").Value And snpDespesaCorrecao("Nivel2").Value = snpDespesa("Nivel2").Value And snpDespesaCorrecao("Nivel3").Value = snpDespesa("Nivel3").Value And snpDespesaCorrecao("Nivel4").Value = snpDespesa("Nivel4").Value And snpDespesaCorrecao("Nivel5").Value = snpDespesa("Nivel5").Value And snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value Then
                    snpDespesaCorrecao.MoveNext()
                End If
            ElseIf Val(mskcdNivel.Text) = 4 Then
                ' Level 4 compares Nivel1 to Nivel4 with órgão and unidade.
                If snpDespesaCorrecao("Nivel1").Value = snpDespesa("Nivel1").Value And snpDespesaCorrecao("Nivel2").Value = snpDespesa("Nivel2").Value And snpDespesaCorrecao("Nivel3").Value = snpDespesa("Nivel3").Value And snpDespesaCorrecao("Nivel4").Value = snpDespesa("Nivel4").Value And snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value Then
                    snpDespesaCorrecao.MoveNext()
                End If
            ElseIf Val(mskcdNivel.Text) = 3 Then
                ' Level 3 compares Nivel1 to Nivel3 with órgão and unidade.
                If snpDespesaCorrecao("Nivel1").Value = snpDespesa("Nivel1").Value And snpDespesaCorrecao("Nivel2").Value = snpDespesa("Nivel2").Value And snpDespesaCorrecao("Nivel3").Value = snpDespesa("Nivel3").Value And snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value Then
                    snpDespesaCorrecao.MoveNext()
                End If
            ElseIf Val(mskcdNivel.Text) = 2 Then
                ' Level 2 compares Nivel1 and Nivel2 with órgão and unidade.
                If snpDespesaCorrecao("Nivel1").Value = snpDespesa("Nivel1").Value And snpDespesaCorrecao("Nivel2").Value = snpDespesa("Nivel2").Value And snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value And snpDespesaCorrecao("cdUnidade").Value = snpDespesa("cdUnidade").Value Then
                    snpDespesaCorrecao.MoveNext()
                End If
            End If
        End If

    Else
        ' Every other option skips the órgão 99 filter entirely and keys only on cdOrgao, so all
        ' unidades of one órgão share a match.
        If Val(mskcdNivel.Text) > 5 Then
            ' For example, a typed level of 7 lands here, and the correction cursor moves when the
            ' six levels and the órgão match.
            If snpDespesaCorrecao("Nivel1").Value = snpDespesa("Nivel1").Value And snpDespesaCorrecao("Nivel2").Value = snpDespesa("Nivel2").Value And snpDespesaCorrecao("Nivel3").Value = snpDespesa("Nivel3").Value And snpDespesaCorrecao("Nivel4").Value = snpDespesa("Nivel4").Value And snpDespesaCorrecao("Nivel5").Value = snpDespesa("Nivel5").Value And snpDespesaCorrecao("Nivel6").Value = snpDespesa("Nivel6").Value And snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value Then
                snpDespesaCorrecao.MoveNext()
            End If
        ElseIf Val(mskcdNivel.Text) = 5 Then
            ' Level 5 compares five levels with the órgão.
            If snpDespesaCorrecao("Nivel1").Value = snpDespesa("Nivel1").Value And snpDespesaCorrecao("Nivel2").Value = snpDespesa("Nivel2").Value And snpDespesaCorrecao("Nivel3").Value = snpDespesa("Nivel3").Value And snpDespesaCorrecao("Nivel4").Value = snpDespesa("Nivel4").Value And snpDespesaCorrecao("Nivel5").Value = snpDespesa("Nivel5").Value And snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value Then
                snpDespesaCorrecao.MoveNext()
            End If
        ElseIf Val(mskcdNivel.Text) = 4 Then
            ' Level 4 compares four levels with the órgão.
            If snpDespesaCorrecao("Nivel1").Value = snpDespesa("Nivel1").Value And snpDespesaCorrecao("Nivel2").Value = snpDespesa("Nivel2").Value And snpDespesaCorrecao("Nivel3").Value = snpDespesa("Nivel3").Value And snpDespesaCorrecao("Nivel4").Value = snpDespesa("Nivel4").Value And snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value Then
                snpDespesaCorrecao.MoveNext()
            End If
        ElseIf Val(mskcdNivel.Text) = 3 Then
            ' Level 3 compares three levels with the órgão.
            If snpDespesaCorrecao("Nivel1").Value = snpDespesa("Nivel1").Value And snpDespesaCorrecao("Nivel2").Value = snpDespesa("Nivel2").Value And snpDespesaCorrecao("Nivel3").Value = snpDespesa("Nivel3").Value And snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value Then
                snpDespesaCorrecao.MoveNext()
            End If
        ElseIf Val(mskcdNivel.Text) = 2 Then
            ' Level 2 compares two levels with the órgão.
            If snpDespesaCorrecao("Nivel1").Value = snpDespesa("Nivel1").Value And snpDespesaCorrecao("Nivel2").Value = snpDespesa("Nivel2").Value And snpDespesaCorrecao("cdOrgao").Value = snpDespesa("cdOrgao").Value Then
                snpDespesaCorrecao.MoveNext()
            End If
        End If

    End If

        Catch ex As Exception
        ' The message names this Sub and the translated error text, and appends a line number only
        ' when Erl() returns a positive value.
        supSMsgBox("O seguinte erro aconteceu na Sub: " & "LerProximaCorrecao" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub

End Class
