' Prints a payroll report in which verba totals are grouped by organizational level, and manages
' the form's filter fields. Two level-indexed arrays, locTabNiveis and LocVerbasNivel, hold the
' shared state. Inicializar_Array_De_Niveis fills or clears a level's slot from the current
' snpControleQuebra record and zeroes its counters and values. Imprimir_Totais_Por_Nivel later
' reads that same slot back to print a total heading and one line per non-zero cell. The
' calculation-type field and the date field each reload the cboSqCalculo list of calculation
' sequences, and ProcuraOrganogramaPrincipal reads the company's organogram code from the Empresa
' table.
Imports GP.DAO.SQLServerCE
Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports VBLibrary

Imports VB6 = VBLibrary.VB6

Partial Public Class frmEmissaoFichaPorVerba
    Inherits frmBase

    ''' <summary>
    ''' Prints the totals block for one level: a "Total &lt;name&gt; (&lt;count&gt;)" heading, then
    ''' a line for each non-zero cell of LocVerbasNivel at that level. When
    ''' chkSomarFormadorascomRetificacao is unchecked, it also prints separate lines for
    ''' retifications 1 and 2. It prints nothing when the level is deeper than nrNivelTotalizacao or
    ''' has no records read.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(Nivel As Short)

        Dim LoclinTotal As String = ""
        Dim LoclinTotalTexto As String = ""
        Dim LoclinTotalComplemento As String = ""
        Dim linTotal As String

        Dim LoclnIndice As Short
        Dim LocclIndice As Short
        Dim LocWIndex As Short
        Dim LocWIndexAnterior As Short

        ' This only ever sets the page-break flag; it never clears it. The flag is set when the
        ' current break record's level is at or above the configured jump level and no page jump
        ' has happened yet.
        If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And (Not glbSaltouPagina) Then
            locSaltarDePagina = True
        End If


        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            'se reglidos zerado, sai do procedimento.
            If locTabNiveis(Nivel).reglidos = 0 Then
                Exit Sub
            End If

            locImprimeCabecalho = True
            LoclinTotal = ""
            LoclinTotalTexto = ""
            LoclinTotalComplemento = ""
            ' A pending blank separator line is printed once, and then the flag is cleared.
            If locImprimeTotal Then
                linTotal = ""
                supImprimeLinha(linTotal, "")
                locImprimeTotal = False
            End If
            ' The label is the part of nome after its first "-". For nome "01.02-Financeiro",
            ' InStr gives 6 and Len gives 16, so Mid(nome, 7, 10) returns "Financeiro". With
            ' reglidos 12 the label is "Total Financeiro (12)". If nome has no "-", InStr is 0 and
            ' the whole name is used.
            LoclinTotal = "Total " & Mid(locTabNiveis(Nivel).nome, InStr(locTabNiveis(Nivel).nome, "-") + 1, VB6Methods.Len6(locTabNiveis(Nivel).nome) - InStr(locTabNiveis(Nivel).nome, "-")) & " (" & locTabNiveis(Nivel).reglidos & ")"

            'imprimiu Total pela primeira vez
            If locImprimiuTotal = 0 Then
                linTotal = ""
                supImprimeLinha(linTotal, "")
            End If
            supImprimeLinha(LoclinTotal, "")
            locImprimiuTotal = True
            ' Drops an empty trailing entry from locVerbas so the name check below looks at the
            ' last filled entry. The upper bound is never reduced below 1.
            If VB6ArrayMethods.UBound6(locVerbas, 1) > 1 And locVerbas(VB6ArrayMethods.UBound6(locVerbas, 1)).campo1 = "" Then
                ReDim Preserve locVerbas(VB6ArrayMethods.UBound6(locVerbas, 1) - 1)
            End If


            ' Walks every cell of this level's slice in all three inner dimensions. Cells whose
            ' vlVerba is zero print no lines at all, including no retification lines.
            For LoclnIndice = 0 To VB6ArrayMethods.UBound6(LocVerbasNivel, 2)
                For LocclIndice = 0 To VB6ArrayMethods.UBound6(LocVerbasNivel, 3)
                    For LocWIndex = 0 To VB6ArrayMethods.UBound6(LocVerbasNivel, 4)
                        If LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlVerba <> 0 Then
                            'imprimi o nome da verba
                            If VB6ArrayMethods.UBound6(locVerbas, 1) > 0 And locVerbas(VB6ArrayMethods.UBound6(locVerbas, 1)).campo1 <> "" Then
                                If LoclinTotalTexto <> VB6Methods.Format6(LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).cdverba, "0000", 0, 0) & "-" & LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).dsVerba Then
                                    supMontaLinha(LoclinTotal, VB6Methods.Format6(LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).cdverba, "0000", 0, 0) & "-" & LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).dsVerba, 55, "E", 18)
                                    LoclinTotalTexto = VB6Methods.Format6(LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).cdverba, "0000", 0, 0) & "-" & LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).dsVerba
                                End If
                            End If

                            ' The complement column is filled only when its value differs from the
                            ' one last placed on a line.
                            If LoclinTotalComplemento <> LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlComplemento.Value Then
                                supMontaLinha(LoclinTotal, LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlComplemento.Value, 8, "E", 90)
                                LoclinTotalComplemento = LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlComplemento.Value
                            End If


                            ' The inner index is written only when it changes from the previous
                            ' cell's index.
                            If LocWIndexAnterior <> LocWIndex Then
                                supMontaLinha(LoclinTotal, VB6Methods.Format6(CStr(LocWIndex), "##", 0, 0), 5, "E", 98)
                                LocWIndexAnterior = LocWIndex
                            End If


                            ' Negative totals are printed as their absolute value, so the sign is
                            ' lost. For example, -1234.5 prints as "1,234.50", the same as
                            ' +1234.5.
                            If LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlVerba > 0 Then
                                supMontaLinha(LoclinTotal, VB6Methods.Format6(funFormataValor(LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlVerba, 2), "###,##0.00", 0, 0), 15, "D", 117)
                            Else
                                supMontaLinha(LoclinTotal, VB6Methods.Format6(funFormataValor(LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlVerba * -1, 2), "###,##0.00", 0, 0), 15, "D", 117)
                            End If
                            supImprimeLinha(LoclinTotal, "")
                            ' When the checkbox is checked, retification values are not printed as
                            ' separate lines here.
                            If chkSomarFormadorascomRetificacao.Value = VBRUN.CheckBoxConstants.vbUnchecked Then

                                'TOTAL RETIFICACAO 1
                                If LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlRetificacao(1) > 0 Then
                                    ' A retification 1 line carries its value in the amount field
                                    ' and the marker "C", and it repeats the name and complement
                                    ' columns when these have changed.
                                    supMontaLinha(LoclinTotal, VB6Methods.Format6(funFormataValor(LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlRetificacao(1), 2), "###,##0.00", 0, 0), 15, "D", 117)

                                    'imprimi o nome da verba
                                    If LoclinTotalTexto <> VB6Methods.Format6(LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).cdverba, "0000", 0, 0) & "-" & LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).dsVerba Then
                                        supMontaLinha(LoclinTotal, VB6Methods.Format6(LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).cdverba, "0000", 0, 0) & "-" & LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).dsVerba, 55, "E", 18)
                                        LoclinTotalTexto = VB6Methods.Format6(LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).cdverba, "0000", 0, 0) & "-" & LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).dsVerba
                                    End If

                                    If LoclinTotalComplemento <> LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlComplemento.Value Then
                                        supMontaLinha(LoclinTotal, LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlComplemento.Value, 8, "E", 90)
                                        LoclinTotalComplemento = LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlComplemento.Value
                                    End If

                                    supMontaLinha(LoclinTotal, "C", 1, "E", 104)
                                    supImprimeLinha(LoclinTotal, "")
                                End If

                                'TOTAL RETIFICACAO 2
                                If LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlRetificacao(2) > 0 Then
                                    ' A retification 2 line is built the same way as a
                                    ' retification 1 line, but it uses the marker "D" and places
                                    ' its value at 115 instead of 117.
                                    supMontaLinha(LoclinTotal, VB6Methods.Format6(funFormataValor(LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlRetificacao(2), 2), "###,##0.00", 0, 0), 15, "D", 115)

                                    'imprimi o nome da verba
                                    If LoclinTotalTexto <> VB6Methods.Format6(LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).cdverba, "0000", 0, 0) & "-" & LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).dsVerba Then
                                        supMontaLinha(LoclinTotal, VB6Methods.Format6(LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).cdverba, "0000", 0, 0) & "-" & LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).dsVerba, 55, "E", 18)
                                        LoclinTotalTexto = VB6Methods.Format6(LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).cdverba, "0000", 0, 0) & "-" & LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).dsVerba
                                    End If

                                    If LoclinTotalComplemento <> LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlComplemento.Value Then
                                        supMontaLinha(LoclinTotal, LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlComplemento.Value, 8, "E", 90)
                                        LoclinTotalComplemento = LocVerbasNivel(Nivel, LoclnIndice, LocclIndice, LocWIndex).vlComplemento.Value
                                    End If

                                    supMontaLinha(LoclinTotal, "D", 1, "E", 104)
                                    supImprimeLinha(LoclinTotal, "")
                                End If

                            End If

                        End If
                    Next
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Grows locVerbas by one entry and makes the grid's row count equal to the new upper bound.
    ''' The grid is cleared first only when the array's upper bound is 0. For example, an upper
    ''' bound of 0 leads to Clear, then ReDim to 1, then Rows = 1.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        If VB6ArrayMethods.UBound6(locVerbas, 1) = 0 Then
            trgVerbas.Clear()
        End If
        ReDim Preserve locVerbas(VB6ArrayMethods.UBound6(locVerbas, 1) + 1)
        trgVerbas.Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
        trgVerbas.Refresh(0)
    End Sub

    ''' <summary>
    ''' Prepares one level slot. When ZeraNivel is non-zero, the level's identity is blanked. When
    ''' it is zero, the slot takes the lotação from the current snpControleQuebra record. In both
    ''' cases reglidos, ValAtu and the verba and retification values of every cell are zeroed;
    ''' vlComplemento is left unchanged.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(Nivel As Short, ZeraNivel As Short)
        Dim LnIndice As Short
        Dim ClIndice As Short
        Dim WIndex As Short

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            ' nome is built as "<masked code>-<name>", and Imprimir_Totais_Por_Nivel later splits
            ' it at the first "-" to build the total label.
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If

        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).reglidos = 0
        For LnIndice = 0 To VB6ArrayMethods.UBound6(LocVerbasNivel, 2)
            For ClIndice = 0 To VB6ArrayMethods.UBound6(LocVerbasNivel, 3)
                For WIndex = 0 To VB6ArrayMethods.UBound6(LocVerbasNivel, 4)
                    LocVerbasNivel(Nivel, LnIndice, ClIndice, WIndex).vlVerba = 0
                    LocVerbasNivel(Nivel, LnIndice, ClIndice, WIndex).vlRetificacao(1) = 0
                    LocVerbasNivel(Nivel, LnIndice, ClIndice, WIndex).vlRetificacao(2) = 0
                Next WIndex
            Next ClIndice
        Next LnIndice
    End Sub

    ''' <summary>
    ''' Resets the report options and running totals. The calculation type is cleared only while its
    ''' field is enabled, so a type locked by the Enter handler is kept.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            If mskcdTipoCalculo.Enabled Then
                mskcdTipoCalculo.Clear()
            End If
            chkTotalizar.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkQuebrarPorVerba.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkSomarFormadorascomRetificacao.Value = VBRUN.CheckBoxConstants.vbUnchecked
            locTotalHoras = 0
            locTotalValor = 0
            locTotalValorFormadora = 0
            LoctpReferencia = ""
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When GlbcdResumoVerba is positive, the field is disabled and TAB moves focus past it. The
    ''' sequence list is emptied on each entry and reloaded in the Leave handler.
    ''' </summary>
    Private Sub mskcdTipoCalculo_Enter() Handles mskcdTipoCalculo.Enter
        Try
            If GlbcdResumoVerba > 0 Then
                mskcdTipoCalculo.Enabled = False
                modRotinas.SendKeys("{TAB}", False)
            End If
            cboSqCalculo.Clear()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskcdTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdTipoCalculo.KeyDown
        Try
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty value or "0" is normalized to "0", which means all calculation types. Any other
    ''' value must have a description in TipoCalculo; otherwise a message is shown, focus returns to
    ''' the field, and the sequence list is not reloaded.
    ''' </summary>
    Private Sub mskcdTipoCalculo_Leave() Handles mskcdTipoCalculo.Leave
        Try
            If Not supValidaCampo(mskcdTipoCalculo) Then
                Exit Sub
            End If
            If mskcdTipoCalculo.Text = "" Or mskcdTipoCalculo.Text = "0" Then
                mskcdTipoCalculo.Text = "0"
                mskcdTipoCalculo.Description = "Todos os Tipos de Cálculo"
            Else
                mskcdTipoCalculo.Description = modComum.BuscaDescricao("TipoCalculo", mskcdTipoCalculo.Text, "cdTipoCalculo", "dsTipoCalculo", "")
                If Trim(mskcdTipoCalculo.Description) = "" Then
                    supSMsgBox("Tipo de cálculo inválido.", 48)
                    supVoltaCampo(mskcdTipoCalculo)
                    Exit Sub
                End If
            End If
            cboSqCalculoCarregarTabela(cboSqCalculo, CShort(Val(mskcdTipoCalculo.Text)), mskDtAte.FormattedText)
            ' The "Todas" item with data -1 is added and selected only when there is more than one
            ' sequence. For example, two sequences give three items, and index 2 is selected.
            If cboSqCalculo.ListCount > 1 Then
                cboSqCalculo.AddItem("Todas", -1)
                cboSqCalculo.ListIndex = cboSqCalculo.ListCount - 1
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' locDt records whether the date is usable. For the month/year mask, the value is tested by
    ''' prefixing a day of "01/". An empty mask counts as invalid, and any other mask is accepted
    ''' without a check. The sequence list is reloaded only when the date is valid.
    ''' </summary>
    Private Sub mskDtAte_Change() Handles mskDtAte.Change
        Try
            locDt = True
            If mskDtAte.Mask = "MM/YYYY" Then
                If Not VB6Methods.IsDate6("01/" & mskDtAte.FormattedText) Then
                    locDt = False
                    Exit Sub
                End If
            ElseIf mskDtAte.Mask = "" Then
                locDt = False
                Exit Sub
            End If

            If locDt Then
                cboSqCalculo.ListIndex = -1
                cboSqCalculo.Clear()
                cboSqCalculo.Refresh()
                ' The code is resolved before the sequence list is reloaded with that type and the
                ' new date.
                cboTpCalculoApurarCodigo(mskcdTipoCalculo.Text, CShort(Val(mskcdTipoCalculo.Text)))
                cboSqCalculoCarregarTabela(cboSqCalculo, CShort(Val(mskcdTipoCalculo.Text)), mskDtAte.FormattedText)
                cboSqCalculo.Refresh()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns cdOrganograma from the first row of Empresa. It returns 0 when the query fails or
    ''' returns no rows, and it overwrites the shared glbSQL and snpEmpresa.
    ''' </summary>
    Private Function ProcuraOrganogramaPrincipal() As Short
        glbSQL = "SELECT * from Empresa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpEmpresa) Then
            ProcuraOrganogramaPrincipal = 0
            Exit Function
        End If
        ProcuraOrganogramaPrincipal = If(snpEmpresa.EOF, 0, snpEmpresa("cdOrganograma").Value)
    End Function

End Class
