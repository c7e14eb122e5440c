' Event handlers for the branch form keep the eSocial apprentice and disability quota fields
' consistent with the choices made in their combos. Each combo item's ItemData is turned into a
' code by glfclseSocialValida.RetornaCampoItemCodigo, and that code decides which dependent fields
' are enabled or cleared. Click handlers react at once and can undo a choice when LimpaGrid
' refuses. Leave handlers validate, apply the same rules and record the accepted ListIndex in Tag,
' which later Click handlers restore. Every handler sends any exception to supTrataErro.
Imports GP.Dominio
Imports SULibrary
Imports System.Windows.Forms
Imports GP.DAO
Imports GP

Partial Public Class clrFilial
    Inherits SULibrary.SUControlador

#Region " Variáveis "

    ''' <summary>
    ''' Supplies RetornaCampoItemCodigo, which maps a combo item's ItemData to the code that each
    ''' handler below compares against.
    ''' </summary>
    Private WithEvents glfclseSocialValida As clseSocialValida

#End Region

#Region " Controles "

    Public WithEvents chkAtividadeRural As SUControls.ISUCheckBox
    Public WithEvents mskdtDesativacao As SUControls.ISUMask
    Public WithEvents chkInCentralizaRecFGTS As SUControls.ISUCheckBox

#End Region

    ''' <summary>
    ''' Applies the apprentice quota choice at once: code 1 enables the process number and the
    ''' entity combo, code 2 enables only the entity combo, and anything else tries to clear the
    ''' grid first.
    ''' </summary>
    Public Sub cboContApr_Click()

        Try

            ' ListIndex -1 (nothing chosen) and 0 (the first item) are both handled as having no
            ' quota situation.
            If cboContApr.ListIndex <= 0 Then

                ' When LimpaGrid returns False, the selection is undone by restoring the index
                ' saved in Tag by the last cboContApr_Leave, and focus goes back to the combo.
                If LimpaGrid() = False Then

                    cboContApr.ListIndex = cboContApr.Tag

                    supVoltaCampo(cboContApr)

                Else

                    mskNrProcessoAprendiz.Enabled = False

                    mskNrProcessoAprendiz.Clear()

                    cboContEntEd.Enabled = False

                    ' Unlike the Leave handler, this also deselects the entity combo, so the grid
                    ' it controls has nothing selected.
                    cboContEntEd.ListIndex = -1

                End If

            Else

                '  Situacao Aprendiz Atribuida
                If Val(glfclseSocialValida.RetornaCampoItemCodigo(cboContApr.ItemData(cboContApr.ListIndex))) = 1 Then

                    mskNrProcessoAprendiz.Enabled = True

                    cboContEntEd.Enabled = True

                    '  Situacao Aprendiz Participante
                ElseIf Val(glfclseSocialValida.RetornaCampoItemCodigo(cboContApr.ItemData(cboContApr.ListIndex))) = 2 Then

                    mskNrProcessoAprendiz.Enabled = False
                    mskNrProcessoAprendiz.Clear()

                    cboContEntEd.Enabled = True

                Else

                    If LimpaGrid() = False Then

                        cboContApr.ListIndex = cboContApr.Tag

                        supVoltaCampo(cboContApr)

                    Else

                        mskNrProcessoAprendiz.Enabled = False

                        mskNrProcessoAprendiz.Clear()

                        cboContEntEd.Enabled = False

                        cboContEntEd.ListIndex = -1

                    End If

                End If

            End If

        Catch oError As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Runs the same enabling rules as the Click handler but never calls LimpaGrid. Only at the end
    ''' does it save the accepted index in Tag.
    ''' </summary>
    Public Sub cboContApr_Leave()

        Try

            If modSULIB.supValidaCampo(cboContApr) = False Then
                Exit Sub
            End If

            ' A main branch (check box value 1) must have this combo filled; leaving it empty
            ' exits before the dependent fields are touched or Tag is updated.
            If chkFilialMatriz.Value = 1 Then
                If modSULIB.supCampoPreenchido(cboContApr) = False Then
                    Exit Sub
                End If
            End If

            If cboContApr.ListIndex <= 0 Then

                mskNrProcessoAprendiz.Enabled = False

                mskNrProcessoAprendiz.Clear()

                cboContEntEd.Enabled = False

            Else

                '  Situacao Aprendiz Atribuida
                If Val(glfclseSocialValida.RetornaCampoItemCodigo(cboContApr.ItemData(cboContApr.ListIndex))) = 1 Then

                    mskNrProcessoAprendiz.Enabled = True

                    ' For code 1 focus moves into the process number, since that field is now
                    ' needed.
                    modSULIB.supVoltaCampo(mskNrProcessoAprendiz)

                    cboContEntEd.Enabled = True

                    '  Situacao Aprendiz Participante
                ElseIf Val(glfclseSocialValida.RetornaCampoItemCodigo(cboContApr.ItemData(cboContApr.ListIndex))) = 2 Then

                    mskNrProcessoAprendiz.Enabled = False
                    mskNrProcessoAprendiz.Clear()

                    cboContEntEd.Enabled = True

                Else

                    mskNrProcessoAprendiz.Enabled = False

                    mskNrProcessoAprendiz.Clear()

                    cboContEntEd.Enabled = False

                End If

            End If

            ' Tag holds the last accepted index, and cboContApr_Click puts it back whenever a grid
            ' clear is refused.
            cboContApr.Tag() = cboContApr.ListIndex

        Catch oError As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' When an entity option whose code is "S" is chosen, the grid is loaded if it is still empty,
    ''' and the grid trigger is enabled. Any other option beyond index 0 clears the grid or reverts
    ''' the choice. Index 0 and -1 change nothing here.
    ''' </summary>
    Public Sub cboContEntEd_Click()

        Try

            If cboContEntEd.ListIndex > 0 Then

                If glfclseSocialValida.RetornaCampoItemCodigo(cboContEntEd.ItemData(cboContEntEd.ListIndex)) = "S" Then

                    ' The grid counts as empty when it has no rows, or exactly one row whose
                    ' CdEntidade is 0. This stops eSocialLeituraGrade from reloading over rows
                    ' already entered.
                    If glfGrid.Dados.Count = 0 Or (glfGrid.Dados.Count = 1 And glfGrid.Dados.Fields("CdEntidade").AsInteger = 0) Then
                        eSocialLeituraGrade()
                    End If

                    trgGrade.Enabled = True

                Else

                    If LimpaGrid() = False Then

                        cboContEntEd.ListIndex = cboContEntEd.Tag

                        supVoltaCampo(cboContEntEd)
                        Exit Sub

                    End If

                End If

            End If

        Catch oError As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Same logic as cboContEntEd_Click, except that a non-"S" choice disables the grid trigger
    ''' before clearing. It also saves the accepted index in Tag.
    ''' </summary>
    Public Sub cboContEntEd_Leave()

        Try

            If cboContEntEd.ListIndex > 0 Then

                If glfclseSocialValida.RetornaCampoItemCodigo(cboContEntEd.ItemData(cboContEntEd.ListIndex)) = "S" Then

                    If glfGrid.Dados.Count = 0 Or (glfGrid.Dados.Count = 1 And glfGrid.Dados.Fields("CdEntidade").AsInteger = 0) Then
                        eSocialLeituraGrade()
                    End If

                    trgGrade.Enabled = True

                Else

                    trgGrade.Enabled = False

                    If LimpaGrid() = False Then

                        cboContEntEd.ListIndex = cboContEntEd.Tag

                        supVoltaCampo(cboContEntEd)

                        ' Exiting here skips the Tag update, so Tag keeps the earlier accepted
                        ' index.
                        Exit Sub

                    End If

                End If

            End If

            If cboContEntEd.ListIndex > 0 Then

                ' The grid trigger state is set again from the final selection. This covers the
                ' case where LimpaGrid succeeded for a non-"S" option.
                trgGrade.Enabled = (glfclseSocialValida.RetornaCampoItemCodigo(cboContEntEd.ItemData(cboContEntEd.ListIndex)) = "S")

            End If

            cboContEntEd.Tag() = cboContEntEd.ListIndex

        Catch oError As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The disability quota combo enables its process number only for code "1", compared as text.
    ''' Any other code, index 0 or no selection clears the field and disables it.
    ''' </summary>
    Public Sub cboContPCD_Click()

        Try

            If supAmbienteDesktop() Then
                ' On the desktop the tooltip shows the full selected text, which may be wider than
                ' the combo.
                CObj(cboContPCD).ToolTipText = cboContPCD.Text
            End If

            If cboContPCD.ListIndex <= 0 Then

                mskNrProcessoDeficiente.Clear()

                mskNrProcessoDeficiente.Enabled = False

            Else

                '  Situacao Atribuida
                If glfclseSocialValida.RetornaCampoItemCodigo(cboContPCD.ItemData(cboContPCD.ListIndex)) = "1" Then

                    mskNrProcessoDeficiente.Enabled = True

                Else

                    mskNrProcessoDeficiente.Clear()

                    mskNrProcessoDeficiente.Enabled = False

                End If

            End If

        Catch oError As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub cboContPCD_Leave()

        Try

            If modSULIB.supValidaCampo(cboContPCD) = False Then
                Exit Sub
            End If

            ' A main branch must have the disability quota chosen; otherwise the dependent field
            ' is left as it was.
            If chkFilialMatriz.Value = 1 Then

                If modSULIB.supCampoPreenchido(cboContPCD) = False Then
                    Exit Sub
                End If

            End If

            If cboContPCD.ListIndex <= 0 Then

                mskNrProcessoDeficiente.Clear()

                mskNrProcessoDeficiente.Enabled = False

            Else

                '  Situacao Atribuida
                If glfclseSocialValida.RetornaCampoItemCodigo(cboContPCD.ItemData(cboContPCD.ListIndex)) = "1" Then

                    mskNrProcessoDeficiente.Enabled = True

                    ' Focus moves into the process number once code "1" makes it required.
                    supVoltaCampo(mskNrProcessoDeficiente)

                Else

                    mskNrProcessoDeficiente.Clear()

                    mskNrProcessoDeficiente.Enabled = False

                End If

            End If

        Catch oError As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub cboRegPt_Leave()

        Try

            If modSULIB.supValidaCampo(cboRegPt) = False Then
                Exit Sub
            End If

            If chkFilialMatriz.Value = 1 Then

                ' Called for its own effect; its result is not used, because no later step depends
                ' on it.
                modSULIB.supCampoPreenchido(cboRegPt)

            End If

        Catch oError As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub chkAtividadeRural_Leave()

        Try

            modSULIB.supValidaCampo(chkAtividadeRural)

        Catch oError As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub chkFilialMatriz_Leave()

        Try

            If modSULIB.supValidaCampo(chkFilialMatriz) = False Then
                Exit Sub
            End If

            ' A branch with a valid deactivation date cannot be marked as the main branch, so the
            ' user is warned and sent back to the check box. Otherwise focus goes on through
            ' PosicionaCampoTAB.
            If VBLibrary.VB6Methods.IsDate6(mskdtDesativacao.Text) And chkFilialMatriz.Value = 1 Then

                supSMsgBox("Filial Desativada não pode ser informada como Filial Matriz. ", MsgBoxStyle.Exclamation)
                supVoltaCampo(chkFilialMatriz)

            Else

                PosicionaCampoTAB()

            End If

        Catch oError As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Only the generic field validation applies; this check box has no dependent fields.
    ''' </summary>
    Public Sub chkInCentralizaRecFGTS_Leave()

        Try

            modSULIB.supValidaCampo(chkInCentralizaRecFGTS)

        Catch oError As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
