' Validates the typed reinstatement first: the right to save, a date, the 30-day limit and no
' payroll record after it, stopping at the first failure. It then writes FUNCIONARIO and
' HISTORICO_REINTEGRACAO in one transaction that rolls back and stops at any failed statement. The
' S-2298 is queued only after the commit. The method relies on locdtRescisao,
' locdtUltimaReintegracao and locFila2298 already holding the shown contract's dismissal date, its
' last reinstatement date and its queue.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrReintegracao

    ''' <summary>
    ''' Saves the reinstatement, the mirror of sbbButtonBar_Exclui: the contract (FUNCIONARIO) takes the
    ''' reinstatement's date, kind, lawsuit, amnesty law and payment-in-court flag, keeping its dismissal
    ''' (which Exclui restores), and HISTORICO_REINTEGRACAO keeps the reinstatement with that dismissal
    ''' (the row of the one shown, when it is edited, is replaced). Once committed, the eSocial queue gets
    ''' its S-2298 (a correction when the same date was already there).
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim locCdMatricula As Integer
        Dim locSqContrato As Short
        Dim dtReintegracao As Date

        Try
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
            If Not VB6Methods.IsDate6(Me.mskDtReintegracao.Text) Then
                supSMsgBox("Informe a Data de Reintegração.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskDtReintegracao)
                Exit Sub
            End If
            ' The 30-day limit is checked only when locdtRescisao holds a dismissal date; without
            ' one, any valid date goes on to the payroll check.
            If VB6Methods.IsDate6(locdtRescisao) AndAlso Not IsDataReintegracaoValida(Me.mskDtReintegracao.Text) Then
                supSMsgBox("Data de Reintegração não pode ser posterior a 30 dias da data atual.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskDtReintegracao)
                Exit Sub
            End If
            If PossuiFichaAposReintegracao(Me.mskDtReintegracao.Text) Then
                supSMsgBox("Funcionário possui Ficha Financeira após esta data.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskDtReintegracao)
                Exit Sub
            End If

            ' The registration as sbbButtonBar_Exclui reads it ("1234-5" is 12345).
            If InStr(Me.txtCdMatricula.Text, "-") Then
                ' This keeps everything but the last two characters and appends the last one, so
                ' it assumes one digit after the hyphen: "1234-5" has length 6, which gives "1234"
                ' & "5".
                locCdMatricula = CInt(Trim(Mid(Me.txtCdMatricula.Text, 1, VB6Methods.Len6(Me.txtCdMatricula.Text) - 2) & Mid(Me.txtCdMatricula.Text, VB6Methods.Len6(Me.txtCdMatricula.Text), 1)))
            Else
                locCdMatricula = CInt(Trim(Me.txtCdMatricula.Text))
            End If
            locSqContrato = CShort(Me.mskSqContrato.Text)
            dtReintegracao = CDate(Me.mskDtReintegracao.Text)
            ' A correction only when the last reinstatement read for the contract has exactly the
            ' typed date; any other day counts as a new inclusion, which decides both the log's
            ' ALT/INC and Retificar versus Incluir.
            Dim retificacao As Boolean = VB6Methods.IsDate6(locdtUltimaReintegracao) AndAlso CDate(locdtUltimaReintegracao) = dtReintegracao

            Dim tipo As Integer = ValorItem(cbocdTipoReintegracao)
            Dim leiAnistia As Integer = ValorItem(cbonrLeiAnistia)
            Dim pagaJuizo As Integer = ValorItem(cboindPagtoJuizo)
            ' An empty process number is stored as one space, not as an empty string or NULL.
            Dim processo As String = If(Trim(msknrProcessoJudicialReintegracao.Text) = "", " ", Trim(msknrProcessoJudicialReintegracao.Text))

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            supBeginTrans()

            If Not supExecutaSQLParametros("UPDATE FUNCIONARIO SET dtReintegracao = ?, cdTipoReintegracao = ?, nrProcessoJudicialReintegracao = ?," &
                                           " nrLeiAnistia = ?, inReintegracaoPagaJuizo = ? WHERE cdMatricula = ? AND SqContrato = ?",
                                           glbDatabaseEmpresaODBC, dtReintegracao, tipo, processo, leiAnistia, pagaJuizo, locCdMatricula, locSqContrato) Then
                supRollback()
                Exit Sub
            End If

            ' Deleting by the previous reinstatement date, not the typed one, lets an edit that
            ' changes the date replace the old row instead of leaving a second one.
            If VB6Methods.IsDate6(locdtUltimaReintegracao) Then
                If Not supExecutaSQLParametros("DELETE FROM HISTORICO_REINTEGRACAO WHERE cdMatricula = ? AND SqContrato = ? AND dtReintegracao = ?",
                                               glbDatabaseEmpresaODBC, locCdMatricula, locSqContrato, CDate(locdtUltimaReintegracao)) Then
                    supRollback()
                    Exit Sub
                End If
            End If

            ' The dismissal date goes in as DBNull when locdtRescisao holds no date, so the row is
            ' still written for a contract with no dismissal.
            If Not supExecutaSQLParametros("INSERT INTO HISTORICO_REINTEGRACAO (cdMatricula, sqContrato, dtRescisao, dtReintegracao, cdTipoReintegracao," &
                                           " nrProcessoJudicialReintegracao, nrLeiAnistia, inReintegracaoPagaJuizo) VALUES (?, ?, ?, ?, ?, ?, ?, ?)",
                                           glbDatabaseEmpresaODBC, locCdMatricula, locSqContrato,
                                           If(VB6Methods.IsDate6(locdtRescisao), CObj(CDate(locdtRescisao)), DBNull.Value),
                                           dtReintegracao, tipo, processo, leiAnistia, pagaJuizo) Then
                supRollback()
                Exit Sub
            End If

            supLogAtualizacao(sbbButtonBar.Menu, If(retificacao, "ALT", "INC") & "Historico Reintegração - Matrícula: " & locCdMatricula & "; Contrato: " & locSqContrato)
            supCommitTrans()

            ' After the commit, as sbbButtonBar_Exclui removes it from the queue.
            If funHabilitaeSocial("Eventos", False) And eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) Then
                If retificacao Then
                    locFila2298.Retificar(dtReintegracao, locCdMatricula, locSqContrato)
                Else
                    locFila2298.Incluir(dtReintegracao, locCdMatricula, locSqContrato)
                End If
            End If

            ' Only a full success clears the form; every early exit keeps the typed values for
            ' another try.
            supLimpaForm(Me.Form)
        Catch ex As Exception
            supRollback()
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>The value (ItemData) of a combo's chosen entry; 0 for the blank first entry.</summary>
    Private Shared Function ValorItem(ByVal parCombo As SUControls.ISUComboBox) As Integer
        ' ListIndex is -1 with nothing chosen and 0 for the blank first entry; both give 0.
        If parCombo.ListIndex <= 0 Then Return 0
        Return parCombo.ItemData(parCombo.ListIndex)
    End Function

End Class
