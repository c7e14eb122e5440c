' Validates the management-unit code and the month range entered on the disbursement schedule
' form. The unit field's Leave handler checks the code and sets the listing options. It also
' builds locGrupoUG, either a parenthesized list of unit codes or a single group key. The month
' fields are validated when focus leaves them. Their spin buttons share increment and decrement
' helpers that keep the initial month from passing the final month and refresh the final month's
' description.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop.Excel
Imports VB = Microsoft.VisualBasic
Imports Stimulsoft.Report
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.Widgets.Comuns

Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        Try

            If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG,
                                                                     enuTipoGrupoUnidadeGestora.Todas,
                                                                     False) = False Then Exit Sub
            ' Codes of 9000 and above show the listing frame, tick chkPorUG and reveal the fifth
            ' listing option. Lower codes hide and untick them.
            If Val(mskcdUG.Text) >= 9000 Then
                fraListar.Visible = True
                chkPorUG.Value = VBRUN.CheckBoxConstants.vbChecked
                optListar(4).Visible = True
            Else
                fraListar.Visible = False
                chkPorUG.Value = VBRUN.CheckBoxConstants.vbUnchecked
                optListar(4).Visible = False
            End If

            ' Cleared first so a value from a previously entered code cannot carry over.
            locGrupoUG = ""
            If Val(mskcdUG.Text) = 9999 Then

                ' For 9999 with institution type 1, the codes of every unit with
                ' idFormaContabilizacao 1 below 9998 are gathered into a comma list. Other
                ' institution types use glbCdug instead.
                If glbTipoInstituicao = 1 Then
                    glbSQL = "SELECT cdUnidadeGestora, dsUnidadeGestora FROM UnidadeGestora"
                    glbSQL = glbSQL & " WHERE idFormaContabilizacao = 1"
                    glbSQL = glbSQL & " AND cdUnidadeGestora < 9998"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot_MVTO, glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF = False Then
                        Do While glbSnapShot.EOF = False
                            locGrupoUG &= glbSnapShot("cdUnidadeGestora").Value & ","
                            glbSnapShot.MoveNext()
                        Loop
                    End If
                    glbSnapShot.Close()
                Else
                    locGrupoUG = glbCdug
                End If

                ' Drops one trailing comma and wraps the result, so "1,2,3," becomes "(1,2,3)".
                If Mid(locGrupoUG, VB6Methods.Len6(locGrupoUG), 1) = "," Then
                    locGrupoUG = Mid(locGrupoUG, 1, VB6Methods.Len6(locGrupoUG) - 1)
                End If
                locGrupoUG = "(" & locGrupoUG & ")"
            Else
                ' Trocado para buscar campo chave inGrupoUnidadeGestora. O campo cdUnidadeGestora não é mais única.
                '         NORMA 2013
                glbSQL = "SELECT * "
                ' Any code other than 9999 is looked up as a group code, and its
                ' inGrupoUnidadeGestora key is kept.
                glbSQL = glbSQL & " FROM GrupoUnidadeGestora "
                glbSQL = glbSQL & " WHERE cdGrupoUnidadeGestora = " & Val(mskcdUG.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot_MVTO, glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF = False Then
                    locGrupoUG = glbSnapShot("inGrupoUnidadeGestora").Value
                End If
                glbSnapShot.Close()
            End If
            ' When no group row matched, the typed code's numeric value is used as the key.
            If locGrupoUG = "" Then
                locGrupoUG = Val(mskcdUG.Text)
            End If
            ' Users whose permission is not 9999 may enter only their own unit's code. Any other
            ' code shows a message and returns focus to the field.
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    Call supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", 64)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If


        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdUG_LostFocus" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err(), True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), 16)
        End Try
    End Sub

    Private Sub mskDtMesFinal_Leave() Handles mskdtMesFinal.Leave
        If supValidaCampo(mskdtMesFinal) = False Then Exit Sub
        If supCampoPreenchido(mskdtMesFinal) = False Then Exit Sub
        ' The month must be from 1 to 12. Under options 3, 4 or 5 the final month also may not
        ' precede the initial month. A rejected value returns early, leaving the description
        ' unchanged.
        If Val(mskdtMesFinal.Text) > 12 OrElse Val(mskdtMesFinal.Text) = 0 Then
            supSMsgBox("M1604 - Mês Inválido!", 148)
            supVoltaCampo(mskdtMesFinal)
            Exit Sub
        Else

            If optOpcao(3).Value = True OrElse optOpcao(4).Value = True OrElse optOpcao(5).Value = True Then
                If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                    supSMsgBox("M1604 - Mês Inválido!", 48)
                    supVoltaCampo(mskdtMesFinal)
                    Exit Sub
                End If
            End If

        End If
        mskdtMesFinal.Description = funMesExtenso(CShort(mskdtMesFinal.Text))
    End Sub


    ''' <summary>
    ''' Raises the field by one only while it is below 12. If this leaves the final month before the
    ''' initial, the other field is copied to match. For example, initial 5 and final 5 with up on
    ''' the initial gives 6 and 6.
    ''' </summary>
    Private Sub SubIncrementarMes(parCampo As SUControls.SUMask)
        If Val(parCampo.Text) < 12 Then
            parCampo.Text = Val(parCampo.Text) + 1

            If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                If parCampo Is mskdtMesInicial Then
                    mskdtMesFinal.Text = mskdtMesInicial.Text
                Else
                    mskdtMesInicial.Text = mskdtMesFinal.Text
                End If
            End If

        End If
        mskdtMesFinal.Description = funMesExtenso(CShort(mskdtMesFinal.Text))
    End Sub

    ''' <summary>
    ''' Values above 12 snap to 12, 2 through 12 drop by one, and 1 or less stays put. For example,
    ''' final 4 and initial 4 with down on the final gives 3 and 3. The snap branch skips the
    ''' ordering check.
    ''' </summary>
    Private Sub SubDecrementarMes(parCampo As SUControls.SUMask)
        If Val(parCampo.Text) > 12 Then
            parCampo.Text = "12"
        ElseIf Val(parCampo.Text) > 1 Then
            parCampo.Text = Val(parCampo.Text) - 1

            If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                If parCampo Is mskdtMesInicial Then
                    mskdtMesFinal.Text = mskdtMesInicial.Text
                Else
                    mskdtMesInicial.Text = mskdtMesFinal.Text
                End If
            End If

        End If
        mskdtMesFinal.Description = funMesExtenso(CShort(mskdtMesFinal.Text))
    End Sub

    ''' <summary>
    ''' Each spin button passes its own month field to the shared helper, which also updates the
    ''' final month's description.
    ''' </summary>
    Private Sub SpnDtMesFinal_DownClick() Handles spnDtMesFinal.DownClick
        SubDecrementarMes(mskdtMesFinal)
    End Sub

    Private Sub SpnDtMesFinal_UpClick() Handles spnDtMesFinal.UpClick
        SubIncrementarMes(mskdtMesFinal)
    End Sub
    Private Sub SpndtMesInicial_DownClick() Handles spnDtMesInicial.DownClick
        SubDecrementarMes(mskdtMesInicial)
    End Sub

    Private Sub SpndtMesInicial_UpClick() Handles spnDtMesInicial.UpClick
        SubIncrementarMes(mskdtMesInicial)
    End Sub

End Class
