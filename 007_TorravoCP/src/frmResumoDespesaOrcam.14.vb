' Resets the budget expense summary form to its defaults when the button bar's clear action fires,
' and routes the bar's extra "Configura" event to the configure click handler. The reset picks the
' management unit, loads that unit's group record, sets both dates to the movement date, and
' empties the fund-source grid and its buffers. It then shows or hides the grid's third column
' according to whether application codes are in use.
Partial Public Class frmResumoDespesaOrcam
    Inherits SUControls.SUForm

    '=================================================================================
    '=================================================================================

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        '------------------------------------------------------
        If glbPermissaoUG = 9999 Then
            ' When the permission value is 9999, the unit defaults to the creation unit. Otherwise
            ' it defaults to the permitted unit, padded to four digits, so 12 becomes "0012".
            Me.mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            Me.mskcdUG.Description = glbdsUGCriacao
        Else
            Me.mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            Me.mskcdUG.Description = glbdsPermissaoUG
        End If

        ' The padded text converts back to an integer, so "0012" becomes 12, before the group
        ' record is read for that unit.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        mskdtInicial.Text = VBLibrary.VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy", 0, 0)
        mskdtFinal.Text = VBLibrary.VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy", 0, 0)

        locInFonteRecurso = ""
        locInAplicacao = ""
        locQtdeFonte = 0

        chkListaEmpenhadoBruto.Value = 0
        ' This leaves a single empty element, which drops any fund sources selected earlier.
        ReDim locTypFonteRecurso(0)

        Me.trgFonteRecurso.Rows = 0
        trgFonteRecurso.Refresh(0)

        ' Only the Nao and Sim values resize the grid here. Any other value keeps the previous
        ' width and column visibility.
        If glbidUtilizaAplicacao = enuidAplicacao.Nao Then
            Me.trgFonteRecurso.ColumnVisible(2) = False
            Me.trgFonteRecurso.Width = 2200
        Else
            If glbidUtilizaAplicacao = enuidAplicacao.Sim Then
                Me.trgFonteRecurso.ColumnVisible(2) = True
                Me.trgFonteRecurso.Width = 4110
            End If
        End If

        loccdRelatorio = 118
        locdsTitulo1 = "Resumo da Despesa Orçamentária"
        locdsTitulo2 = ""

        chkListaFonteRecurso.Value = 0
        If glbidUtilizaAplicacao = 0 Then
            chkListaCodigoAplicacao.Visible = False

            Me.trgFonteRecurso.ColumnVisible(2) = False
            Me.trgFonteRecurso.Width = 2200
        Else

            Me.trgFonteRecurso.Visible = True
            chkListaCodigoAplicacao.Visible = True

            'se utiliza detalhamento da fonte então coloca 'X' no Detalhamento da Fonte.
            If glbidUtilizaAplicacao = enuidAplicacao.Detalhamento Then
                locTodosCodigoAplicacao = 999999
                chkListaCodigoAplicacao.Caption = "Por De&talhamento da Fonte"
                trgFonteRecurso.ColumnName(2) = "Detalhamento da Fonte"
            End If
        End If

        locQuebroufonte = 0

        chkListaFonteRecurso.Value = 1

        sbbButtonBar.ButtonEnabled("Imprime") = True
        mskdtMesInicial.Text = Month(glbDtMovimento)
        lbldsMesExtenso.Caption = ""
        Me.optOpcao(1).Value = True
        Call supVoltaCampo(mskcdUG)

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()

            End Select
        Catch ex As Exception
            ' A failure in the configure handler is translated and shown as a critical message box
            ' instead of propagating.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Class
