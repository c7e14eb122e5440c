' Manages the report form's reset, its extra toolbar events and the spin buttons for the month
' range and the level field. The reset handler fills the UG field from global permission values,
' reloads the group record for that UG, hides and clears the period, fills "all" codes for órgão,
' unidade and departamento, and sets the report code and titles. The month spinners keep the
' initial month no later than the final one, then call PeriodoPorExtenso to refresh the
' written-out period. The level spinners step the level field within bounds.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports [Shared] = GARMETIX.Financeira.Dominio.VariaveisGlobais


Partial Public Class frmNaturezaOrgaoUnidade
    Inherits SUControls.SUForm

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            VB6Methods.DoEvents6()

            ' A permission value of 9999 makes the creation UG the default; any other value uses
            ' the permission UG itself. Both are formatted with the four-digit "0000" mask.
            If glbPermissaoUG = 9999 Then
                mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
                mskcdUG.Description = glbdsUGCriacao
            Else
                mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
                mskcdUG.Description = glbdsPermissaoUG
            End If

            ' The group code is read from the UG field just filled, so the UG must be set before
            ' the group record is loaded.
            clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text

            clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

            Me.fraPeriodo.Visible = False
            Me.mskDtMesInicial.Text = ""
            Me.mskDtMesFinal.Text = ""
            Me.lblDsMesExtenso.Caption = ""

            mskCdOrgao.Text = "99"
            ' The "all" code follows the mask width. A unidade width of 2 gives 99 and any other
            ' width gives 999. For departamento, 2 gives 99, 3 gives 999 and any other width gives
            ' 9999. The descriptions below follow the same choice.
            mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999)
            mskcdDepartamento.Text = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))
            mskCdOrgao.Description = "99 - Todos"
            mskCdUnidade.Description = If(glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas")
            mskcdDepartamento.Description = If(glbTamMascaraDepartamento = 2, "99 - Todas", If(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas"))

            locExercicio = "Exercício de " & Year([Shared].glbDtMovimento)
            Me.fraOrgaoUnidade.Enabled = True
            ' The starting level of 4 lies inside the 2 to 7 range that the level spinners step
            ' through.
            Me.mskcdNivel.Text = "4"

            Me.fra91.Visible = False
            Me.chkIntra.Value = 0

            ' The height is set before centering, so the form is centered at the reset size.
            Me.Height = 6885
            supCentralizaForm(Me)

            loccdRelatorio = 123
            locdsTitulo1 = "Natureza da Despesa Segundo as Categorias"
            locdsTitulo2 = ""

            Me.mskNrPaginaInicial.Text = "1"

            sbbButtonBar.ButtonEnabled("Imprime") = True

            Me.optOpcaoRelatorio(0).Value = True
            Me.optListar(3).Value = True

            Me.mskcdDepartamento.Enabled = False


            ' Focus goes back to the first report option that was just selected.
            supVoltaCampo(Me.optOpcaoRelatorio(0))
        Catch ex As Exception
            ' The line number is added only when Erl reports one above zero.
            supSMsgBox("O seguinte erro aconteceu na Sub: sbbButtonBar_Limpa" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical)
        End Try

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        On Error GoTo L1

        ' Errors raised while dispatching the event go to L0, which shows only the translated
        ' message.
        On Error GoTo L0

        Select Case parEvento

            ' Only "Configura" is acted on; any other event name falls through and does nothing.
            Case "Configura"
                cmdConfigura_Click()

        End Select

        Exit Sub
L0:     '* Erro previsto
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Sub

L1:     '* Erro imprevisto
        supSMsgBox("O seguinte erro aconteceu na Sub: sbbButtonBar_OutrosEventos" & vbCrLf & vbCrLf & _
                   "Parâmetro(s) da Sub:" & vbCrLf & _
                   "parEvento = " & parEvento & vbCrLf & vbCrLf & _
                   supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical)

    End Sub

    Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick
        Try
            ' Val reads a blank field as 0. A value above 12 snaps to 12, values from 2 to 12 go
            ' down by one, and 1 or less stays as it is. If the final month drops below the
            ' initial one, the initial month is pulled down too. For example, initial 5 and final
            ' 5 become 4 and 4.
            If Val(mskDtMesFinal.Text) > 12 Then
                mskDtMesFinal.Text = "12"
            ElseIf Val(mskDtMesFinal.Text) > 1 Then
                mskDtMesFinal.Text = Val(mskDtMesFinal.Text) - 1
                If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                    mskDtMesInicial.Text = mskDtMesFinal.Text
                End If
            End If

            ' The period text is rebuilt even when no month changed.
            PeriodoPorExtenso()
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: spnDtMesFinal_DownClick" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical)
        End Try

    End Sub


    Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick
        Try
            ' A blank final month (Val 0) steps up to 1. The initial month is pulled down whenever
            ' it is still above the final month.
            If Val(mskDtMesFinal.Text) < 12 Then
                mskDtMesFinal.Text = Val(mskDtMesFinal.Text) + 1
                If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                    mskDtMesInicial.Text = mskDtMesFinal.Text
                End If
            End If

            PeriodoPorExtenso()
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: spnDtMesFinal_UpClick" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical)
        End Try

    End Sub

    Private Sub spnDtMesInicial_DownClick() Handles SpndtMesInicial.DownClick
        Try
            ' This mirrors the final-month Down handler. The final month is pushed up whenever the
            ' initial month passes it.
            If Val(mskDtMesInicial.Text) > 12 Then
                mskDtMesInicial.Text = "12"
            ElseIf Val(mskDtMesInicial.Text) > 1 Then
                mskDtMesInicial.Text = Val(mskDtMesInicial.Text) - 1
                If Val(mskDtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                    mskDtMesFinal.Text = mskDtMesInicial.Text
                End If
            End If
            PeriodoPorExtenso()
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: SpndtMesInicial_DownClick" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub

    Private Sub spnDtMesInicial_UpClick() Handles SpndtMesInicial.UpClick
        Try
            ' For example, initial 6 and final 6 become 7 and 7.
            If Val(mskDtMesInicial.Text) < 12 Then
                mskDtMesInicial.Text = Val(mskDtMesInicial.Text) + 1

                If Val(mskDtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                    mskDtMesFinal.Text = mskDtMesInicial.Text
                End If
            End If
            PeriodoPorExtenso()
        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: SpndtMesInicial_UpClick" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical)
        End Try

    End Sub

    Private Sub spnNivel_DownClick() Handles spnNivel.DownClick
        Try
            ' A level above 7 snaps to 7, levels from 3 to 7 go down by one, and 2 or less stays
            ' as it is.
            If Val(mskcdNivel.Text) > 7 Then
                mskcdNivel.Text = "7"
            ElseIf Val(mskcdNivel.Text) > 2 Then
                mskcdNivel.Text = Val(mskcdNivel.Text) - 1
            End If

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: spnNivel_DownClick" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical)
        End Try

    End Sub

    Private Sub spnNivel_UpClick() Handles spnNivel.UpClick
        Try
            ' Only the upper limit of 7 is checked here, so a blank field (Val 0) steps up to 1.
            If Val(mskcdNivel.Text) < 7 Then
                mskcdNivel.Text = Val(mskcdNivel.Text) + 1
            End If

        Catch ex As Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: spnNivel_UpClick" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical)
        End Try

    End Sub

End Class
