' Resets the filters of a budget detail report, keeps the month and level spinners in range,
' passes extra toolbar events on, and prints order and unit subtotal lines. The subtotal routines
' share a 132-column line buffer (locLinha) and read amount accumulators held in class fields. A
' zero total prints a blank column rather than "0,00".
Imports VB = Microsoft.VisualBasic
Imports VBA = Microsoft.VisualBasic.Strings
Imports VB6 = VBLibrary
Imports SULib = SULibrary.modSULIB
Imports SUPrint = SULibrary.modSUPRINT

Partial Public Class frmDetalheOrcBalanco
    Inherits SUControls.SUForm
    '21728 - 19/02/2013

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' A permission of 9999 takes the creation UG; any other value is the user's own UG.
        ' Format6 pads to four digits, so 12 becomes "0012".
        If modConstantesGerais.glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6.VB6Methods.Format6(modConstantesGerais.glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = modConstantesGerais.glbdsUGCriacao
        Else
            mskcdUG.Text = VB6.VB6Methods.Format6(modConstantesGerais.glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = modConstantesGerais.glbdsPermissaoUG
        End If
        ' The group is loaded from the UG just placed in the field, so it must follow the branch
        ' above.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
        ' The final month defaults to the movement date's month. The caption pairs its name with
        ' that date's year, not with the typed month's year.
        mskdtMesFinal.Text = Month(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
        mskcdOrgao.Text = "99"
        ' The "all" codes follow the mask width. Unit: 2 gives 99, otherwise 999. Department: 2
        ' gives 99, 3 gives 999, anything else 9999.
        mskcdUnidade.Text = IIf(modConstantesGerais.glbTamMascaraUnidade = 2, 99, 999)
        mskcdDepartamento.Text = IIf(modConstantesGerais.glbTamMascaraDepartamento = 2, 99, IIf(modConstantesGerais.glbTamMascaraDepartamento = 3, 999, 9999))
        mskcdOrgao.Description = "99 - Todos"
        mskcdUnidade.Description = IIf(modConstantesGerais.glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas")
        mskcdDepartamento.Description = IIf(modConstantesGerais.glbTamMascaraDepartamento = 2, "99 - Todos", IIf(modConstantesGerais.glbTamMascaraDepartamento = 3, "999 - Todos", "9999 - Todos"))
        mskcdUnidade.Enabled = True
        ' Only enables the department field. If departments are not used, it keeps whatever
        ' enabled state it already had.
        If modConstantesGerais.glbUsaDepartamento = True Then
            mskcdDepartamento.Enabled = True
        End If
        fraOrgaoUnidade.Enabled = True
        locTotalUnidade = 0
        locTotalDepartamento = False
        ' Before 2002 the level is fixed at 7 and its controls are hidden. From 2002 on it
        ' defaults to 4.
        If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) < 2002 Then
            lblNivel.Visible = False
            mskcdNivel.Text = 7
            mskcdNivel.Visible = False
            spnNivel.Visible = False
        Else
            mskcdNivel.Text = 4
        End If
        'REQ 22483 INICIO

        '21728 - 19/02/2013
        loccdRelatorio = 129
        locdsTitulo1 = "Detalhamento do Programa de Trabalho"
        locdsTitulo2 = ""
        'REQ 22483 FIM
        mskNrPaginaInicial.Text = "1"
        'REQ 22483 INICIO
        sbbButtonBar.ButtonEnabled("Imprime") = True
        'REQ 22483 FIM
        SULib.supVoltaCampo(optOpcao.Item(0))
    End Sub

    ''' <summary>
    ''' Only "Configura" is handled; any other event name falls through silently. Exceptions are
    ''' shown as a translated message with style 16.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            'INCLUSAO REQ 22483 INICIO
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select
            'INCLUSAO REQ 22483 FIM
        Catch excExcecao As System.Exception
            SULib.supSMsgBox(SULib.supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick
        ' Keeps the month within 1 to 12. For example, 15 becomes 12, 5 becomes 4, and 1 stays 1.
        If Val(mskdtMesFinal.Text) > 12 Then
            mskdtMesFinal.Text = "12"
        Else
            If Val(mskdtMesFinal.Text) > 1 Then
                mskdtMesFinal.Text = Val(mskdtMesFinal.Text) - 1
            End If
        End If
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
    End Sub

    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick
        ' Going up stops at 12. A value below 1 is not raised here.
        If Val(mskdtMesFinal.Text) < 12 Then
            mskdtMesFinal.Text = Val(mskdtMesFinal.Text) + 1
        End If
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
    End Sub

    Private Sub spnNivel_DownClick() Handles spnNivel.DownClick
        ' Keeps the level within 2 to 7. For example, 9 becomes 7, 4 becomes 3, and 2 stays 2.
        If Val(mskcdNivel.Text) > 7 Then
            mskcdNivel.Text = "7"
        Else
            If Val(mskcdNivel.Text) > 2 Then
                mskcdNivel.Text = Val(mskcdNivel.Text) - 1
            End If
        End If
        SULib.supVoltaCampo(mskcdNivel)
    End Sub

    Private Sub spnNivel_UpClick() Handles spnNivel.UpClick
        If Val(mskcdNivel.Text) < 7 Then
            mskcdNivel.Text = Val(mskcdNivel.Text) + 1
        End If
        SULib.supVoltaCampo(mskcdNivel)
    End Sub

    '10/12/2012
    Private Sub TotalOrgao()
        ' If the previous line forced a page break, the header is printed again before the total.
        If SUPrint.glbSaltouPagina Then
            ImprimeCabecalho()
        End If
        SUPrint.supImprimeLinha(Space(1), "")
        ' The buffer is rebuilt blank for each total. The label goes at column 25, and amounts go
        ' in 19-character fields at columns 63, 87 and 111.
        locLinha = VB6.VB6Methods.String6(132, " ")
        SUPrint.supMontaLinha(locLinha, "Total Órgão      ", 20, "E", 25)
        ' A non-zero amount converts to True, so a zero total leaves its column blank.
        If locOrgaoCorrentes Then
            SUPrint.supMontaLinha(locLinha, VB6.VB6Methods.Format6(locOrgaoCorrentes, "####,###,###,##0.00", 0, 0), 19, "D", 63)
        End If
        If locOrgaoCapital Then
            SUPrint.supMontaLinha(locLinha, VB6.VB6Methods.Format6(locOrgaoCapital, "####,###,###,##0.00", 0, 0), 19, "D", 87)
        End If
        ' The row total is current plus capital; for example, 1000.50 + 200 prints 1,200.50 at
        ' column 111.
        locVlCalculo = locOrgaoCorrentes + locOrgaoCapital
        If locVlCalculo Then
            SUPrint.supMontaLinha(locLinha, VB6.VB6Methods.Format6(locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 111)
        End If
        SUPrint.supImprimeLinha(locLinha, "")
    End Sub

    '10/12/2012
    Private Sub TotalUnidade()
        ' Same layout as the order total, but it uses the unit accumulators and a 26-character
        ' label.
        If SUPrint.glbSaltouPagina Then
            ImprimeCabecalho()
        End If
        SUPrint.supImprimeLinha(Space(1), "")
        locLinha = VB6.VB6Methods.String6(132, " ")
        SUPrint.supMontaLinha(locLinha, "Total Unidade Orçamentária", 26, "E", 25)
        If locUnidadeCorrentes Then
            SUPrint.supMontaLinha(locLinha, VB6.VB6Methods.Format6(locUnidadeCorrentes, "####,###,###,##0.00", 0, 0), 19, "D", 63)
        End If
        If locUnidadeCapital Then
            SUPrint.supMontaLinha(locLinha, VB6.VB6Methods.Format6(locUnidadeCapital, "####,###,###,##0.00", 0, 0), 19, "D", 87)
        End If
        ' A zero sum is skipped here as well, so a unit with no amounts prints only its label.
        locVlCalculo = locUnidadeCorrentes + locUnidadeCapital
        If locVlCalculo Then
            SUPrint.supMontaLinha(locLinha, VB6.VB6Methods.Format6(locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 111)
        End If
        SUPrint.supImprimeLinha(locLinha, "")
    End Sub

End Class
