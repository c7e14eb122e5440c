' Fills the receipt form glfClrReciboConcessao for the row of GlbProgramacaoFerias selected in the
' trgDataFerias grid, and picks its source from that row's InSituacaoConcessao. For status P, F or
' C the form only mirrors values already stored in the row. For any other status the defaults come
' from the snpInstalacaoFerias recordset and are written both into the form and back into the row.
' That path also runs two queries on VerbaTipoProcesso, for process types 20 and 38, through the
' shared glbSQL and glbSnapShot. Both paths set the styles of grid columns 5 and 6, then call
' DesabilitaCamposparaFeriasIntegFolha, and recalculate balances when the row has no granted days.
Partial Public Class clrConcessaoFerias
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Takes no arguments and reads everything from shared fields. trgDataFerias.RowIndex is read
    ''' again at almost every step, so it must be a valid index into GlbProgramacaoFerias and must
    ''' not change while this runs.
    ''' </summary>
    Private Sub MostraReciboFerias()

        ' Rebuilds the change-status combo in a fixed order: blank at index 0, "Cancela" at 1,
        ' "Alterada Data" at 2. The inAlterado mapping further down assigns these indexes by
        ' number, so the AddItem order must stay as it is.
        With glfClrReciboConcessao
            ' The form is kept hidden while its controls are filled.
            .Form.Visible = False
            .cboinAlterado.Clear()
            .cboinAlterado.AddItem(" ")
            .cboinAlterado.AddItem("Cancela")
            .cboinAlterado.AddItem("Alterada Data")
            .cboinAlterado.ListIndex = 0
            ' The combo and its label are hidden here, and later steps in this routine change only
            ' ListIndex, never Visible.
            .cboinAlterado.Visible = False
            .lblinAlterado.Visible = False
        End With

        'verifica se é estagiario
        glbParametro = modComum.BuscaDescricao("VinculoEmpregaticio", modComum.BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdVinculoEmpregaticio"), "cdVinculoEmpregaticio", "tpINSS", "")
        ' glbParametro holds whatever BuscaDescricao returns for table VinculoEmpregaticio, key
        ' cdVinculoEmpregaticio and column tpINSS, using the employee's code found from
        ' LoccdMatricula and the contract in mskSqContrato. The copy in glfVinculoEmpregaticio is
        ' the value later tested against "E" and "N".
        glfVinculoEmpregaticio = glbParametro
        'Se a concessão estiver 
        'Processada
        'Fechada
        'Cancelada
        If GlbProgramacaoFerias(trgDataFerias.RowIndex).InSituacaoConcessao.Value = "P" Or GlbProgramacaoFerias(trgDataFerias.RowIndex).InSituacaoConcessao.Value = "F" Or GlbProgramacaoFerias(trgDataFerias.RowIndex).InSituacaoConcessao.Value = "C" Then
            ' This branch reads the row but never writes to it. Only status F ticks
            ' chkInFechaPeriodo, so P and C both show it cleared.
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).InSituacaoConcessao.Value = "F" Then
                glfClrReciboConcessao.chkInFechaPeriodo.Value = 1
            Else
                glfClrReciboConcessao.chkInFechaPeriodo.Value = 0
            End If
            ' The four percentages are copied to the text boxes exactly as stored in the row.
            glfClrReciboConcessao.txtVlPercTercoFerias.Text = GlbProgramacaoFerias(trgDataFerias.RowIndex).VlPercTercoFerias
            glfClrReciboConcessao.txtVlPercTercoAbono.Text = GlbProgramacaoFerias(trgDataFerias.RowIndex).vlPercTercoAbono
            glfClrReciboConcessao.txtVlPercTercoMedia.Text = GlbProgramacaoFerias(trgDataFerias.RowIndex).vlPercTercoMedia
            glfClrReciboConcessao.txtVlPerc13Salario.Text = GlbProgramacaoFerias(trgDataFerias.RowIndex).VlPerc13Salario
            ' "S" ticks and "N" clears. Any other value leaves the checkbox with whatever state it
            ' already had, because the form's checkboxes are not reset at the start.
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoFerias.Value = "S" Then
                glfClrReciboConcessao.chkInPgtoFerias.Value = 1
                ' The proportional option can be edited only when flVerbasIntRecProFolha is not
                ' MARCADO.
                If (GlbProgramacaoFerias(trgDataFerias.RowIndex).flVerbasIntRecProFolha <> MARCADO) Then
                    glfClrReciboConcessao.chkinFeriasProporcional.Enabled = True
                Else
                    glfClrReciboConcessao.chkinFeriasProporcional.Enabled = False
                End If
            ElseIf GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoFerias.Value = "N" Then
                glfClrReciboConcessao.chkInPgtoFerias.Value = 0
                glfClrReciboConcessao.chkinFeriasProporcional.Enabled = False
            End If
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoAbono.Value = "S" Then
                glfClrReciboConcessao.chkInPgtoAbono.Value = 1
            ElseIf GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoAbono.Value = "N" Then
                glfClrReciboConcessao.chkInPgtoAbono.Value = 0
            End If
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoMediaFerias.Value = "S" Then
                glfClrReciboConcessao.chkInPgtoMediaFerias.Value = 1
                ' Mirrors the holiday case above, but when flVerbasIntRecProFolha is MARCADO the
                ' Enabled state of chkinMediaProporcional is left untouched.
                If (GlbProgramacaoFerias(trgDataFerias.RowIndex).flVerbasIntRecProFolha <> MARCADO) Then
                    glfClrReciboConcessao.chkinMediaProporcional.Enabled = True
                End If
            ElseIf GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoMediaFerias.Value = "N" Then
                glfClrReciboConcessao.chkInPgtoMediaFerias.Value = 0
                glfClrReciboConcessao.chkinMediaProporcional.Enabled = False
            End If
            'Pagto Ferias Dobro 15/12/2016
            If (GlbProgramacaoFerias(trgDataFerias.RowIndex).inPagtoFeriasDobro = MARCADO) Then
                glfClrReciboConcessao.chkInPagtoFeriasDobro.Value = 1
            ElseIf (GlbProgramacaoFerias(trgDataFerias.RowIndex).inPagtoFeriasDobro = DESMARCADO) Then
                glfClrReciboConcessao.chkInPagtoFeriasDobro.Value = 0
            End If
            ' Reflects flVerbasIntRecProFolha, the same flag that controls the proportional
            ' checkboxes above and below.
            If (GlbProgramacaoFerias(trgDataFerias.RowIndex).flVerbasIntRecProFolha = MARCADO) Then
                glfClrReciboConcessao.chkinPgtoVerbasFerias.Value = 1
            ElseIf (GlbProgramacaoFerias(trgDataFerias.RowIndex).flVerbasIntRecProFolha = DESMARCADO) Then
                glfClrReciboConcessao.chkinPgtoVerbasFerias.Value = 0
            End If

            ' Same S/N rule as above: any other value leaves the checkbox as it was.
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgto13Salario.Value = "S" Then
                glfClrReciboConcessao.chkInPgto13Salario.Value = 1
            ElseIf GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgto13Salario.Value = "N" Then
                glfClrReciboConcessao.chkInPgto13Salario.Value = 0
            End If
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoSalarioMesFerias.Value = "S" Then
                glfClrReciboConcessao.chkInPgtoSalarioMesFerias.Value = 1
            ElseIf GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoSalarioMesFerias.Value = "N" Then
                glfClrReciboConcessao.chkInPgtoSalarioMesFerias.Value = 0
            End If
            ' Any nonzero value counts as set. When flVerbasIntRecProFolha is MARCADO, a set flag
            ' does not tick the box, so the box keeps its previous value.
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inFeriasProporcional <> 0 Then
                If (GlbProgramacaoFerias(trgDataFerias.RowIndex).flVerbasIntRecProFolha <> MARCADO) Then
                    glfClrReciboConcessao.chkinFeriasProporcional.Value = 1
                End If
            Else
                glfClrReciboConcessao.chkinFeriasProporcional.Value = 0
            End If
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inMediaProporcional <> 0 Then
                If (GlbProgramacaoFerias(trgDataFerias.RowIndex).flVerbasIntRecProFolha <> MARCADO) Then
                    glfClrReciboConcessao.chkinMediaProporcional.Value = 1
                End If
            Else
                glfClrReciboConcessao.chkinMediaProporcional.Value = 0
            End If

            ' Unlike the S/N tests above, anything other than "S", including a blank, takes the
            ' else branch. "S" puts style 8208 on column 6 and 16 on column 5, and the else branch
            ' swaps them. The option caption changes to match.
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).InPagtoFolha = "S" Then
                glfClrReciboConcessao.chkInPagtoFolha.Value = 1
                trgDataFerias.ColumnStyle(6) = 8208
                trgDataFerias.ColumnStyle(5) = 16
                glfClrReciboConcessao.optTransitaVerbasPgto.Text = "Transita Verbas Data da Folha"
            Else
                glfClrReciboConcessao.chkInPagtoFolha.Value = 0
                trgDataFerias.ColumnStyle(5) = 8208
                trgDataFerias.ColumnStyle(6) = 16
                glfClrReciboConcessao.optTransitaVerbasPgto.Text = "Transita Verbas Data de Pgto"
            End If
            ' Nonzero means set, so both -1 and 1 tick the box.
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inPagarComoAdto <> 0 Then
                glfClrReciboConcessao.chkinPagarComoAdto.Value = 1
            Else
                glfClrReciboConcessao.chkinPagarComoAdto.Value = 0
            End If
            ' When the flag is clear, the box is also disabled. The ticked path leaves Enabled as
            ' it was.
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inPagaAdtoAnalitico <> 0 Then
                glfClrReciboConcessao.chkinPagaAdtoAnalitico.Value = 1
            Else
                glfClrReciboConcessao.chkinPagaAdtoAnalitico.Value = 0
                glfClrReciboConcessao.chkinPagaAdtoAnalitico.Enabled = False
            End If
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoMediaAbono <> 0 Then
                glfClrReciboConcessao.chkinPgtoMediaAbono.Value = 1
            Else
                glfClrReciboConcessao.chkinPgtoMediaAbono.Value = 0
            End If
            ' Both media-abono controls are enabled only when abono and media are both "S". For
            ' example, abono "S" with media "N" disables both.
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoAbono.Value = "S" And GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoMediaFerias.Value = "S" Then
                glfClrReciboConcessao.chkinMediaAbonoSeparado.Enabled = True
                glfClrReciboConcessao.chkinPgtoMediaAbono.Enabled = True
            Else
                glfClrReciboConcessao.chkinMediaAbonoSeparado.Enabled = False
                glfClrReciboConcessao.chkinPgtoMediaAbono.Enabled = False
            End If
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inMediaAbonoSeparado <> 0 Then
                glfClrReciboConcessao.chkinMediaAbonoSeparado.Value = 1
            Else
                glfClrReciboConcessao.chkinMediaAbonoSeparado.Value = 0
            End If
            'Desabilita verbas rescisórias
            If glfVinculoEmpregaticio = "E" Or glfVinculoEmpregaticio = "N" Then
                ' Link types E and N disable and clear the process-38 checkbox. Its Value is
                ' assigned again from InVerbasProcesso38 a few steps below, so the Enabled state
                ' is what stays from this test.
                glfClrReciboConcessao.chkInVerbasProcesso38.Enabled = False
                glfClrReciboConcessao.chkInVerbasProcesso38.Value = DESMARCADO
            Else
                glfClrReciboConcessao.chkInVerbasProcesso38.Enabled = True
            End If
            ' verbas de integração de folha - 10/01/2017
            'ativa a opção de transitar verbas conforme já esta salvo no banco de dados
            RegraHabilitaTransitaFerias(glfClrReciboConcessao)
            ' Only the first test trims the value. A blank maps to index 0, an exact "C" maps to
            ' 1, and anything else maps to 2. For example, " C" fails both the blank and the "C"
            ' tests and lands on 2.
            If Trim(GlbProgramacaoFerias(trgDataFerias.RowIndex).inAlterado) = "" Then
                glfClrReciboConcessao.cboinAlterado.ListIndex = 0
            ElseIf (GlbProgramacaoFerias(trgDataFerias.RowIndex).inAlterado = "C") Then
                glfClrReciboConcessao.cboinAlterado.ListIndex = 1
            Else
                glfClrReciboConcessao.cboinAlterado.ListIndex = 2
            End If
            ' IIf turns MARCADO into 1 and any other value into 0, for both process flags.
            glfClrReciboConcessao.chkInVerbasProcesso20.Value = IIf(GlbProgramacaoFerias(trgDataFerias.RowIndex).InVerbasProcesso20 = MARCADO, 1, 0)
            glfClrReciboConcessao.chkInVerbasProcesso38.Value = IIf(GlbProgramacaoFerias(trgDataFerias.RowIndex).InVerbasProcesso38 = MARCADO, 1, 0)
            ' inPgtoLiquido is copied as is, unlike the flags around it, which are mapped to 1 or
            ' 0.
            glfClrReciboConcessao.chkPgtoAdiantamento.Value = GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoLiquido
            ' Nonzero ticks the box and zero clears it.
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inTransitarIntegMesInicio <> 0 Then
                glfClrReciboConcessao.chkinTransitarIntegMesInicio.Value = 1
            Else
                glfClrReciboConcessao.chkinTransitarIntegMesInicio.Value = 0
            End If

        Else
            'se a concessão estiver editando uma nova concessão de Férias
            '    ou editando uma concessão sem alteração também. 
            If Not snpInstalacaoFerias.EOF Then
                'se o banco de férias e abono buscar informações de férias
                '    coloca no grid de programação
                If snpInstalacaoFerias.Item("inPgtoFerias").Value = "S" Then
                    ' In this branch each default is written twice, to the form control and to the
                    ' row, so the row holds what the user sees. When snpInstalacaoFerias is at
                    ' EOF, none of this runs and both the form and the row keep their previous
                    ' values.
                    glfClrReciboConcessao.chkInPgtoFerias.Value = 1
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoFerias.Value = "S"
                    ' This field is compared with True, not with "S". The proportional flag is
                    ' written only when holiday payment is "S"; otherwise the row's
                    ' inFeriasProporcional is left as it was.
                    If snpInstalacaoFerias.Item("inFeriasProporcional").Value = True Then
                        glfClrReciboConcessao.chkinFeriasProporcional.Value = 1
                        GlbProgramacaoFerias(trgDataFerias.RowIndex).inFeriasProporcional = MARCADO
                    Else
                        glfClrReciboConcessao.chkinFeriasProporcional.Value = 0
                        GlbProgramacaoFerias(trgDataFerias.RowIndex).inFeriasProporcional = DESMARCADO
                    End If
                Else
                    glfClrReciboConcessao.chkInPgtoFerias.Value = 0
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoFerias.Value = "N"
                End If
                ' The percentage is copied to both the form and the row whether or not holiday
                ' payment is on.
                glfClrReciboConcessao.txtVlPercTercoFerias.Text = snpInstalacaoFerias.Item("VlPercTercoFerias").Value
                GlbProgramacaoFerias(trgDataFerias.RowIndex).VlPercTercoFerias = snpInstalacaoFerias.Item("VlPercTercoFerias").Value
                If snpInstalacaoFerias.Item("inPgtoAbono").Value = "S" Then
                    glfClrReciboConcessao.chkInPgtoAbono.Value = 1
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoAbono.Value = "S"
                    ' inPgtoAbonoAnt always receives the same S/N as inPgtoAbono in this branch.
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoAbonoAnt.Value = "S"
                Else
                    glfClrReciboConcessao.chkInPgtoAbono.Value = 0
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoAbono.Value = "N"
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoAbonoAnt.Value = "N"
                End If
                glfClrReciboConcessao.txtVlPercTercoAbono.Text = snpInstalacaoFerias.Item("vlPercTercoAbono").Value
                GlbProgramacaoFerias(trgDataFerias.RowIndex).vlPercTercoAbono = snpInstalacaoFerias.Item("vlPercTercoAbono").Value
                ' The row gets vlPercTercoMedia regardless of the media option. The text box is
                ' filled only in the "S" case below.
                GlbProgramacaoFerias(trgDataFerias.RowIndex).vlPercTercoMedia = snpInstalacaoFerias.Item("vlPercTercoMedia").Value
                If snpInstalacaoFerias.Item("inPgtoMediaFerias").Value = "S" Then
                    ' Only the "S" case shows and ticks the media controls. The "N" case updates
                    ' the row alone and does not touch inMediaProporcional.
                    glfClrReciboConcessao.chkInPgtoMediaFerias.Visible = True
                    glfClrReciboConcessao.txtVlPercTercoMedia.Visible = True
                    glfClrReciboConcessao.chkInPgtoMediaFerias.Value = 1
                    glfClrReciboConcessao.txtVlPercTercoMedia.Text = snpInstalacaoFerias.Item("vlPercTercoMedia").Value
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoMediaFerias.Value = "S"
                    If snpInstalacaoFerias.Item("inMediaProporcional").Value = True Then
                        glfClrReciboConcessao.chkinMediaProporcional.Value = 1
                        GlbProgramacaoFerias(trgDataFerias.RowIndex).inMediaProporcional = MARCADO
                    Else
                        glfClrReciboConcessao.chkinMediaProporcional.Value = 0
                        GlbProgramacaoFerias(trgDataFerias.RowIndex).inMediaProporcional = DESMARCADO
                    End If
                Else
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoMediaFerias.Value = "N"
                End If
                ' Only MARCADO makes the double-payment box visible and ticked. Otherwise only the
                ' row is set to DESMARCADO.
                If snpInstalacaoFerias.Item("inPagtoFeriasDobro").Value = MARCADO Then
                    glfClrReciboConcessao.chkInPagtoFeriasDobro.Visible = True
                    glfClrReciboConcessao.chkInPagtoFeriasDobro.Value = 1
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPagtoFeriasDobro = MARCADO
                Else
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPagtoFeriasDobro = DESMARCADO
                End If
                ' Enabled only when the defaults have both media and abono set to "S".
                glfClrReciboConcessao.chkinPgtoMediaAbono.Enabled = snpInstalacaoFerias.Item("inPgtoMediaFerias").Value = "S" And snpInstalacaoFerias.Item("inPgtoAbono").Value = "S"
                glfClrReciboConcessao.chkinPgtoMediaAbono.Enabled = snpInstalacaoFerias.Item("inPgtoMediaFerias").Value = "S" And snpInstalacaoFerias.Item("inPgtoAbono").Value = "S"
                ' This sets the flag that the first branch reads to decide whether the
                ' proportional options can be edited.
                If (snpInstalacaoFerias.Item("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value = MARCADO) Then
                    glfClrReciboConcessao.chkinPgtoVerbasFerias.Value = 1
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).flVerbasIntRecProFolha = MARCADO

                Else
                    glfClrReciboConcessao.chkinPgtoVerbasFerias.Value = 0
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).flVerbasIntRecProFolha = DESMARCADO
                End If
                ' The 13th-salary percentage comes from SnpInstalacao13Salario's PcLimite, not
                ' from snpInstalacaoFerias. On "N" the row's percentage is set to 0 and the form
                ' controls are left alone.
                If snpInstalacaoFerias.Item("inPgto13Salario").Value = "S" Then
                    glfClrReciboConcessao.chkInPgto13Salario.Visible = True
                    glfClrReciboConcessao.txtVlPerc13Salario.Visible = True
                    glfClrReciboConcessao.chkInPgto13Salario.Value = 1
                    glfClrReciboConcessao.txtVlPerc13Salario.Text = SnpInstalacao13Salario.Item("PcLimite").Value
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgto13Salario.Value = "S"
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).VlPerc13Salario = SnpInstalacao13Salario.Item("PcLimite").Value
                Else
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgto13Salario.Value = "N"
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).VlPerc13Salario = 0
                End If
                ' Unlike the neighbouring options, this one is hidden and cleared on "N", not just
                ' left alone.
                If snpInstalacaoFerias.Item("inPgtoSalarioMesFerias").Value = "S" Then
                    glfClrReciboConcessao.chkInPgtoSalarioMesFerias.Visible = True
                    glfClrReciboConcessao.chkInPgtoSalarioMesFerias.Value = 1
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoSalarioMesFerias.Value = "S"
                Else
                    glfClrReciboConcessao.chkInPgtoSalarioMesFerias.Visible = False
                    glfClrReciboConcessao.chkInPgtoSalarioMesFerias.Value = 0
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoSalarioMesFerias.Value = "N"
                End If
                GlbProgramacaoFerias(VBLibrary.VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1)).InSituacaoConcessao.Value = "P"
                ' Same column-style swap and caption as the first branch, and here InPagtoFolha is
                ' also stored in the row as "S" or "N".
                If snpInstalacaoFerias.Item("InPagtoFolha").Value = "S" Then
                    glfClrReciboConcessao.chkInPagtoFolha.Value = 1
                    glfClrReciboConcessao.optTransitaVerbasPgto.Text = "Transita Verbas Data da Folha"
                    trgDataFerias.ColumnStyle(6) = 8208 'READONLY
                    trgDataFerias.ColumnStyle(5) = 16
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).InPagtoFolha = "S"
                Else
                    glfClrReciboConcessao.chkInPagtoFolha.Value = 0
                    glfClrReciboConcessao.optTransitaVerbasPgto.Text = "Transita Verbas Data de Pgto"
                    trgDataFerias.ColumnStyle(5) = 8208 'READONLY
                    trgDataFerias.ColumnStyle(6) = 16
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).InPagtoFolha = "N"
                End If
                ' Compared with True, and stored in the row as MARCADO or DESMARCADO.
                If snpInstalacaoFerias.Item("inPagarComoAdto").Value = True Then
                    glfClrReciboConcessao.chkinPagarComoAdto.Value = 1
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPagarComoAdto = MARCADO
                Else
                    glfClrReciboConcessao.chkinPagarComoAdto.Value = 0
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPagarComoAdto = DESMARCADO
                End If
                If snpInstalacaoFerias.Item("inPagaAdtoAnalitico").Value = True Then
                    glfClrReciboConcessao.chkinPagaAdtoAnalitico.Value = 1
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPagaAdtoAnalitico = MARCADO
                Else
                    glfClrReciboConcessao.chkinPagaAdtoAnalitico.Value = 0
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inPagaAdtoAnalitico = DESMARCADO
                End If
                ' The field is used directly as a Boolean. Only the row is set here, not
                ' chkinTransitarIntegMesInicio.
                If snpInstalacaoFerias.Item("inTransitarIntegMesInicio").Value Then
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inTransitarIntegMesInicio = MARCADO
                Else
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).inTransitarIntegMesInicio = DESMARCADO
                End If

                'verifica se exite tipo de processo 19,20 e 38
                glbSQL = "Select TOP 1 cdVerba from VerbaTipoProcesso"
                ' TOP 1 returns at most one row, so EOF means no verba has process type 20. The
                ' row stores -1 when one exists and 0 when none does, and the form ticks or clears
                ' the box to match.
                glbSQL += " where cdTipoProcesso = 20"
                ' The result is read from glbSnapShot. If supCreateRecordset returns False, the
                ' type-38 check, the InTransicaoVerbas copy and the RegraHabilitaTransitaFerias
                ' call are all skipped.
                If supCreateRecordset(glbSQL, SUCursor.supForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.supDynaset, glbPlataforma) Then
                    If glbSnapShot.EOF Then
                        glfClrReciboConcessao.chkInVerbasProcesso20.Value = 0
                        GlbProgramacaoFerias(trgDataFerias.RowIndex).inTemVerbaTipoProcesso20 = 0
                    Else
                        glfClrReciboConcessao.chkInVerbasProcesso20.Value = 1
                        GlbProgramacaoFerias(trgDataFerias.RowIndex).inTemVerbaTipoProcesso20 = -1
                    End If
                    ' Closed before glbSnapShot is reused by the next query.
                    glbSnapShot.Close()
                    'verifica se exite tipo de processo 19,20 e 38
                    glbSQL = "Select TOP 1 cdVerba  from VerbaTipoProcesso"
                    glbSQL += " where cdTipoProcesso = 38"
                    ' Same existence check as for type 20, storing -1 or 0 in
                    ' inTemVerbaTipoProcesso38.
                    If supCreateRecordset(glbSQL, SUCursor.supForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.supDynaset, glbPlataforma) Then
                        If glbSnapShot.EOF Then
                            glfClrReciboConcessao.chkInVerbasProcesso38.Value = 0
                            GlbProgramacaoFerias(trgDataFerias.RowIndex).inTemVerbaTipoProcesso38 = 0
                        Else
                            glfClrReciboConcessao.chkInVerbasProcesso38.Value = 1
                            GlbProgramacaoFerias(trgDataFerias.RowIndex).inTemVerbaTipoProcesso38 = -1
                        End If
                        glbSnapShot.Close()
                        ' Copied into the row before RegraHabilitaTransitaFerias is called, which
                        ' matches the first branch, where the row already holds its saved value
                        ' when that call runs.
                        GlbProgramacaoFerias(trgDataFerias.RowIndex).InTransicaoVerbas = snpInstalacaoFerias.Item("InTransicaoVerbas").Value

                        RegraHabilitaTransitaFerias(glfClrReciboConcessao)

                    End If
                End If
            End If
        End If

        ' Runs on every path, including when snpInstalacaoFerias is at EOF, and after all the
        ' enabling done above.
        Call DesabilitaCamposparaFeriasIntegFolha(glfClrReciboConcessao)

        ' Runs only when both counts are zero. For example, 0 and 0 resets the flag and
        ' recalculates, while 10 and 0 skips both steps.
        If (GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas = 0 And GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasAbonoConcedidas = 0) Then
            glfAplicouPerdeAfastamento = False
            ' glfAplicouPerdeAfastamento is cleared before this call, so the balance update starts
            ' with the flag False.
            AtualizaSaldoFeriasAbono()
        End If

    End Sub


End Class
