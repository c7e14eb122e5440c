' Event handlers for a form that records supporting documents against a subempenho. Leaving the
' document number either loads a stored document or, for a new one, proposes the amount still to
' be accounted for and requires a liquidation (and, from 2001, a payment) for the empenho. Either
' path then enables saving and locks the key fields. The time fields share one pattern: on entry
' the colon is dropped so the user edits four digits, and on leave the value is range-checked,
' reformatted as hh:mm and compared with the departure time. Every Leave handler except the
' matrícula one skips validation when focus moved to the tab strip or a key field.
Option Explicit On
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Looks up the document by year, month, empenho, subempenho, document number and management
    ''' unit. A found row fills the form and sets locAltera to -1. Otherwise locAltera stays 0 and
    ''' the new-document checks below run.
    ''' </summary>
    Private Sub txtDocumento_Leave() Handles txtDocumento.Leave

        ' Both flags are reset on every leave so values from a previously loaded document do not
        ' carry over when this number is not found.
        locAltera = 0

        locValorAnterior = 0

        Dim snpDocumentos As VBLibrary.DAORecordset

        ' Moving to the tab strip or to one of these key fields skips every check, so the user can
        ' change tabs or return to the keys without being held here.
        If ActiveControl6 Is picTabs OrElse ActiveControl6 Is txtnrNota OrElse ActiveControl6 Is txtRecibo OrElse ActiveControl6 Is txtBilhete OrElse ActiveControl6 Is mskAnoFolha OrElse ActiveControl6 Is txtMatriculaDiaria OrElse ActiveControl6 Is txtDocumento Then Exit Sub

        If supValidaCampo(txtDocumento) = False Then

            Exit Sub

        End If

        If supCampoPreenchido(txtDocumento) = False Then

            Exit Sub

        End If

        glbSQL = "SELECT * FROM SC_DocumentoDiversos"

        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & lblAno.Caption

        glbSQL = glbSQL & " AND dtMesMovimento = " & Val(mskMes.Text)

        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"

        glbSQL = glbSQL & " AND idEmpenho = 1 And nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text) & " "

        glbSQL = glbSQL & " AND nrDocumento = '" & Replace(txtDocumento.Text, "'", "''") & "'"

        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, , glbPlataforma, snpDocumentos) Then

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            Exit Sub

        End If

        If snpDocumentos.EOF = False Then

            ' A supplier code of 0 is shown as a blank field instead of "0".
            mskCredorDoc.Text = If(snpDocumentos("cdFornecedor").Value = 0, "", snpDocumentos("cdFornecedor").Value)

            mskDataDoc.Text = snpDocumentos("dtEmissao").Value

            txtValorDoc.Text = snpDocumentos("vlTotal").Value

            supFormataConteudo(txtValorDoc)

            ' Before 2001 the committed value is the figure kept as the previous value. From 2001
            ' the total value is kept.
            If Year(glbDtMovimento) < 2001 Then

                txtvlComprometidoDoc.Text = snpDocumentos("vlComprometido").Value

                supFormataConteudo(txtvlComprometidoDoc)

                locValorAnterior = snpDocumentos("vlComprometido").Value

            Else

                locValorAnterior = snpDocumentos("vlTotal").Value

            End If

            txtNomeDoc.Text = snpDocumentos("nmDocumento").Value

            txtDescricaoDoc.Text = snpDocumentos("dsDocumento").Value

            mskDtComprovacaoDoc.Text = snpDocumentos("dtPagamento").Value

            If Year(glbDtMovimento) < 2001 Then

                mskDtLiquidacaoDoc.Text = snpDocumentos("dtLiquidacao").Value

                mskDtExigibilidadeDoc.Text = snpDocumentos("dtExigibilidade").Value

            End If

            ' A null justification date becomes an empty field, and a null supplier name becomes a
            ' single space.
            mskDtJustificativaDoc.Text = If(IsNull(snpDocumentos("dtJustificativa").Value), "", snpDocumentos("dtJustificativa").Value)

            txtRazaoDoc.Text = If(IsNull(snpDocumentos("nmFornecedor").Value), " ", snpDocumentos("nmFornecedor").Value)

            mskTipoCredorDoc.Text = snpDocumentos("idTipoEmitente").Value

            ' The issuer type picks the mask for nrCGCCPF: 1 uses an 11-digit mask, 2 uses a
            ' 14-digit mask with slash and dash, and 3 uses a plain 11-digit mask. Any other type
            ' leaves the label and mask as they were.
            If mskTipoCredorDoc.Text = "1" Then

                lblTipoCredorDoc.Caption = "Pessoa Física"

                mskCgcDoc.Mask = "000000000-00"

                mskCgcDoc.Text = snpDocumentos("nrCGCCPF").Value

                If supValidaCPF(mskCgcDoc) = False Then

                End If

            ElseIf mskTipoCredorDoc.Text = "2" Then

                lblTipoCredorDoc.Caption = "Pessoa Jurídica"

                mskCgcDoc.Mask = "00000000/0000-00"

                mskCgcDoc.Text = snpDocumentos("nrCGCCPF").Value

                If supValidaCGC(mskCgcDoc) = False Then

                End If

            ElseIf mskTipoCredorDoc.Text = "3" Then

                lblTipoCredorDoc.Caption = "Outros"

                mskCgcDoc.Mask = "00000000000"

                mskCgcDoc.Text = snpDocumentos("nrCGCCPF").Value

            End If

            ' Marks the record as existing. This makes the block below skip the amount and
            ' liquidation checks, and allows deletion.
            locAltera = -1

            sbbButtonBar.ButtonEnabled("Exclui") = True

        End If

        snpDocumentos.Close()

        ' Only a new document reaches here. The proposed value is the sum of paid minus
        ' accounted-for over the empenho's values. For example, 1000 paid and 600 accounted for
        ' gives 400. With no matching rows the sum is null, the field gets 0, and the check below
        ' rejects it.
        If locAltera = 0 Then

            glbSQL = "SELECT SUM(vlPago - vlComprovado) As VlAPrestar FROM ValoresEmpenho"

            glbSQL = glbSQL & " WHERE nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)

            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(lblAno.Caption) & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"

            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, snpValoresEmpenho) Then

                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                Exit Sub

            End If

            txtValorDoc.Text = If(IsNull(snpValoresEmpenho("VlAPrestar").Value), 0, snpValoresEmpenho("VlAPrestar").Value)

            supFormataConteudo(txtValorDoc)

            If Year(glbDtMovimento) < 2001 Then

                txtvlComprometidoDoc.Text = If(IsNull(snpValoresEmpenho("VlAPrestar").Value), 0, snpValoresEmpenho("VlAPrestar").Value)

                supFormataConteudo(txtvlComprometidoDoc)

                ' Pre-2001 movements test the committed field and later ones test the document
                ' value. Both hold the same proposed amount, so a zero or negative balance stops
                ' entry and returns focus to the document number.
                If CDec(txtvlComprometidoDoc.Text) <= 0 Then

                    supSMsgBox("Não há valor a comprovar!", 16)

                    supVoltaCampo(txtDocumento)

                    snpValoresEmpenho.Close()

                    Exit Sub

                End If

            Else

                If CDec(txtValorDoc.Text) <= 0 Then

                    supSMsgBox("Não há valor a comprovar!", 16)

                    supVoltaCampo(txtDocumento)

                    snpValoresEmpenho.Close()

                    Exit Sub

                End If

            End If

            snpValoresEmpenho.Close()

            ' DataLiquidacao is expected to leave locDtLiquidacao empty when the empenho has no
            ' liquidation. Focus then goes back to the empenho field rather than the document.
            DataLiquidacao()

            If locDtLiquidacao = "" Then

                supSMsgBox("Não existe liquidação para este empenho!", 16)

                supVoltaCampo(mskEmpenho)

                Exit Sub

            End If

            ' A payment is required only for movements from 2001 on. DataPagamento signals a
            ' missing payment through locdtPagamento in the same way.
            If Year(glbDtMovimento) > 2000 Then

                DataPagamento()

                If locdtPagamento = "" Then

                    supSMsgBox("Não existe pagamento para este empenho!", 64)

                    supVoltaCampo(mskEmpenho)

                    Exit Sub

                End If

            End If

        End If

        ' Both the load path and the new-document path end here. Locking txtDocumento and the key
        ' through DesabilitaChave fixes which document a save applies to.
        sbbButtonBar.ButtonEnabled("Grava") = True

        txtDocumento.Enabled = False

        DesabilitaChave()

        ' A blocked movement turns save and delete off again, overriding what was enabled above.
        If locMvtoBloqueado.Value = "1" Then

            sbbButtonBar.ButtonEnabled("Grava") = False

            sbbButtonBar.ButtonEnabled("Exclui") = False

        End If

    End Sub

    Private Sub txtHrChegadaBilhete_Enter() Handles txtHrChegadaBilhete.Enter

        ' Turns a stored hh:mm into four digits for editing, for example 14:30 becomes 1430.
        txtHrChegadaBilhete.Text = Mid(txtHrChegadaBilhete.Text, 1, 2) & Mid(txtHrChegadaBilhete.Text, 4, 2)

    End Sub

    Private Sub txtHrChegadaBilhete_Leave() Handles txtHrChegadaBilhete.Leave

        If ActiveControl6 Is picTabs OrElse ActiveControl6 Is txtnrNota OrElse ActiveControl6 Is txtRecibo OrElse ActiveControl6 Is txtBilhete OrElse ActiveControl6 Is mskAnoFolha OrElse ActiveControl6 Is txtMatriculaDiaria OrElse ActiveControl6 Is txtDocumento Then Exit Sub

        If Not supValidaCampo(txtHrChegadaBilhete) Then

            Exit Sub

        End If

        If Not supNumericoPreenchido(txtHrChegadaBilhete, True) Then

            Exit Sub

        End If

        txtHrChegadaBilhete.Text = txtHrChegadaBilhete.Text

        ' Accepts four-digit values from 1 to 2400. For example, 1430 passes while 0000 and 2500
        ' are rejected. Minutes are checked only after formatting.
        If Val(txtHrChegadaBilhete.Text) = 0 Or Val(txtHrChegadaBilhete.Text) > 2400 Then

            supSMsgBox("A Hora é inválida.", 16)

            supVoltaCampo(txtHrChegadaBilhete)

            Exit Sub

        End If

        ' The "00:00" format turns 1430 into 14:30, so characters 4 and 5 hold the minutes.
        txtHrChegadaBilhete.Text = VB6Methods.Format6(txtHrChegadaBilhete.Text, "00:00", 0, 0)

        ' Minutes are compared as text. A valid two-digit value like "30" passes, while 1275
        ' becomes 12:75 and fails because "75" is greater than "59".
        If Mid(txtHrChegadaBilhete.Text, 4, 2) > "59" Then

            supSMsgBox("Hora inválida!", 16)

            supVoltaCampo(txtHrChegadaBilhete)

            Exit Sub

        End If

        ' The arrival time is compared with the departure time only when locData and locDataSaida
        ' fall on the same day. A later arrival date allows any time. Unlike the errors above,
        ' this warning returns focus but does not exit early.
        If VB6VariantMethods.DateDiff6("d", locData, locDataSaida, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0 Then

            If Val(txtHrChegadaBilhete.Text) <= Val(txtHrSaidaBilhete.Text) Then

                supSMsgBox("Horário de Chegada menor que horário de saída", 48)

                supVoltaCampo(txtHrChegadaBilhete)

            End If

        End If

    End Sub

    Private Sub txtHrChegadaDiaria_Enter() Handles txtHrChegadaDiaria.Enter

        ' Same colon removal as the ticket arrival time, applied to the per-diem arrival field.
        txtHrChegadaDiaria.Text = Mid(txtHrChegadaDiaria.Text, 1, 2) & Mid(txtHrChegadaDiaria.Text, 4, 2)

    End Sub

    Private Sub txtHrChegadaDiaria_Leave() Handles txtHrChegadaDiaria.Leave

        If ActiveControl6 Is picTabs OrElse ActiveControl6 Is txtnrNota OrElse ActiveControl6 Is txtRecibo OrElse ActiveControl6 Is txtBilhete OrElse ActiveControl6 Is mskAnoFolha OrElse ActiveControl6 Is txtMatriculaDiaria OrElse ActiveControl6 Is txtDocumento Then Exit Sub

        If Not supValidaCampo(txtHrChegadaDiaria) Then

            Exit Sub

        End If

        If Not supNumericoPreenchido(txtHrChegadaDiaria, True) Then

            Exit Sub

        End If

        txtHrChegadaDiaria.Text = txtHrChegadaDiaria.Text

        ' Same 1–2400 range and minute checks as the ticket arrival time.
        If Val(txtHrChegadaDiaria.Text) = 0 Or Val(txtHrChegadaDiaria.Text) > 2400 Then

            supSMsgBox("Hora inválida!", 16)

            supVoltaCampo(txtHrChegadaDiaria)

            Exit Sub

        End If

        txtHrChegadaDiaria.Text = VB6Methods.Format6(txtHrChegadaDiaria.Text, "00:00", 0, 0)

        If Mid(txtHrChegadaDiaria.Text, 4, 2) > "59" Then

            supSMsgBox("Hora inválida!", 16)

            supVoltaCampo(txtHrChegadaDiaria)

            Exit Sub

        End If

        ' Per-diem arrival must follow per-diem departure when both fall on the same day.
        If VB6VariantMethods.DateDiff6("d", locData, locDataSaida, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0 Then

            If Val(txtHrChegadaDiaria.Text) <= Val(txtHrSaidaDiaria.Text) Then

                supSMsgBox("Horário de Chegada menor que horário de saída", 48)

                supVoltaCampo(txtHrChegadaDiaria)

            End If

        End If

    End Sub

    Private Sub txtHrSaidaBilhete_Enter() Handles txtHrSaidaBilhete.Enter

        ' Strips the colon from the ticket departure time for editing.
        txtHrSaidaBilhete.Text = Mid(txtHrSaidaBilhete.Text, 1, 2) & Mid(txtHrSaidaBilhete.Text, 4, 2)

    End Sub

    Private Sub txtHrSaidaBilhete_Leave() Handles txtHrSaidaBilhete.Leave

        If ActiveControl6 Is picTabs OrElse ActiveControl6 Is txtnrNota OrElse ActiveControl6 Is txtRecibo OrElse ActiveControl6 Is txtBilhete OrElse ActiveControl6 Is mskAnoFolha OrElse ActiveControl6 Is txtMatriculaDiaria OrElse ActiveControl6 Is txtDocumento Then Exit Sub

        If Not supValidaCampo(txtHrSaidaBilhete) Then

            Exit Sub

        End If

        If Not supNumericoPreenchido(txtHrSaidaBilhete, True) Then

            Exit Sub

        End If

        txtHrSaidaBilhete.Text = txtHrSaidaBilhete.Text

        ' Departure times get the range and minute checks but no comparison, since the arrival
        ' handler compares the two.
        If Val(txtHrSaidaBilhete.Text) = 0 Or Val(txtHrSaidaBilhete.Text) > 2400 Then

            supSMsgBox("A Hora é inválida.", 16)

            supVoltaCampo(txtHrSaidaBilhete)

            Exit Sub

        End If

        txtHrSaidaBilhete.Text = VB6Methods.Format6(txtHrSaidaBilhete.Text, "00:00", 0, 0)

        If Mid(txtHrSaidaBilhete.Text, 4, 2) > "59" Then

            supSMsgBox("Hora inválida!", 16)

            supVoltaCampo(txtHrSaidaBilhete)

        End If

    End Sub

    Private Sub txtHrSaidaDiaria_Enter() Handles txtHrSaidaDiaria.Enter

        ' Strips the colon from the per-diem departure time for editing.
        txtHrSaidaDiaria.Text = Mid(txtHrSaidaDiaria.Text, 1, 2) & Mid(txtHrSaidaDiaria.Text, 4, 2)

    End Sub

    Private Sub txtHrSaidaDiaria_Leave() Handles txtHrSaidaDiaria.Leave

        If ActiveControl6 Is picTabs OrElse ActiveControl6 Is txtnrNota OrElse ActiveControl6 Is txtRecibo OrElse ActiveControl6 Is txtBilhete OrElse ActiveControl6 Is mskAnoFolha OrElse ActiveControl6 Is txtMatriculaDiaria OrElse ActiveControl6 Is txtDocumento Then Exit Sub

        If Not supValidaCampo(txtHrSaidaDiaria) Then

            Exit Sub

        End If

        If Not supNumericoPreenchido(txtHrSaidaDiaria, True) Then

            Exit Sub

        End If

        txtHrSaidaDiaria.Text = txtHrSaidaDiaria.Text

        ' Same range and minute checks as the ticket departure time.
        If Val(txtHrSaidaDiaria.Text) = 0 Or Val(txtHrSaidaDiaria.Text) > 2400 Then

            supSMsgBox("Hora é inválida.", 16)

            supVoltaCampo(txtHrSaidaDiaria)

            Exit Sub

        End If

        txtHrSaidaDiaria.Text = VB6Methods.Format6(txtHrSaidaDiaria.Text, "00:00", 0, 0)

        If Mid(txtHrSaidaDiaria.Text, 4, 2) > "59" Then

            supSMsgBox("Hora inválida!", 16)

            supVoltaCampo(txtHrSaidaDiaria)

        End If

    End Sub

    Private Sub txtMatriculaBilhete_Leave() Handles txtMatriculaBilhete.Leave

        If supValidaCampo(txtMatriculaBilhete) = True Then

            txtMatriculaBilhete.Text = txtMatriculaBilhete.Text

        End If

    End Sub

    Private Sub txtMatriculaDiaria_ButtonClick() Handles txtMatriculaDiaria.ButtonClick

        ' The hourglass is set before the lookup opens, and LocControle is -1 only while
        ' funConsultaTabela runs.
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        LocControle = -1

        Call funConsultaTabela("Diaria", True)

        LocControle = 0

        ' An empty glbItemSelect means nothing was chosen, and the field is left unchanged.
        If glbItemSelect <> "" Then

            txtMatriculaDiaria.Text = glbItemSelect

            ' Clears the shared selection so a later lookup does not pick up this value.
            glbItemSelect = VB6VariantMethods.Null6

            ' Moves focus on as if the user had pressed Tab.
            SendKeys("{TAB}", False)

        End If

    End Sub

End Class
