' Loads a commitment (empenho) and one of its sub-commitments (subempenho) from the movement
' database, works out their committed and paid amounts into form-level fields, and deletes a
' stored advance-resource document record. The loaders share the locErro flag. PegaDadosSubempenho
' resets it to 0 and sets it to -1 when data is missing, and both value loaders return at once
' while it is nonzero, so the data loader has to run before them. Every query left-pads the typed
' empenho number with zeros to six characters and doubles single quotes. Deletion first re-reads
' the record, then deletes it inside a transaction that is rolled back on error.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Partial Public Class frmDoctoRecursoAntecipado
    Inherits SUControls.SUForm

#Region "DEFAULTS CONTROLES ACTIVEX"
#End Region

    Private Sub PegaDadosSubempenho()

        ' Cleared here so that the value loaders react only to failures from the current lookup.
        locErro = 0

        glbSQL = "SELECT * from Empenho where cdUnidadeGestora = " & locCdUG & " And dtAnoEmissao = " & Val(mskdtAnoRestos.Text)
        ' The number is zero-padded to six characters, so a typed "42" is matched as '000042'.
        glbSQL = glbSQL & " AND nrEmpenho = '" & String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"

        ' If the recordset cannot be created, the method returns with locErro still 0, so the
        ' value loaders are not stopped by it.
        If Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpEmpenho) Then
            Exit Sub
        End If

        ' No matching empenho sets the flag to -1 and sends focus back to the empenho number
        ' field.
        If snpEmpenho.EOF Then
            locErro = -1
            Call supSMsgBox("Empenho não Cadastrado!", vbInformation + vbOKOnly)
            snpEmpenho.Close()
            Call supVoltaCampo(txtNrEmpenho)
            Exit Sub
        End If

        glbSQL = "SELECT * from Subempenho where cdUnidadeGestora = " & locCdUG & " And dtAnoEmissao = " & Val(mskdtAnoRestos.Text)
        glbSQL = glbSQL & " AND nrEmpenho = '" & String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"
        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(mskNrSubempenho.Text)

        If Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpSubempenho) Then
            Exit Sub
        End If

        If snpSubempenho.EOF Then
            locErro = -1
            Call supSMsgBox("Subempenho não Cadastrado!", vbInformation + vbOKOnly)
            ' The empenho recordset is still open from the first query, so both recordsets are
            ' closed on this path.
            snpEmpenho.Close()
            snpSubempenho.Close()
            Call supVoltaCampo(mskNrSubempenho)
            Exit Sub
        End If

        ' The emission date comes from the subempenho row, while the fund source comes from the
        ' parent empenho.
        locdtEmissaoEmpenho = snpSubempenho("dtEmissaoSubempenho").Value
        locFonteRecurso = snpEmpenho("cdFonteRecurso").Value
        snpEmpenho.Close()
        snpSubempenho.Close()

    End Sub

    Private Sub PegaValoresEmpenho()

        Dim locvlPagoSubempenho As Decimal
        ' Skips the lookup when PegaDadosSubempenho flagged missing data.
        If locErro Then Exit Sub

        locvlPagoSubEmpenho = 0

        glbSQL = "SELECT Sum(vlPago) as VlPagoSubemp From ValoresEmpenho Where cdUnidadeGestora = " & locCdUG & " And dtAnoEmissao = " & Val(mskdtAnoRestos.Text)
        glbSQL = glbSQL & " AND nrEmpenho = '" & String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"
        glbSQL = glbSQL & " AND nrSequenciaSubempenho > 0"

        If Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpValoresEmpenho) Then
            Exit Sub
        End If

        If snpValoresEmpenho.EOF Then
            locErro = -1
            Call supSMsgBox("Valores do Empenho não Encontrado!", vbInformation + vbOKOnly)
            Call supVoltaCampo(txtNrEmpenho)
            snpValoresEmpenho.Close()
            Exit Sub
        End If

        locvlPagoSubempenho = If(IsNull(snpValoresEmpenho("vlPagosubemp").Value), 0, snpValoresEmpenho("vlPagosubemp").Value)
        snpValoresEmpenho.Close()

        ' The row with sequence 0 holds the empenho's own totals.
        glbSQL = "SELECT * from ValoresEmpenho where cdUnidadeGestora = " & locCdUG & " And dtAnoEmissao = " & Val(mskdtAnoRestos.Text)
        glbSQL = glbSQL & " AND nrEmpenho = '" & String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"
        glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0"

        If Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpValoresEmpenho) Then
            Exit Sub
        End If

        If snpValoresEmpenho.EOF Then
            locErro = -1
            Call supSMsgBox("Valores de Empenho não Encontrado!", vbInformation + vbOKOnly)
            Call supVoltaCampo(txtNrEmpenho)
            snpValoresEmpenho.Close()
            Exit Sub
        End If
        ' Net committed is empenhado minus anulado. The paid figure excludes what was paid through
        ' subempenhos: vlPago 1000 with 1000 paid via subempenhos gives locvlPago 0.
        locvlEmpenhado = snpValoresEmpenho("vlEmpenhado").Value - snpValoresEmpenho("vlAnulado").Value
        locvlPago = snpValoresEmpenho("vlPago").Value - locvlPagoSubempenho

        locvlMovtoPrestacao = 0
        locTotalComprovado = 0

        ' A null process number becomes an empty string.
        locnrProcessoPrestacaoContas = If(IsNull(snpValoresEmpenho("nrProcessoPrestacaoContas").Value), "", snpValoresEmpenho("nrProcessoPrestacaoContas").Value)

        ' When everything paid went through subempenhos, the document has to be registered against
        ' a subempenho. The message says "paid" or "liquidated" depending on
        ' glbidUtilizaDoctoPagto.
        If locvlPago = 0 And locvlPagoSubempenho > 0 Then
            locErro = -1
            If glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoPagamento Then
                Call supSMsgBox("Não há valor pago para o Empenho. O cadastramento do documento deverá ser para o Subempenho!", vbCritical + vbOKOnly)
            Else
                Call supSMsgBox("Não há valor liquidado para o Empenho. O cadastramento do documento deverá ser para o Subempenho!", vbCritical + vbOKOnly)
            End If
            Call supVoltaCampo(txtNrEmpenho)
            snpValoresEmpenho.Close()
            Exit Sub
        End If

        snpValoresEmpenho.Close()

    End Sub


    Private Sub PegaValoresSubempenho()

        ' Skips the lookup when an earlier step set the error flag.
        If locErro Then Exit Sub

        glbSQL = "SELECT * from ValoresEmpenho where cdUnidadeGestora = " & locCdUG & " And dtAnoEmissao = " & Val(mskdtAnoRestos.Text)
        glbSQL = glbSQL & " AND nrEmpenho = '" & String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"
        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(mskNrSubempenho.Text)

        If Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpValoresEmpenho) Then
            Exit Sub
        End If

        If snpValoresEmpenho.EOF Then
            locErro = -1
            Call supSMsgBox("Valores de Empenho não Encontrado!", vbInformation + vbOKOnly)
            Call supVoltaCampo(txtNrEmpenho)
            snpValoresEmpenho.Close()
            Exit Sub
        End If

        ' Subempenho values are read straight from its own row, with no other rows subtracted.
        locvlEmpenhado = snpValoresEmpenho("vlEmpenhado").Value - snpValoresEmpenho("vlAnulado").Value
        locvlPago = snpValoresEmpenho("vlPago").Value

        snpValoresEmpenho.Close()

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        ' Runs only after permission and user confirmation. The error handler is armed from here
        ' on.
        If supPermiteExclusao(Me, False, True) AndAlso supConfirmaExclusao() Then
            On Error GoTo TrataErro

            glbSQL = "SELECT * FROM DoctoRecursosAntecipados"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & locCdUG
            ' locidEmpenho below 5 maps to idEmpenho 1 and anything else to 2. The DELETE below
            ' repeats this mapping so that it hits the same row.
            If locidEmpenho < 5 Then
                glbSQL = glbSQL & " And idEmpenho = 1"
            Else
                glbSQL = glbSQL & " And idEmpenho = 2"
            End If

            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskdtAnoRestos.Text)
            glbSQL = glbSQL & " AND nrEmpenho = '" & String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(mskNrSubempenho.Text)
            glbSQL = glbSQL & " AND idTipoDocumento = " & locTpDocumento
            ' The document number is used as typed, without Trim, unlike the empenho number.
            glbSQL = glbSQL & " AND nrDocumento = '" & Replace(txtNrDocumento.Text, "'", "''") & "'"

            If Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpDoctosEmpenho) Then
                Exit Sub
            End If
            ' A missing row means another user already removed it, so the form is cleared instead
            ' of deleting.
            If snpDoctosEmpenho.EOF Then
                snpDoctosEmpenho.Close()
                Call supSMsgBox(" Documento de Empenho não encontrado! O mesmo foi excluído por outro usuário. ", vbInformation)
                Call supLimpaForm(Me)
                Exit Sub
            End If

            snpDoctosEmpenho.Close()

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Authorization is checked before any transaction is opened.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Exit Sub
            End If

            ' The transaction is opened first, and the multi-user access lock is taken inside it.
            Call sugBeginTrans()
            SugBloqueiaAcessoMultiUsuario()

            glbSQL = "DELETE FROM DoctoRecursosAntecipados WHERE cdUnidadeGestora = " & locCdUG
            If locidEmpenho < 5 Then
                glbSQL = glbSQL & " AND idEmpenho = 1"
            Else
                glbSQL = glbSQL & " AND idEmpenho = 2"
            End If

            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(mskdtAnoRestos.Text)
            glbSQL = glbSQL & " AND nrEmpenho = '" & String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"
            glbSQL = glbSQL & " AND NrSequenciaSubempenho = " & Val(mskNrSubempenho.Text)
            glbSQL = glbSQL & " AND idTipoDocumento = " & locTpDocumento
            glbSQL = glbSQL & " AND nrDocumento = '" & Replace(txtNrDocumento.Text, "'", "''") & "'"


            ' Called without a recordset argument, it runs the DELETE built above using the same
            ' keys as the SELECT.
            If Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) Then
                Exit Sub
            End If

            supViabilizaBackup()

            ' Commits only after the delete and the backup step have both completed.
            Call sugCommitTrans()

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Call LimpaForm()

        End If

        Exit Sub

TrataErro:
        Call sugRollback()
        Call sugTrataMensagensSistema()
        Call supLimpaForm(Me)

    End Sub


End Class
