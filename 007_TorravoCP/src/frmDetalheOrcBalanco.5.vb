' Part of a budget balance report form: MontaLinhaValor walks the snpDespesa recordset, writes
' each nonzero value into the current print line through supMontaLinha and adds it to running
' totals split into capital and current groups. The remaining handlers check the filter fields as
' focus leaves them, or open lookups. UG, órgão and unidade are checked in a chain: leaving UG
' decides whether the órgão/unidade frame is usable, and órgão code 99 forces unidade and
' departamento to their all-nines codes. The checks use globals such as glbWhere, glbItemSelect,
' glbNomeDatabase and the mask-length settings.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmDetalheOrcBalanco
    Inherits SUControls.SUForm

    ''' <summary>
    ''' The body runs before the EOF test, so snpDespesa must be positioned on a record when this is
    ''' called; it consumes every remaining row and leaves the recordset at EOF. locVlCalculo
    ''' restarts at 0 and ends as the sum of all values written.
    ''' </summary>
    Private Sub MontaLinhaValor()
        locVlCalculo = 0
        Do
            ' With option 0 selected, each row has a correction subtracted first: valor 1000 and
            ' locVlCapitalCorrecao 150 writes 850.00 and adds 850 to every enabled total.
            If optOpcao(0).Value Then
                ' Rows with cdCategoriaNivel1 = 4 go to the Capital totals and the others to the
                ' Correntes totals; the two supMontaLinha calls differ only in the last argument,
                ' 87 versus 63.
                If snpDespesa.Item("cdCategoriaNivel1").Value = 4 Then
                    ' The zero test uses the raw value, so a row whose value equals its correction
                    ' still passes and writes 0.00.
                    If snpDespesa.Item("valor").Value <> 0 Then
                        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpDespesa.Item("valor").Value - locVlCapitalCorrecao, "####,###,###,##0.00", 0, 0), 19, "D", 87)
                        locVlCalculo = locVlCalculo + CDec(snpDespesa.Item("valor").Value - locVlCapitalCorrecao)
                        ' locTotalUnidade switches the unidade, órgão and grand totals together,
                        ' while locTotalDepartamento switches only the departamento total, so each
                        ' flag can be off without affecting the other.
                        If locTotalUnidade Then
                            locUnidadeCapital = locUnidadeCapital + CDec(snpDespesa.Item("valor").Value - locVlCapitalCorrecao)
                            locOrgaoCapital = locOrgaoCapital + CDec(snpDespesa.Item("valor").Value - locVlCapitalCorrecao)
                            locTotalCapital = locTotalCapital + CDec(snpDespesa.Item("valor").Value - locVlCapitalCorrecao)
                        End If
                        If locTotalDepartamento Then
                            locDepartamentoCapital = locDepartamentoCapital + CDec(snpDespesa.Item("valor").Value - locVlCapitalCorrecao)
                        End If
                    End If
                Else
                    If snpDespesa.Item("valor").Value <> 0 Then
                        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpDespesa.Item("valor").Value - locVlCorrentesCorrecao, "####,###,###,##0.00", 0, 0), 19, "D", 63)
                        locVlCalculo = locVlCalculo + CDec(snpDespesa.Item("valor").Value - locVlCorrentesCorrecao)
                        If locTotalUnidade Then
                            locUnidadeCorrentes = locUnidadeCorrentes + CDec(snpDespesa.Item("valor").Value - locVlCorrentesCorrecao)
                            locOrgaoCorrentes = locOrgaoCorrentes + CDec(snpDespesa.Item("valor").Value - locVlCorrentesCorrecao)
                            locTotalCorrentes = locTotalCorrentes + CDec(snpDespesa.Item("valor").Value - locVlCorrentesCorrecao)
                        End If
                        If locTotalDepartamento Then
                            locDepartamentoCorrentes = locDepartamentoCorrentes + CDec(snpDespesa.Item("valor").Value - locVlCorrentesCorrecao)
                        End If
                    End If
                End If
            Else
                ' Without option 0, values are written and added unchanged, with the same category
                ' split and flags as above.
                If snpDespesa.Item("cdCategoriaNivel1").Value = 4 Then
                    If snpDespesa.Item("valor").Value <> 0 Then
                        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpDespesa.Item("valor").Value, "####,###,###,##0.00", 0, 0), 19, "D", 87)
                        locVlCalculo = locVlCalculo + CDec(snpDespesa.Item("valor").Value)
                        If locTotalUnidade Then
                            locUnidadeCapital = locUnidadeCapital + CDec(snpDespesa.Item("valor").Value)
                            locOrgaoCapital = locOrgaoCapital + CDec(snpDespesa.Item("valor").Value)
                            locTotalCapital = locTotalCapital + CDec(snpDespesa.Item("valor").Value)
                        End If
                        If locTotalDepartamento Then
                            locDepartamentoCapital = locDepartamentoCapital + CDec(snpDespesa.Item("valor").Value)
                        End If
                    End If
                Else
                    If snpDespesa.Item("valor").Value <> 0 Then
                        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpDespesa.Item("valor").Value, "####,###,###,##0.00", 0, 0), 19, "D", 63)
                        locVlCalculo = locVlCalculo + CDec(snpDespesa.Item("valor").Value)
                        If locTotalUnidade Then
                            locUnidadeCorrentes = locUnidadeCorrentes + CDec(snpDespesa.Item("valor").Value)
                            locOrgaoCorrentes = locOrgaoCorrentes + CDec(snpDespesa.Item("valor").Value)
                            locTotalCorrentes = locTotalCorrentes + CDec(snpDespesa.Item("valor").Value)
                        End If
                        If locTotalDepartamento Then
                            locDepartamentoCorrentes = locDepartamentoCorrentes + CDec(snpDespesa.Item("valor").Value)
                        End If
                    End If
                End If
            End If
            ' Advancing once per pass keeps any row from being counted twice in the totals.
            snpDespesa.MoveNext()
        Loop While snpDespesa.EOF = False

    End Sub

    ''' <summary>
    ''' The mskcdUG handlers call into clsGrupoUnidadeGestora, so after it is released here that
    ''' object has to be set again before those handlers run.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Hide()
        clsGrupoUnidadeGestora = Nothing

    End Sub

    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick
        If supCampoPreenchido(mskcdDepartamento) Then
            ' The lookup filter limits departments to the chosen órgão and unidade; Val turns a
            ' padded unidade such as "005" into 5.
            glbWhere = " AND OrgaoUnidade.cdOrgao = " & mskcdOrgao.Text
            glbWhere = glbWhere & " AND OrgaoUnidade.cdUnidade = " & CStr(Val(mskcdUnidade.Text))
            funConsultaTabela("Departamento", True)
            ' After a selection, glbItemSelect is cleared so a later lookup cannot reuse it, and
            ' TAB moves focus on so the Leave check runs on the new code.
            If glbItemSelect <> "" Then
                mskcdDepartamento.Text = glbItemSelect
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
            'Tabela de BD aberta com auxílio de um programa de consulta
            If SISTEMA_ENTRADA = "CPcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
                'Estou lendo a tabela de BD CPT.MDB
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
                'Estou lendo a tabela de BD CPO.MDB
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
            End If
        End If

    End Sub

    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave
        mskcdDepartamento.Text = mskcdDepartamento.Text

        If supValidaCampo(mskcdDepartamento) Then
            If supCampoPreenchido(mskcdOrgao) Then
                If supCampoPreenchido(mskcdDepartamento) Then
                    ' When órgão is 99, the department must be the all-nines code for its mask
                    ' length: 99 for length 2, 999 for length 3, otherwise 9999. The message drops
                    ' the last character of the label caption.
                    If Val(mskcdOrgao.Text) = 99 And Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        supSMsgBox("M1213 - " & Strings.Left(lblmskDepartamento.Caption, VBLibrary.VB6Methods.Len6(lblmskDepartamento.Caption) - 1) & " deve ser " & If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) & "!", vbExclamation)
                        supVoltaCampo(mskcdDepartamento)
                    Else
                        ' The all-nines code skips the lookup; any other code is looked up by
                        ' órgão, unidade, department and UG, and an empty description means it is
                        ' not registered.
                        If Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                            mskcdDepartamento.Description = "Todos"
                        Else
                            mskcdDepartamento.Description = funBuscaDepartamento(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text), Val(mskcdDepartamento.Text), Val(mskcdUG.Text), False)
                            If mskcdDepartamento.Description = "" Then
                                supSMsgBox("M1302 - " & Strings.Left(lblmskDepartamento.Caption, VBLibrary.VB6Methods.Len6(lblmskDepartamento.Caption) - 1) & " não cadastrada!", vbExclamation)
                                supVoltaCampo(mskcdDepartamento)
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub mskcdNivel_Leave() Handles mskcdNivel.Leave
        If supValidaCampo(mskcdNivel) Then
            If supCampoPreenchido(mskcdNivel) Then
                ' Only levels 2 to 7 inclusive are accepted.
                If Val(mskcdNivel.Text) > 7 Or Val(mskcdNivel.Text) < 2 Then
                    supSMsgBox("M2608 - Nível inválido, conteúdo válido de 2 a 7!", vbExclamation)
                    supVoltaCampo(mskcdNivel)
                End If
            End If
        End If

    End Sub

    Private Sub mskcdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick
        funConsultaTabela("Orgao", True)
        If glbItemSelect <> "" Then
            mskcdOrgao.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdOrgao_Leave() Handles mskcdOrgao.Leave
        If supValidaCampo(mskcdOrgao) Then
            If supCampoPreenchido(mskcdOrgao) Then
                ' The permission check runs before any lookup, so a denied órgão is sent back
                ' without a description being set.
                If funVerificaPermissaoNegadaOrgao(Val(mskcdOrgao.Text)) Then
                    supVoltaCampo(mskcdOrgao)
                Else
                    ' Órgão 99 is not looked up; other codes are looked up with unidade 0 and UG
                    ' 9999.
                    If Val(mskcdOrgao.Text) <> 99 Then
                        mskcdOrgao.Description = funBuscaOrgaoUnidade(Val(mskcdOrgao.Text), 0, 9999, False)
                        If mskcdOrgao.Description = "" Then
                            supSMsgBox("M1312 - Órgao inexistente!", vbExclamation)
                            supVoltaCampo(mskcdOrgao)
                            Exit Sub
                        End If
                    End If
                    If Val(mskcdOrgao.Text) = 99 Then
                        mskcdOrgao.Description = "Todos"
                        mskcdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999)
                        mskcdUnidade.Description = "Todas"
                        sugDesabilitaDepois(mskcdUnidade)
                        If glbUsaDepartamento = True Then
                            mskcdDepartamento.Text = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))
                            mskcdDepartamento.Description = If(glbTamMascaraDepartamento = 2, "99" & " - Todos", If(glbTamMascaraDepartamento = 3, "999" & " - Todos", "9999" & " - Todos"))
                            sugDesabilitaDepois(mskcdDepartamento)
                        End If
                    Else
                        ' This branch re-enables the fields that the 99 branch hands to
                        ' sugDesabilitaDepois, so changing from 99 to a specific órgão makes them
                        ' editable again.
                        mskcdUnidade.Enabled = True
                        If glbUsaDepartamento Then
                            mskcdDepartamento.Enabled = True
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then

            ' glbPermissaoUG 9999 lets the user pick any UG; any other value must equal the typed
            ' UG exactly.
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If
            ' UG 9998, or a group list holding a comma (more than one UG), disables the
            ' órgão/unidade frame; otherwise the frame is enabled and focus moves to órgão.
            If Val(mskcdUG.Text) = 9998 Or InStr(clsGrupoUnidadeGestora.inGrupoUnidadeGestora, ",") > 0 Then
                fraOrgaoUnidade.Enabled = False
            Else
                fraOrgaoUnidade.Enabled = True
                supVoltaCampo(mskcdOrgao)
            End If
        End If
    End Sub

    Private Sub mskcdUnidade_ButtonClick() Handles mskcdUnidade.ButtonClick
        If supCampoPreenchido(mskcdOrgao) Then
            ' Here glbWhere holds only the órgão text, not the SQL fragment that the department
            ' lookup builds.
            glbWhere = mskcdOrgao.Text
            funConsultaTabela("Unidade", True)
            If glbItemSelect <> "" Then
                mskcdUnidade.Text = glbItemSelect
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
            'Tabela de BD aberta com auxílio de um programa de consulta
            If SISTEMA_ENTRADA = "CPcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
                'Estou lendo a tabela de BD CPT.MDB 
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
                'Estou lendo a tabela de BD CPO.MDB
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
            End If
        End If

    End Sub

    Private Sub mskcdUnidade_Leave() Handles mskcdUnidade.Leave
        If supValidaCampo(mskcdUnidade) Then
            If supCampoPreenchido(mskcdUnidade) Then
                If funVerificaPermissaoNegadaUnidade(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text)) Then
                    supVoltaCampo(mskcdUnidade)
                Else
                    ' The all-nines unidade for the mask length is not looked up and gets "Todas";
                    ' an unknown unidade is cleared before focus returns.
                    If Val(mskcdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
                        mskcdUnidade.Description = funBuscaOrgaoUnidade(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text), Val(mskcdUG.Text), False)
                        If mskcdUnidade.Description = "" Then
                            supSMsgBox("M1302 - Unidade não cadastrada!", vbExclamation)
                            mskcdUnidade.Text = ""
                            supVoltaCampo(mskcdUnidade)
                            Exit Sub
                        End If
                    End If
                    If Val(mskcdUnidade.Text) = If(glbTamMascaraUnidade = 2, 99, 999) Then
                        mskcdUnidade.Description = "Todas"
                    End If
                    ' The UG must match the órgão/unidade pair unless órgão is 99 or UG is 9999.
                    ' On a mismatch, focus goes back to UG, not to unidade.
                    If Val(mskcdOrgao.Text) <> 99 And Val(mskcdUG.Text) <> 9999 Then
                        locExisteUG.Value = funVerificaUG(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text), Val(mskcdUG.Text))
                        If Trim(locExisteUG.Value) = "" Then
                            supSMsgBox("M1215 - Dados incorretos para a unidade gestora informada!", vbExclamation)
                            supVoltaCampo(mskcdUG)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub mskdtMesFinal_Leave() Handles mskdtMesFinal.Leave
        If supValidaCampo(mskdtMesFinal) Then
            If supCampoPreenchido(mskdtMesFinal) Then
                ' The final month must be at most 12 and not past the month of glbDtMovimento:
                ' with a movement date in March, 4 is rejected and 3 is accepted.
                If Val(mskdtMesFinal.Text) > 12 Then
                    supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    supVoltaCampo(mskdtMesFinal)
                Else
                    If Val(mskdtMesFinal.Text) > Month(glbDtMovimento) Then
                        supSMsgBox("M1626 - Mês maior que mês de movimento!", vbExclamation)
                        supVoltaCampo(mskdtMesFinal)
                    Else
                        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(glbDtMovimento)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave
        supCampoPreenchido(mskNrPaginaInicial)
    End Sub

    Private Sub optOpcao_Click(ByRef Index As Short)
        ' Options 1 and 2 show the period frame and reset the final month to the movement month,
        ' overwriting any typed value. Option 0 hides it, and it is also the option that applies
        ' the corrections in MontaLinhaValor.
        If optOpcao(1).Value Or optOpcao(2).Value Then
            fraPeriodo.Visible = True
            mskdtMesFinal.Text = Month(glbDtMovimento)
            lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(glbDtMovimento)
        Else
            fraPeriodo.Visible = False
        End If

    End Sub

    Private Sub optOpcao_Leave(ByRef Index As Short)
        ' Same logic as the Click handler, so the frame state and month are applied again when
        ' focus leaves the option.
        If optOpcao(1).Value Or optOpcao(2).Value Then
            fraPeriodo.Visible = True
            mskdtMesFinal.Text = Month(glbDtMovimento)
            lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(glbDtMovimento)
        Else
            fraPeriodo.Visible = False
        End If

    End Sub
End Class
