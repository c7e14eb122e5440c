' Builds dotted or zero-padded code strings from the current rows of the budget recordsets, either
' to compare two rows or to record category/unit level combinations in a container.
' VerificaCorrecao assembles the same composite key from snpValores and from snpDespesaCorrecao
' and sets the shared flag locTemCorrecao when both keys match. funCarregarNiveis first clears the
' level containers when their delete flags are set. It then joins the unit codes and category
' levels into a "category_unit" key with funConfiguraNivel and inserts that key only when no
' prefix of it is already stored.
Option Explicit On

Imports VBLibrary

Partial Public Class frmProgramaOrgaoUnidade
    Inherits SUControls.SUForm

    'começa desenvolvimento do cadastro de Categoria Economica'

    Public Sub VerificaCorrecao()
        ' Both keys are built by the same rules, so they are equal only when every included code
        ' matches.
        Dim prCorrecao, prDespesa As String
        prCorrecao = ""
        prDespesa = ""
        ' Reset first so a previous match never carries over; the flag becomes -1 (True in VB)
        ' only at the end.
        locTemCorrecao = 0
        ' Each code is zero-padded to a fixed width, so the key has fixed-width parts. For
        ' example, orgao 2, funcao 4, programa 12 and subprograma 7 give "02", "04", "012" and
        ' "0007".
        prCorrecao = VB6Methods.Format6(snpValores("cdOrgao").Value, "00", 0, 0)
        ' The unit code is part of the key only when the unit mask holds a nonzero value; the same
        ' test is repeated for the second key so both keep the same layout.
        If Val(mskCdUnidade.Text) <> 0 Then prCorrecao = prCorrecao & VB6Methods.Format6(snpValores("cdUnidade").Value, "00", 0, 0)
        prCorrecao = prCorrecao & VB6Methods.Format6(snpValores("cdFuncao").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("cdPrograma").Value, "000", 0, 0) & VB6Methods.Format6(snpValores("cdSubprograma").Value, "0000", 0, 0)
        prCorrecao = prCorrecao & VB6Methods.Format6(snpValores("cdDestino").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("cdProjetoAtividade").Value, "000", 0, 0) & VB6Methods.Format6(snpValores("cdSubprojetoSubatividade").Value, "000", 0, 0)
        ' Category levels are appended only when the category list checkbox is ticked; otherwise
        ' only the organisational and programme codes are compared.
        If chkListaCategoria.Value Then
            If Val(mskcdNivel.Text) = 7 Then
                ' Nivel1 and Nivel2 are appended unpadded and later levels as two digits. With
                ' level 7, Nivel1..Nivel7 = 3,1,90,11,0,0,0 give "3190110000000".
                prCorrecao = prCorrecao & (snpValores("Nivel1").Value & snpValores("Nivel2").Value & VB6Methods.Format6(snpValores("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel7").Value, "00", 0, 0))
            ElseIf Val(mskcdNivel.Text) = 6 Then
                prCorrecao = prCorrecao & (snpValores("Nivel1").Value & snpValores("Nivel2").Value & VB6Methods.Format6(snpValores("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel6").Value, "00", 0, 0))
            ElseIf Val(mskcdNivel.Text) = 5 Then
                prCorrecao = prCorrecao & (snpValores("Nivel1").Value & snpValores("Nivel2").Value & VB6Methods.Format6(snpValores("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel5").Value, "00", 0, 0))
            ElseIf Val(mskcdNivel.Text) = 4 Then
                ' For levels 4, 3 and 2, a Nivel1 value of 9 widens the key to five levels
                ' regardless of the chosen level.
                If snpValores("Nivel1").Value = 9 Then
                    prCorrecao = prCorrecao & (snpValores("Nivel1").Value & snpValores("Nivel2").Value & VB6Methods.Format6(snpValores("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel5").Value, "00", 0, 0))
                Else
                    prCorrecao = prCorrecao & (snpValores("Nivel1").Value & snpValores("Nivel2").Value & VB6Methods.Format6(snpValores("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel4").Value, "00", 0, 0))
                End If
            ElseIf Val(mskcdNivel.Text) = 3 Then
                If snpValores("Nivel1").Value = 9 Then
                    prCorrecao = prCorrecao & (snpValores("Nivel1").Value & snpValores("Nivel2").Value & VB6Methods.Format6(snpValores("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel5").Value, "00", 0, 0))
                Else
                    prCorrecao = prCorrecao & (snpValores("Nivel1").Value & snpValores("Nivel2").Value & VB6Methods.Format6(snpValores("Nivel3").Value, "00", 0, 0))
                End If
            ElseIf Val(mskcdNivel.Text) = 2 Then
                If snpValores("Nivel1").Value = 9 Then
                    prCorrecao = prCorrecao & (snpValores("Nivel1").Value & snpValores("Nivel2").Value & VB6Methods.Format6(snpValores("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel5").Value, "00", 0, 0))
                Else
                    ' Level 2 with Nivel1 other than 9 uses only the two unpadded leading levels.
                    ' Any other level value appends no category part at all.
                    prCorrecao = prCorrecao & (snpValores("Nivel1").Value & snpValores("Nivel2").Value)
                End If
            End If
        End If
        ' Same layout as prCorrecao, but read from the snpDespesaCorrecao row. The unit and level
        ' choices still come from the form's controls.
        prDespesa = VB6Methods.Format6(snpDespesaCorrecao("cdOrgao").Value, "00", 0, 0)
        If Val(mskCdUnidade.Text) <> 0 Then prDespesa = prDespesa & VB6Methods.Format6(snpDespesaCorrecao("cdUnidade").Value, "00", 0, 0)
        prDespesa = prDespesa & VB6Methods.Format6(snpDespesaCorrecao("cdFuncao").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("cdPrograma").Value, "000", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("cdSubprograma").Value, "0000", 0, 0)
        prDespesa = prDespesa & VB6Methods.Format6(snpDespesaCorrecao("cdDestino").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("cdProjetoAtividade").Value, "000", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("cdSubprojetoSubatividade").Value, "000", 0, 0)
        If chkListaCategoria.Value Then
            If Val(mskcdNivel.Text) = 7 Then
                prDespesa = prDespesa & (snpDespesaCorrecao("Nivel1").Value & snpDespesaCorrecao("Nivel2").Value & VB6Methods.Format6(snpDespesaCorrecao("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel7").Value, "00", 0, 0))
            ElseIf Val(mskcdNivel.Text) = 6 Then
                prDespesa = prDespesa & (snpDespesaCorrecao("Nivel1").Value & snpDespesaCorrecao("Nivel2").Value & VB6Methods.Format6(snpDespesaCorrecao("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel6").Value, "00", 0, 0))
            ElseIf Val(mskcdNivel.Text) = 5 Then
                prDespesa = prDespesa & (snpDespesaCorrecao("Nivel1").Value & snpDespesaCorrecao("Nivel2").Value & VB6Methods.Format6(snpDespesaCorrecao("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel5").Value, "00", 0, 0))
            ElseIf Val(mskcdNivel.Text) = 4 Then
                ' The Nivel1 = 9 test reads snpValores, not snpDespesaCorrecao, so the width
                ' choice is the same as for prCorrecao.
                If snpValores("Nivel1").Value = 9 Then
                    prDespesa = prDespesa & (snpDespesaCorrecao("Nivel1").Value & snpDespesaCorrecao("Nivel2").Value & VB6Methods.Format6(snpDespesaCorrecao("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel5").Value, "00", 0, 0))
                Else
                    prDespesa = prDespesa & (snpDespesaCorrecao("Nivel1").Value & snpDespesaCorrecao("Nivel2").Value & VB6Methods.Format6(snpDespesaCorrecao("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel4").Value, "00", 0, 0))
                End If
            ElseIf Val(mskcdNivel.Text) = 3 Then
                If snpValores("Nivel1").Value = 9 Then
                    prDespesa = prDespesa & (snpDespesaCorrecao("Nivel1").Value & snpDespesaCorrecao("Nivel2").Value & VB6Methods.Format6(snpDespesaCorrecao("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel5").Value, "00", 0, 0))
                Else
                    prDespesa = prDespesa & (snpDespesaCorrecao("Nivel1").Value & snpDespesaCorrecao("Nivel2").Value & VB6Methods.Format6(snpDespesaCorrecao("Nivel3").Value, "00", 0, 0))
                End If
            ElseIf Val(mskcdNivel.Text) = 2 Then
                If snpValores("Nivel1").Value = 9 Then
                    prDespesa = prDespesa & (snpDespesaCorrecao("Nivel1").Value & snpDespesaCorrecao("Nivel2").Value & VB6Methods.Format6(snpDespesaCorrecao("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpDespesaCorrecao("Nivel5").Value, "00", 0, 0))
                Else
                    prDespesa = prDespesa & (snpDespesaCorrecao("Nivel1").Value & snpDespesaCorrecao("Nivel2").Value)
                End If
            End If
        End If
        ' Plain string equality of the two assembled keys decides locTemCorrecao.
        If prCorrecao = prDespesa Then locTemCorrecao = -1
    End Sub

    ''' <summary>
    ''' Returns True only when a new key was inserted. When an existing key is found, the result
    ''' stays at its default False. Errors are reported and also give False.
    ''' </summary>
    Private Function funCarregarNiveis(ByVal parclsNivelCategoria As SULibrary.clsContainer) As Boolean
        Dim prNivel(8) As Integer
        Dim prCampos() As String
        Dim prNivelCategoria As String = ""
        Dim prNivelTemp As String = ""
        Dim prNivelUnidade As String = ""
        Dim prNivelCadastrar As Boolean
        Dim prLimiteNivel, prIndice As Short
        Dim prNomeCampo As String = ""
        Try
            ' Clears the module-level containers when their flags ask for it, before any lookup in
            ' the passed container.
            subDeleteContainerNiveis()
            ' Field names are read by index; the unit loop below uses indices 0 to 7 of this list.
            prCampos = VB6Methods.Split6("cdorgao,cdUnidade,cdDepartamento,cdFuncao,cdPrograma,cdSubPrograma,cdDestino,cdProjetoAtividade,cdSubProjetoSubAtividade", ",", -1, CompareMethod.Binary)
            prNivelCategoria = ""
            prNivelUnidade = ""
            prNivelCadastrar = True
            ' CShort throws on a non-numeric level mask; the Catch block then reports it and
            ' returns False.
            prLimiteNivel = CShort(mskcdNivel.Text)
            For prIndice = 0 To 7
                prNivelUnidade = funConfiguraNivel(snpValores.Fields(prCampos(prIndice)).Value, prNivelUnidade)
            Next

            ' Levels beyond the chosen limit are forced to 0 so the next loop stops there. Index 0
            ' of prNivel is never used.
            For prIndice = 1 To 8
                prNomeCampo = "Nivel" & prIndice
                If prIndice <= prLimiteNivel Then
                    prNivel(prIndice) = snpValores.Fields(prNomeCampo).Value
                Else
                    prNivel(prIndice) = 0
                End If
            Next

            ' Grows the category path one level at a time, e.g. "3", then "3.1", then "3.1.90".
            ' The first zero level ends the path.
            For prIndice = 1 To 8
                If prNivel(prIndice) = 0 Then Exit For 'limitador de niveis
                prNivelCategoria = funConfiguraNivel(prNivel(prIndice), prNivelCategoria)
                prNivelTemp = prNivelCategoria & "_" & prNivelUnidade
                ' If any prefix of the category path is already stored for this unit path, nothing
                ' is inserted. For example, an existing "3_U" blocks "3.1.90_U".
                If prNivelCategoria <> "" And parclsNivelCategoria.Locate("Nivel", prNivelTemp) Then
                    prNivelCadastrar = False
                    Exit For
                End If
            Next

            ' When no prefix was found, prNivelTemp holds the full path from the last pass and
            ' becomes the new container row.
            If prNivelCadastrar Then
                parclsNivelCategoria.Insert()
                parclsNivelCategoria.FieldByName("Nivel").AsString = prNivelTemp

                ' The result is set only on insertion; the found-prefix path leaves it False.
                funCarregarNiveis = True
            End If

        Catch ex As Exception
            ' The error goes to the shared message handler instead of propagating to the caller.
            Call sugTrataMensagensSistema(ex)
            funCarregarNiveis = False
        End Try
    End Function

    ''' <summary>
    ''' Each delete flag clears its container once and is then reset, so later calls keep their
    ''' contents until the flag is set again.
    ''' </summary>
    Private Sub subDeleteContainerNiveis()
        If locDeletarNivel Then
            clsNivelCategoria.DeleteAll()
            locDeletarNivel = False
        End If
        If locDeletarNivelTotal Then
            clsNivelCategoriaTotal.DeleteAll()
            locDeletarNivelTotal = False
        End If
    End Sub

    ''' <summary>
    ''' Appends a value to a dotted path. An empty accumulator yields just the value, so "" plus 3
    ''' gives "3", and "3" plus 1 gives "3.1".
    ''' </summary>
    Private Function funConfiguraNivel(ByVal parValor As String, ByVal prDados As String) As String
        If prDados = "" Then
            funConfiguraNivel = parValor
        Else
            funConfiguraNivel = prDados & "." & parValor
        End If
    End Function
End Class
