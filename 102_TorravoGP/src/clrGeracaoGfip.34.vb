' Handles field entry for the collection code and the FGTS and social security collection dates on
' the GFIP generation form. When the code field loses focus, its value is checked against the
' Recolhimento table through MoveRecolhimento. The code then sets locGeraTomador, clears or
' presets the FGTS, social security and 13th-competence controls, and shows or hides the Seleciona
' button. The date handlers read the combo indexes and the 13th-competence checkbox that this code
' handler has already adjusted, so the code must be entered first. Errors in every handler go to
' supTrataErro.
Imports VBLibrary
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Looks up the description for the typed code and stores it in the field's Description, which
    ''' mskCdRecolhimento_Leave tests for emptiness. A non-numeric entry becomes 0 through Val. If
    ''' supCreateRecordset does not return 0, Description keeps its previous value.
    ''' </summary>
    Private Sub MoveRecolhimento()
        glbSQL = "SELECT TOP 1 * FROM Recolhimento WHERE CdRecolhimento =" & Val(MskCdRecolhimento.Text)
        Dim RsRecolhimento As VBLibrary.DAORecordset
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CConsulta, glbPlataforma, RsRecolhimento) = 0 Then
            If Not RsRecolhimento.EOF Then
                ' A matching row supplies the description. An empty result blanks Description so
                ' the caller treats the code as unregistered.
                MskCdRecolhimento.Description = RsRecolhimento("DsRecolhimento").Value
            Else
                MskCdRecolhimento.Description = ""
            End If
            RsRecolhimento.Close()
        End If
    End Sub

    Sub mskCdRecolhimento_Enter()
        Try

            ' Only an empty field gets the default, so a code the user has already typed is kept.
            If MskCdRecolhimento.Text = "" Then
                MskCdRecolhimento.Text = "115"
            End If

        Catch ex As System.Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Sub mskCdRecolhimento_Leave()
        Try
            If Not supValidaCampo(MskCdRecolhimento) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(MskCdRecolhimento) Then
                Exit Sub
            End If
            ' Must run before the emptiness check below, because that check relies on the
            ' Description this call sets.
            Call MoveRecolhimento()
            If MskCdRecolhimento.Description = "" Then
                supSMsgBox("Recolhimento não cadastrado!", vbExclamation)
                supVoltaCampo(MskCdRecolhimento)
                Exit Sub
            End If
            ' 906 may exist in the table but is still refused here, and focus goes back to the
            ' code field.
            If Val(MskCdRecolhimento.Text) = 906 Then
                supSMsgBox("Recolhimento não disponivel no momento!", vbExclamation)
                supVoltaCampo(MskCdRecolhimento)
                Exit Sub
            End If

            ' For example, 130 or 908 sets locGeraTomador to True, while 115 sets it to False.
            Select Case Val(MskCdRecolhimento.Text)
                Case 130, 150, 155, 317, 337, 608, 907, 908, 909, 910, 911
                    locGeraTomador = True
                Case Else
                    locGeraTomador = False
            End Select

            ' These codes carry no FGTS data, so the FGTS combo, the FGTS date and the installment
            ' combo are reset.
            Select Case Val(MskCdRecolhimento.Text)
                Case 903, 904, 905, 907, 908, 909, 910, 911
                    CboInRecolhimentoFgts.ListIndex = -1
                    MskDtRecFGTS.Clear()
                    cboInParcelamento.ListIndex = -1
            End Select

            Select Case Val(MskCdRecolhimento.Text)
                Case 145, 345, 640
                    CboinRecolhimentoPrevSocial.ListIndex = 1
            End Select


            ' For example, code 130 unchecks and disables the 13th-competence box. Code 115 leaves
            ' the box's value unchanged but enables it.
            If Val(MskCdRecolhimento.Text) = 130 Or Val(MskCdRecolhimento.Text) = 145 Or Val(MskCdRecolhimento.Text) = 307 Or _
               Val(MskCdRecolhimento.Text) = 337 Or Val(MskCdRecolhimento.Text) = 345 Or Val(MskCdRecolhimento.Text) = 640 Or _
               Val(MskCdRecolhimento.Text) = 650 Or Val(MskCdRecolhimento.Text) = 660 Or Val(MskCdRecolhimento.Text) = 904 Or _
               Val(MskCdRecolhimento.Text) = 909 Or Val(MskCdRecolhimento.Text) = 911 Then
                chkCompetencia13.Value = 0
                chkCompetencia13.Enabled = False
            Else
                chkCompetencia13.Enabled = True
            End If

            Select Case Val(MskCdRecolhimento.Text)
                Case 307, 317, 327, 337, 345, 418
                    sbbButtonBar.Buttons("Seleciona").Visible = True
                Case Else
                    sbbButtonBar.Buttons("Seleciona").Visible = False
            End Select

            ' Locking the code field means the settings above stay consistent with it while the
            ' rest of the form is filled.
            MskCdRecolhimento.Enabled = False
            supVoltaCampo(mskdtCompetencia)
        Catch ex As System.Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Sub MskDtRecFGTS_Enter()

        Try
            ' ListIndex 0 skips the FGTS date and moves focus to the social security combo.
            If CboInRecolhimentoFgts.ListIndex + 1 = 1 Then
                supVoltaCampo(CboinRecolhimentoPrevSocial)
            Else
                ' Repeats the reset done when leaving the code field, in case the FGTS controls
                ' were changed afterwards.
                Select Case Val(MskCdRecolhimento.Text)
                    Case 903, 904, 905, 907, 908, 909, 910, 911
                        CboInRecolhimentoFgts.ListIndex = -1
                        MskDtRecFGTS.Clear()
                        cboInParcelamento.ListIndex = -1
                        supVoltaCampo(CboinRecolhimentoPrevSocial)
                        Exit Sub
                End Select

                ' The date defaults to today only when FGTS ListIndex is 1 and the field is empty.
                If MskDtRecFGTS.Text = "" And CboInRecolhimentoFgts.ListIndex = 1 Then
                    MskDtRecFGTS.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
                End If

            End If
        Catch ex As System.Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Sub MskDtRecFGTS_Leave()

        Try
            If Not supValidaCampo(MskDtRecFGTS) Then
                Exit Sub
            End If
            ' An empty mask shows as "  /  /    ", so both forms count as no date entered and skip
            ' the consistency check.
            If MskDtRecFGTS.Text = "" Or MskDtRecFGTS.Text = "  /  /    " Then
                Exit Sub
            End If
            ' Runs the record 00 consistency check for this field by name.
            If LocTemErro = ConsisteDadosRegistro00("MskDtRecFgts") Then
                Exit Sub
            End If
        Catch ex As System.Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Sub MskDtRecPrevSocial_Enter()
        Try
            ' With social security ListIndex 0 or 2 the date is cleared and not prefilled.
            If CboinRecolhimentoPrevSocial.ListIndex = 2 Then
                MskDtRecPrevSocial.Clear()
                Exit Sub
            ElseIf CboinRecolhimentoPrevSocial.ListIndex = 0 Or CboinRecolhimentoPrevSocial.ListIndex = 2 Then
                MskDtRecPrevSocial.Clear()
                Exit Sub
            Else
                ' With 13th competence checked, an empty date becomes 21/12 of the current year,
                ' e.g. 21/12/2024 if the current year is 2024. Otherwise an empty date becomes
                ' today's date.
                If chkCompetencia13.Value Then
                    If MskDtRecPrevSocial.Text = "" Or MskDtRecPrevSocial.Text = "  /  /    " Then
                        MskDtRecPrevSocial.Text = "21/12/" & VB6Methods.Format6(Now, "yyyy", 0, 0)
                    End If
                Else
                    If MskDtRecPrevSocial.Text = "" Or MskDtRecPrevSocial.Text = "  /  /    " Then
                        MskDtRecPrevSocial.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
                    End If
                End If
            End If

        Catch ex As System.Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Sub MskDtRecPrevSocial_Leave()

        Try
            ' Validation is skipped for ListIndex 0 or 2 only while the 13th-competence box is not
            ' checked.
            If chkCompetencia13.Value <> 1 Then
                If CboinRecolhimentoPrevSocial.ListIndex = 0 Or CboinRecolhimentoPrevSocial.ListIndex = 2 Then
                    Exit Sub
                End If
            End If
            If Not supValidaCampo(MskDtRecPrevSocial) Then
                Exit Sub
            End If
            If LocTemErro = ConsisteDadosRegistro00("MskDtRecPrevSocial") Then
                Exit Sub
            End If
        Catch ex As System.Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Branches on locGeraTomador, which mskCdRecolhimento_Leave sets from the chosen collection
    ''' code.
    ''' </summary>
    Private Sub locGeraTomador_Leave()
        Try
            If locGeraTomador Then

            Else

            End If
        Catch ex As System.Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

End Class
