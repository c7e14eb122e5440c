Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Class frmEstruturaPlanoContaIC

    ''' <summary>
    ''' The Grava button (joined in New), which no piece held. Grava is enabled only for a level
    ''' read from ICEstruturaLancamento (mskNivelLancamento_Leave), so it writes back what that
    ''' read shows: the level's description, captions, type ("A"/"N"), size, decimals, limits and
    ''' general-event mark; the record types' contents (Sim/Não) the grid toggles; and, when the
    ''' cost-centre mark was clicked, the type's nrNivelCCusto (this level when marked, none when
    ''' unmarked while it was this level). One transaction, logged as Exclui logs.
    ''' </summary>
    Private Sub sbbButtonBar_Grava()
        Dim locTipo As Integer = CInt(Val(mskcdtipointegracao.Text))
        Dim locNivel As Integer = CInt(Val(mskNivelLancamento.Text))
        Dim locCodigos() As Short = {1, 2, 3, 4, 5, 6, 8, 9, 10}
        Dim locOk As Boolean
        Dim locSituacao() As String, locConteudo() As String

        Try
            If Not supCampoPreenchido(txtdsLabelTela) Then Exit Sub
            If Not supCampoPreenchido(cbotpCampo) Then Exit Sub
            If Not supCampoPreenchido(mskvlTamanhoCampo) Then Exit Sub
            If Val(mskvlMinimo.Text) > Val(mskvlMaximo.Text) Then
                supSMsgBox("Valor mínimo deve ser menor ou igual ao máximo!", vbExclamation)
                supVoltaCampo(mskvlMinimo)
                Exit Sub
            End If
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then Exit Sub

            supBeginTrans()

            locOk = supExecutaSQLParametros("UPDATE ICEstruturaLancamento SET dsNivelEstruturaLancamento = ?, dsLegendalTela = ?, dsLegendaRelatorio = ?," &
                                            " tpCampo = ?, vlTamanhoCampo = ?, vlDecimaisCampo = ?, vlMinimo = ?, vlMaximo = ?, inGeralEvento = ?" &
                                            " WHERE cdTipoIntegracao = ? AND cdNivelEstruturaLancamento = ?",
                                            glbDatabaseEmpresaODBC, txtDescricao.Text, txtdsLabelTela.Text, txtdsLabelRelatorio.Text,
                                            If(cbotpCampo.ListIndex = 1, "N", "A"), CInt(Val(mskvlTamanhoCampo.Text)),
                                            If(cbovlDecimaisCampo.ListIndex > -1, cbovlDecimaisCampo.ListIndex, 0),
                                            Val(mskvlMinimo.Text), Val(mskvlMaximo.Text),
                                            If(chkinGeralEvento.Value = CheckBoxConstants.vbChecked, -1, 0), locTipo, locNivel)

            ' The record types' contents, for the types whose grid is open (their rows exist).
            If locOk And trgtpRegistro.Enabled Then
                With LoctpRegistro(3)
                    locSituacao = {.campo1, .campo2, .campo3, .campo4, .campo5, .campo6, .campo7, .campo8, .campo9}
                End With
                With LoctpRegistro(4)
                    locConteudo = {.campo1, .campo2, .campo3, .campo4, .campo5, .campo6, .campo7, .campo8, .campo9}
                End With
                For i = 0 To UBound(locCodigos)
                    If Trim(locSituacao(i)) <> "" Then
                        locOk = supExecutaSQLParametros("UPDATE ICEstruturaLancamentoRegistro SET DsConteudo = ?" &
                                                        " WHERE cdTipoIntegracao = ? AND cdNivelEstruturaLancamento = ? AND cdTpRegistro = ?",
                                                        glbDatabaseEmpresaODBC, locConteudo(i), locTipo, locNivel, locCodigos(i))
                        If Not locOk Then Exit For
                    End If
                Next
            End If

            If locOk And locinAltNivelCCusto Then
                If chkinCCusto.Value = CheckBoxConstants.vbChecked Then
                    locOk = supExecutaSQLParametros("UPDATE ICTIPO SET nrNivelCCusto = ? WHERE cdTipoIntegracao = ?", glbDatabaseEmpresaODBC, locNivel, locTipo)
                Else
                    locOk = supExecutaSQLParametros("UPDATE ICTIPO SET nrNivelCCusto = 0 WHERE cdTipoIntegracao = ? AND nrNivelCCusto = ?", glbDatabaseEmpresaODBC, locTipo, locNivel)
                End If
            End If

            If Not locOk Then
                supRollback()
                Exit Sub
            End If

            Call supLogAtualizacao(Me.sbbButtonBar.Menu, "ALT Plano de Contas-Tipo Integração:" & mskcdtipointegracao.Text & ";Informação de Lançamento Estrutura:" & mskNivelLancamento.Text)
            supCommitTrans()
            locinAltNivelCCusto = 0

            Call supLimpaForm(Me)
        Catch ex As Exception
            supRollback()
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
