' Restores the expense listing form's filters to defaults and handles its toolbar extras and month
' spinner. The clear handler fills the management unit from the user's permission and reads that
' unit's group record. It then sets the current movement month and "all" codes sized to each mask
' width, selects report 43 with its title, and resets the resource, application and option
' controls before enabling printing. The spinner handlers keep the month between 1 and 12 and
' rebuild its "month/year" label from the movement date's year.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN.CheckBoxConstants

Partial Public Class frmRelacaoDespesa
    Inherits SUControls.SUForm

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        'Especifico para existência do DoEvents6
        DoEvents6()

        ' Permission 9999 takes the creation unit; any other value is itself the unit code, padded
        ' to four digits, e.g. 12 becomes "0012".
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format6(glbCdUgCriacao, "0000")
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = Format6(glbPermissaoUG, "0000")
            mskcdUG.Description = glbdsPermissaoUG
        End If
        ' CInt turns the padded text back into the number, e.g. "0012" gives 12, before the group
        ' record is read for every group type.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
        With Me
            ' The month number goes into the mask; the next line builds "month name de year" from
            ' that same text.
            .mskDtMes.Text = Month(VariaveisGlobais.glbDtMovimento)
            locExercicio = modCalendario.funMesExtenso(CShort(Val(.mskDtMes.Text))) & " de " & Year(VariaveisGlobais.glbDtMovimento)

            .mskcdOrgao.Text = "99"
            ' The "all" code matches the mask width: 99 for two digits, 999 otherwise; departments
            ' add 9999 for any width other than 2 or 3.
            .mskCdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999)

            If glbUsaDepartamento Then
                .mskcdDepartamento.Text = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))
            End If

            .lblDsMesExtenso.Caption = Trim(modCalendario.funMesExtenso(CShort(Val(.mskDtMes.Text)))) & "/" & Year(VariaveisGlobais.glbDtMovimento)
            .lblDsOrgao.Caption = "99 - Todos"

            .lblDsUnidade.Caption = If(glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas")

            If glbUsaDepartamento Then
                .lbldsDepartamento.Caption = If(glbTamMascaraDepartamento = 2, "99 - Todas", If(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas"))
            End If

            .chkDespesaReservada.Value = vbChecked

            .chkFuncional.Value = vbChecked
            .fraOrgaoUnidade.Enabled = True
            loccdRelatorio = 43
            locdsTitulo1 = "Relação da Despesa"
            locdsTitulo2 = ""
            ' The enabled state is taken from the checkbox before it is unchecked below, so it
            ' reflects the box's previous value.
            .mskcdFonteRecurso.Enabled = (.chkListaFonteRecurso.Value = vbChecked)
            .mskcdFonteRecurso.Text = locTodasFonteRecurso
            .mskcdFonteRecurso.Description = "Todas"
            .chkListaFonteRecurso.Value = vbUnchecked

            optOpcao(0).Value = False
            optOpcao(1).Value = False
            optOpcao(0).Enabled = False
            optOpcao(1).Enabled = False
            ' Application code fields are reset to "all" and locked only when an application mode
            ' is in use.
            If glbidUtilizaAplicacao <> enuidAplicacao.Nenhuma Then
                .chkListaCodigoAplicacao.Value = vbUnchecked
                subAtribuiTodosParaCdAplicacao(.mskcdAplicacao, .lblTexto, True, locCodigoAplicacao)
                .chkListaCodigoAplicacao.Enabled = False
                .mskcdAplicacao.Enabled = False
            End If
        End With

        chksemMovimento.Value = vbUnchecked
        ' The no-movement box starts checked only when the secondary mode is active.
        If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria Then
            chksemMovimento.Value = vbChecked
        End If

        sbbButtonBar.ButtonEnabled("Imprime") = True

        supVoltaCampo(mskcdUG)
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            Select Case parEvento

                ' Only "Configura" is acted on; other event names fall through, and errors show a
                ' translated message with style 16.
                Case "Configura" : cmdConfigura_Click()

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick
        With Me
            ' Values above 12 snap to 12, and only values above 1 decrement, e.g. 5 becomes 4
            ' while 1 stays 1.
            If Val(.mskDtMes.Text) > 12 Then
                .mskDtMes.Text = "12"
            ElseIf Val(.mskDtMes.Text) > 1 Then
                .mskDtMes.Text = Val(.mskDtMes.Text) - 1
            End If
            .lblDsMesExtenso.Caption = Trim(modCalendario.funMesExtenso(CShort(Val(.mskDtMes.Text)))) & "/" & Year(VariaveisGlobais.glbDtMovimento)
        End With
    End Sub

    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick
        With Me
            ' Only values below 12 increment, e.g. 11 becomes 12 while 12 stays; there is no lower
            ' clamp here.
            If Val(.mskDtMes.Text) < 12 Then
                .mskDtMes.Text = Val(.mskDtMes.Text) + 1
            End If
            .lblDsMesExtenso.Caption = Trim(modCalendario.funMesExtenso(CShort(Val(.mskDtMes.Text)))) & "/" & Year(VariaveisGlobais.glbDtMovimento)
        End With
    End Sub


End Class
