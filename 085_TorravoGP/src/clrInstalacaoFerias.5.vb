' Loads one vacation-settings record into the form, and checks each setting as the user leaves its
' field. MostraDadosInstalacao copies the columns of snpInstalacaoFerias into text boxes, check
' boxes and option buttons. It then enables or disables dependent controls, so it must run after
' that record is positioned. Each _Leave handler checks one field: blank codes become "0", nonzero
' codes are looked up, and on failure a message is shown, the field's tab is selected and focus is
' sent back. mskCdTipoFerias_Leave calls Leitura and then locks the key field.
' ProcuraTipoFeriasFuncionario reports which tables still hold rows with a given vacation type
' code.
Partial Public Class clrInstalacaoFerias
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Flags are stored in mixed forms: most as "S" text, some as Boolean True, and
    ''' inPagtoFeriasDobro and FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA as -1. Each one is compared with
    ''' its own form, and any other value leaves the box unchecked.
    ''' </summary>
    Private Sub MostraDadosInstalacao()

        mskCdTipoFerias.Text = snpInstalacaoFerias("cdTipoFerias").Value
        txtDsTipoFerias.Text = snpInstalacaoFerias("dsTipoFerias").Value
        mskQtMesesAquisicao.Text = snpInstalacaoFerias("qtMesesAquisicao").Value
        mskQtMesesConcessao.Text = snpInstalacaoFerias("qtMesesConcessao").Value
        mskMesesPrescricao.Text = snpInstalacaoFerias("nrMesesPrescricao").Value
        ' Saved apart from the text box, so it keeps the loaded value even after the user edits
        ' mskMesesPrescricao.
        locMesesPrescricaoANT = snpInstalacaoFerias("nrMesesPrescricao").Value
        mskQtMesesCritica.Text = snpInstalacaoFerias("qtMesesCritica").Value
        mskCeletista.Text = snpInstalacaoFerias("NR_DIASMESCELETISTA").Value
        mskEstatutario.Text = snpInstalacaoFerias("NR_DIASMESESTATUTARIO").Value

        If snpInstalacaoFerias("inPgto13Salario").Value = "S" Then
            chkinPgto13Salario.Value = vbChecked
        Else
            chkinPgto13Salario.Value = vbUnchecked
        End If

        If snpInstalacaoFerias("inPgtoFerias").Value = "S" Then
            chkinPgtoFerias.Value = vbChecked
        Else
            chkinPgtoFerias.Value = vbUnchecked
        End If

        If snpInstalacaoFerias("inFeriasProporcional").Value = True Then
            chkinFeriasProporcional.Value = vbChecked
        Else
            chkinFeriasProporcional.Value = vbUnchecked
        End If

        If snpInstalacaoFerias("inPgtoAbono").Value = "S" Then
            chkinPgtoAbono.Value = vbChecked
        Else
            chkinPgtoAbono.Value = vbUnchecked
        End If

        If snpInstalacaoFerias("inPgtoMediaFerias").Value = "S" Then
            chkinPgtoMediaFerias.Value = vbChecked
        Else
            chkinPgtoMediaFerias.Value = vbUnchecked
        End If

        If snpInstalacaoFerias("inMediaProporcional").Value = True Then
            chkinMediaProporcional.Value = vbChecked
        Else
            chkinMediaProporcional.Value = vbUnchecked
        End If

        If snpInstalacaoFerias("inPgtoSalarioMesFerias").Value = "S" Then
            chkinPgtoSalarioMesFerias.Value = vbChecked
        Else
            chkinPgtoSalarioMesFerias.Value = vbUnchecked
        End If

        ' The four difference-of-vacation option buttons are usable only while that payment is
        ' enabled; which one is selected is set further down from inPgtoDifFeriasProporc and
        ' inPgtoDifFeriasProporcAberto.
        If snpInstalacaoFerias("inPgtoDiferencaFerias").Value = "S" Then
            chkinPgtoDiferencaFerias.Value = vbChecked
            optIntegral.Enabled = True : optIntegralAberto.Enabled = True
            optProporcional.Enabled = True : optProporcionalAberto.Enabled = True
        Else
            chkinPgtoDiferencaFerias.Value = vbUnchecked
            optIntegral.Enabled = False : optProporcional.Enabled = False
            optIntegralAberto.Enabled = False : optProporcionalAberto.Enabled = False
        End If

        If snpInstalacaoFerias("inPagtoFeriasDobro").Value = -1 Then
            chkInPagtoFeriasDobro.Value = vbChecked
        Else
            chkInPagtoFeriasDobro.Value = vbUnchecked
        End If

        ' Runs only after chkInPagtoFeriasDobro holds its stored value, so whatever it applies
        ' sees the loaded setting.
        subDesabilitainPagtoDobro()

        If snpInstalacaoFerias("inPgtoDiferencaSalario").Value = "S" Then
            chkinPgtoDiferencaSalario.Value = vbChecked
        Else
            chkinPgtoDiferencaSalario.Value = vbUnchecked
        End If

        ' Null is tested first and treated as unchecked, so the comparison with "S" is reached
        ' only for non-null values.
        If IsNull(snpInstalacaoFerias("inPgtoSalarioFamilia").Value) Then
            chkInPagaSalarioFamilia.Value = vbUnchecked
        ElseIf snpInstalacaoFerias("inPgtoSalarioFamilia").Value = "S" Then
            chkInPagaSalarioFamilia.Value = vbChecked
        Else
            chkInPagaSalarioFamilia.Value = vbUnchecked
        End If

        ' Only "I" or "P" selects an option; any other value leaves both buttons in whatever state
        ' they already had.
        If snpInstalacaoFerias("inPgtoDifFeriasProporc").Value = "I" Then
            optIntegral.Value = True
        ElseIf snpInstalacaoFerias("inPgtoDifFeriasProporc").Value = "P" Then
            optProporcional.Value = True
        End If

        If snpInstalacaoFerias("inPgtoDifFeriasProporcAberto").Value = "I" Then
            optIntegralAberto.Value = True
        ElseIf snpInstalacaoFerias("inPgtoDifFeriasProporcAberto").Value = "P" Then
            optProporcionalAberto.Value = True
        End If

        txtVlPercTercoFerias.Text = snpInstalacaoFerias("VlPercTercoFerias").Value
        txtvlPercTercoAbono.Text = snpInstalacaoFerias("vlPercTercoAbono").Value
        txtvlPercTercoMedia.Text = snpInstalacaoFerias("vlPercTercoMedia").Value

        mskCdTipoMediaPerAberto.Text = snpInstalacaoFerias("cdTipoMediaPerAberto").Value
        mskCdTipoMediaPerFechado.Text = snpInstalacaoFerias("cdTipoMediaPerFechado").Value

        If snpInstalacaoFerias("InPagtoFolha").Value = "S" Then
            chkInPagtoFolha.Value = vbChecked
        Else
            chkInPagtoFolha.Value = vbUnchecked
        End If

        ' Payroll payment gates the advance option: when it is off, chkinPagarComoAdto is disabled
        ' and cleared.
        If chkInPagtoFolha.Value = vbChecked Then
            chkinPagarComoAdto.Enabled = True
        Else
            chkinPagarComoAdto.Enabled = False
            chkinPagarComoAdto.Value = vbUnchecked
        End If

        If snpInstalacaoFerias("inPagarComoAdto").Value = True Then
            chkinPagarComoAdto.Value = vbChecked
        Else
            chkinPagarComoAdto.Value = vbUnchecked
        End If
        ' The same gating one level down: the analytic advance box is usable only while the
        ' advance box is checked.
        If chkinPagarComoAdto.Value = vbChecked Then
            chkinPagaAdtoAnalitico.Enabled = True
        Else
            chkinPagaAdtoAnalitico.Enabled = False
            chkinPagaAdtoAnalitico.Value = vbUnchecked
        End If
        If snpInstalacaoFerias("inPagaAdtoAnalitico").Value Then
            chkinPagaAdtoAnalitico.Value = vbChecked
        Else
            chkinPagaAdtoAnalitico.Value = vbUnchecked
        End If
        ' "P" selects transit at payment and "I" transit at start; other values select neither
        ' button.
        If snpInstalacaoFerias("InTransicaoVerbas").Value = "P" Then
            optTransitaVerbasPgto.Value = True
        ElseIf snpInstalacaoFerias("InTransicaoVerbas").Value = "I" Then
            optTransitaVerbasInicio.Value = True
        End If

        mskCdTextoCabecalho.Text = snpInstalacaoFerias("CdTextoCabecalhoRecibo").Value
        mskCdTextoDetalhe.Text = snpInstalacaoFerias("CdTextoDetalheRecibo").Value
        mskCdTextoObs.Text = snpInstalacaoFerias("CdTextoObservacaoRecibo").Value
        ' Descriptions for the three receipt text codes come from ProcuraTexto; the Leave handlers
        ' below treat an empty result from the same call as a code that is not registered.
        mskCdTextoCabecalho.Description = ProcuraTexto(mskCdTextoCabecalho.Text)
        mskCdTextoDetalhe.Description = ProcuraTexto(mskCdTextoDetalhe.Text)
        mskCdTextoObs.Description = ProcuraTexto(mskCdTextoObs.Text)
        'cdAfastamento
        mskcdAfastamento.Text = snpInstalacaoFerias("cdAfastamento").Value
        ' Looks up DsAfastamento in MotivoAfastamento by CdAfastamento to fill the label; the last
        ' argument is passed empty.
        mskcdAfastamento.Description = BuscaDescricao("MotivoAfastamento", mskcdAfastamento.Text,
                                                          "CdAfastamento", "DsAfastamento", "")
        If snpInstalacaoFerias("inHorasMesCompetencia").Value = True Then
            chkinHorasMesCompetencia.Value = vbChecked
        Else
            chkinHorasMesCompetencia.Value = vbUnchecked
        End If

        ' When this flag is -1 it overrides settings loaded above: the proportional boxes and the
        ' payroll and advance boxes are cleared and locked, and transit at start is forced and
        ' locked. The block must stay after those assignments, or they would undo it.
        If snpInstalacaoFerias("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value = -1 Then
            chkinPgtoVerbasFerias.Value = vbChecked
            chkinPgtoFerias.Enabled = True
            chkinFeriasProporcional.Value = vbUnchecked
            chkinFeriasProporcional.Enabled = False
            chkinMediaProporcional.Value = vbUnchecked
            chkinMediaProporcional.Enabled = False
            optTransitaVerbasInicio.Value = True
            optTransitaVerbasInicio.Enabled = False
            optTransitaVerbasPgto.Enabled = False
            chkInPagtoFolha.Value = vbUnchecked
            chkInPagtoFolha.Enabled = False
            chkinPagarComoAdto.Value = vbUnchecked
            chkinPagarComoAdto.Enabled = False
        End If

        cbkMarcador(True)

        If snpInstalacaoFerias("inTransitarIntegMesInicio").Value = True Then
            chkinTransitarIntegMesInicio.Value = vbChecked
        Else
            chkinTransitarIntegMesInicio.Value = vbUnchecked
        End If


        ' Either integral transit at the start month or the integral-verbas flag disables and
        ' clears the analytic advance box, whatever inPagaAdtoAnalitico loaded. These checks come
        ' last so that they take precedence.
        If chkinTransitarIntegMesInicio.Value = vbChecked Then
            chkinPagaAdtoAnalitico.Enabled = False
            chkinPagaAdtoAnalitico.Value = vbUnchecked
        End If

        If chkinPgtoVerbasFerias.Value = vbChecked Then
            chkinPagaAdtoAnalitico.Enabled = False
            chkinPagaAdtoAnalitico.Value = vbUnchecked
        End If

    End Sub
    ''' <summary>
    ''' Entering the header text code shows tab 4, the same tab the receipt text Leave handlers
    ''' switch to.
    ''' </summary>
    Public Sub mskCdTextoCabecalho_Enter()
        Try

            Call TrocaTab(tabParametrizaFerias, 4)

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub
    ''' <summary>
    ''' A blank code is turned into "0", which means no text. That clears the description without a
    ''' lookup, so only nonzero codes go through supValidaCampo and ProcuraTexto.
    ''' </summary>
    Public Sub mskCdTextoCabecalho_Leave()
        Try

            If tabParametrizaFerias.Tab <> 4 Then Call TrocaTab(tabParametrizaFerias, 4)

            If mskCdTextoCabecalho.Text = "" Then
                mskCdTextoCabecalho.Text = "0"
            End If

            If mskCdTextoCabecalho.Text = "0" Then
                mskCdTextoCabecalho.Description = ""
                Exit Sub
            End If

            If Not supValidaCampo(mskCdTextoCabecalho) Then Exit Sub


            mskCdTextoCabecalho.Description = ProcuraTexto(mskCdTextoCabecalho.Text)

            ' An empty description means the code was not found: the user is warned and focus goes
            ' back to the field.
            If mskCdTextoCabecalho.Description = "" Then

                Call supSMsgBox("Texto não Cadastrado.", vbExclamation)
                Call supVoltaCampo(mskCdTextoCabecalho)

                Exit Sub

            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub
    ''' <summary>
    ''' Same rules as the header text, except that tab 4 is selected only when the code is not
    ''' found, not on every exit.
    ''' </summary>
    Public Sub mskCdTextoDetalhe_Leave()
        Try

            If mskCdTextoDetalhe.Text = "" Then
                mskCdTextoDetalhe.Text = "0"
            End If

            If mskCdTextoDetalhe.Text = "0" Then
                mskCdTextoDetalhe.Description = ""
                Exit Sub
            End If
            If Not supValidaCampo(mskCdTextoDetalhe) Then
                Exit Sub
            End If

            mskCdTextoDetalhe.Description = ProcuraTexto(mskCdTextoDetalhe.Text)

            If mskCdTextoDetalhe.Description = "" Then
                Call supSMsgBox("Texto não Cadastrado.", vbExclamation)
                If tabParametrizaFerias.Tab <> 4 Then Call TrocaTab(tabParametrizaFerias, 4)
                Call supVoltaCampo(mskCdTextoDetalhe)

                Exit Sub

            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub
    Public Sub mskCdTextoObs_Leave()
        Try

            ' Unlike the detail handler, the tab switch happens first, before any check.
            If tabParametrizaFerias.Tab <> 4 Then Call TrocaTab(tabParametrizaFerias, 4)

            If mskCdTextoObs.Text = "" Then
                mskCdTextoObs.Text = "0"
            End If

            If mskCdTextoObs.Text = "0" Then
                mskCdTextoObs.Description = ""
                Exit Sub
            End If

            If Not supValidaCampo(mskCdTextoObs) Then Exit Sub

            mskCdTextoObs.Description = ProcuraTexto(mskCdTextoObs.Text)

            If mskCdTextoObs.Description = "" Then

                Call supSMsgBox("Texto não Cadastrado.", vbExclamation)
                Call supVoltaCampo(mskCdTextoObs)

                Exit Sub

            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub
    ''' <summary>
    ''' Leaving the key field for any of the four navigation buttons skips validation, so navigation
    ''' can go ahead with the field blank or partly typed.
    ''' </summary>
    Public Sub mskCdTipoFerias_Leave()
        Try

            If Me.Form.ActiveControl6 Is cmdProximoCdTipoFerias Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdCdTipoFeriasAnterior Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdPrimeiroCdTipoFerias Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdUltimoCdTipoFerias Then
                Exit Sub
            End If

            If Not supValidaCampo(mskCdTipoFerias) Then
                Exit Sub
            End If

            ' Blank or zero is rejected here, unlike the other code fields, where "0" means none.
            If mskCdTipoFerias.Text = "" Or mskCdTipoFerias.Text = "0" Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(mskCdTipoFerias)
                Exit Sub
            Else

                ' After Leitura, the key field is locked so the loaded record cannot change code.
                ' The Grava button follows supPermiteGravacao, and focus moves to the description.
                Call Leitura()

                mskCdTipoFerias.Enabled = False

                sbbButtonBar.Buttons("Grava").Enabled = _
                    supPermiteGravacao(Me.Form, False, False)

                Call supVoltaCampo(txtDsTipoFerias)

            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub
    Public Sub mskCdTipoMediaPerAberto_Leave()

        Try

            ' Here supValidaCampo runs before a blank becomes "0", the reverse order of the
            ' receipt text handlers.
            If Not supValidaCampo(mskCdTipoMediaPerAberto) Then Exit Sub

            If mskCdTipoMediaPerAberto.Text = "" Then
                mskCdTipoMediaPerAberto.Text = "0"
            End If

            ' "0" means no average type and skips the lookup; an empty BuscaTipoMedia result
            ' counts as not registered, and tab 0 is shown before focus returns.
            If mskCdTipoMediaPerAberto.Text = "0" Then
                Exit Sub
            Else
                If BuscaTipoMedia(mskCdTipoMediaPerAberto.Text) = "" Then

                    Call supSMsgBox("Tipo de Média não cadastrado.", vbExclamation)
                    If tabParametrizaFerias.Tab <> 0 Then Call TrocaTab(tabParametrizaFerias, 0)
                    Call supVoltaCampo(mskCdTipoMediaPerAberto)

                    Exit Sub

                End If

            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors the open-period handler for the closed-period average type; only the message text
    ''' differs.
    ''' </summary>
    Public Sub mskCdTipoMediaPerFechado_Leave()

        Try

            If Not supValidaCampo(mskCdTipoMediaPerFechado) Then Exit Sub

            If mskCdTipoMediaPerFechado.Text = "" Then
                mskCdTipoMediaPerFechado.Text = "0"
            End If

            If mskCdTipoMediaPerFechado.Text = "0" Then
                Exit Sub
            Else
                If BuscaTipoMedia(mskCdTipoMediaPerFechado.Text) = "" Then

                    Call supSMsgBox("Código do Tipo de Média inválido.", vbExclamation)
                    If tabParametrizaFerias.Tab <> 0 Then Call TrocaTab(tabParametrizaFerias, 0)
                    Call supVoltaCampo(mskCdTipoMediaPerFechado)

                    Exit Sub

                End If

            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Public Sub mskQtMesesAquisicao_Leave()
        Try

            If Not supValidaCampo(mskQtMesesAquisicao) Then Exit Sub

            If (mskQtMesesAquisicao.Text = "") Then
                mskQtMesesAquisicao.Text = "0"
            End If

            ' Val is compared with 12 after a blank becomes "0": "13" is rejected and "12" passes.
            If Val(mskQtMesesAquisicao.Text) > 12 Then

                Call supSMsgBox("Quantidade de meses maior que 12.", vbExclamation)
                If tabParametrizaFerias.Tab <> 0 Then Call TrocaTab(tabParametrizaFerias, 0)
                Call supVoltaCampo(mskQtMesesAquisicao)


                Exit Sub

            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Rather than rejecting, this clamps: if Crítica is filled and larger than Concessão, it is
    ''' set equal. For example, Concessão 6 and Crítica 8 leaves Crítica at 6. It also turns a blank
    ''' acquisition field into "0".
    ''' </summary>
    Public Sub mskQtMesesConcessao_Leave()
        Try

            If Not supValidaCampo(mskQtMesesConcessao) Then Exit Sub

            If (mskQtMesesConcessao.Text = "") Then
                mskQtMesesConcessao.Text = "0"
            End If

            If (mskQtMesesAquisicao.Text = "") Then
                mskQtMesesAquisicao.Text = "0"
            End If

            If (mskQtMesesCritica.Text <> "") And (Val(mskQtMesesCritica.Text) > Val(mskQtMesesConcessao.Text)) Then
                mskQtMesesCritica.Text = mskQtMesesConcessao.Text
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' The same limit checked from the Crítica side, where it is rejected instead: Concessão 6 and
    ''' Crítica 8 shows the warning and returns focus.
    ''' </summary>
    Public Sub mskQtMesesCritica_Leave()
        Try

            If Not supValidaCampo(mskQtMesesCritica) Then Exit Sub

            If (mskQtMesesCritica.Text = "") Then
                mskQtMesesCritica.Text = "0"
            End If

            If Val(mskQtMesesConcessao.Text) < Val(mskQtMesesCritica.Text) Then

                Call supSMsgBox("Meses para Crítica deve ser menor ou igual que Meses para Concessão.", vbExclamation)
                If tabParametrizaFerias.Tab <> 0 Then Call TrocaTab(tabParametrizaFerias, 0)
                Call supVoltaCampo(mskQtMesesCritica)

                Exit Sub

            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Returns one tag for each table that has a row with this vacation type, in the order
    ''' Funcionario, PeriodoAquisicao, MovimentoFuncao; an empty string means none was found. Val
    ''' turns non-numeric input into 0 before CLng.
    ''' </summary>
    Private Function ProcuraTipoFeriasFuncionario(PtipoFerias) As String

        Dim snpRegsEncontrados As VBLibrary.DAORecordset

        glbSQL = "Select CdTipoFerias" & _
                 " from Funcionario" & _
                 " where CdTipoFerias = " & CLng(Val(PtipoFerias))

        ProcuraTipoFeriasFuncionario = ""
        ' Each query runs only if the one before it opened (supCreateRecordset returned -1), so a
        ' failure stops the checks and returns the tags found so far.
        If (supCreateRecordset(glbSQL, 0,
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                             dbUseClientBatchCursor,
                             glbPlataforma, snpRegsEncontrados) = -1) Then

            ' Not EOF means at least one row has the code; the row itself is never read.
            If snpRegsEncontrados.EOF = False Then
                ProcuraTipoFeriasFuncionario = " <Funcionário> "

            End If

            ' The recordset is closed before the variable is reused for the next table's query.
            snpRegsEncontrados.Close()

            glbSQL = "Select CdTipoFerias" & _
                    " from PeriodoAquisicao" & _
                    " where CdTipoFerias = " & CLng(Val(PtipoFerias))

            If (supCreateRecordset(glbSQL, 0,
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                 dbUseClientBatchCursor,
                                 glbPlataforma, snpRegsEncontrados) = -1) Then

                If snpRegsEncontrados.EOF = False Then
                    ProcuraTipoFeriasFuncionario = ProcuraTipoFeriasFuncionario & " <Período de Férias> "

                End If

                snpRegsEncontrados.Close()

                glbSQL = "Select CdTipoFerias" & _
                        " from MovimentoFuncao" & _
                        " where CdTipoFerias = " & CLng(Val(PtipoFerias))

                ' The last query adds the contract-movement tag when MovimentoFuncao has any row
                ' with this code.
                If (supCreateRecordset(glbSQL, 0,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                     dbUseClientBatchCursor,
                                     glbPlataforma, snpRegsEncontrados) = -1) Then

                    If snpRegsEncontrados.EOF = False Then
                        ProcuraTipoFeriasFuncionario = ProcuraTipoFeriasFuncionario & " <Movimento Contrato> "

                    End If

                    snpRegsEncontrados.Close()

                End If

            End If

        End If

    End Function

End Class
