' Deletes the supporting document shown on the active tab of the commitment-documents form and
' reverses its amount in the commitment totals. The handler first re-reads the record to confirm
' it still exists. Then, inside one transaction, it deletes the record from the tab's table and
' subtracts the stored amount from vlComprovado in ValoresEmpenho. It relies on form state set
' elsewhere: locTabAtivo picks the document table, glbNrEmpenho, glbSequenciaSubEmpenho and
' glbAnoEmpenho identify the commitment, and locValorAnterior holds the amount to reverse. Every
' early exit happens before sugBeginTrans, so none of them leaves a transaction open.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6
Imports VisualBasic6_Support
Imports SUControls
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Utils.TratamentoExcecoes

Partial Public Class frmDocumentosEmpenhoFENRETEC
  Inherits SUForm

  ''' <summary>
  ''' Runs only after the user confirms the deletion. The flow is check, delete, adjust totals,
  ''' commit, and then clear the fields through subLimpaDados, which also runs when the Catch
  ''' handles a failure.
  ''' </summary>
  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    ' ****************************************************************************************************
    ' * Nome..........: Exclui (Evento)                                                                  *
    ' * Objetivo......: Esta procedure exclui o registro e limpa o form para nova inclusão.              *
    ' * Parâmetros....: Nenhum                                                                           *
    ' * Retorno.......: Nada                                                                             *
    ' ****************************************************************************************************

    Dim locTipoDocumento As Short
    ' Used only for the payroll lookup that captures the amount to reverse; it is closed on both
    ' the found and not-found branches.
    Dim snpSCDocumentoXXXX As DAORecordset

    If supConfirmaExclusao() Then
      ' Only the payroll tab captures the amount here. For tabs 1, 2, 3, 5 and 6, locValorAnterior
      ' keeps whatever value it held before this handler ran, and that value is what the later
      ' UPDATE subtracts.
      If locTabAtivo = 4 Then
        ' Busca o valor do empenho do documento.
        glbSQL = "SELECT * FROM SC_DocumentoFolhaPagto"
        ' This lookup takes the commitment and subcommitment from mskEmpenho and mskSubEmpenho,
        ' while the confirming query and the DELETE below use glbNrEmpenho and
        ' glbSequenciaSubEmpenho.
        glbSQL += " WHERE dtAnoEmpenho = " & lblAno.Caption
        glbSQL += " AND dtMesMovimento = " & Val(mskMes.Text)
        ' Single quotes are doubled so a number containing an apostrophe stays inside the SQL
        ' literal. Numeric keys go through Val, which yields 0 for blank or non-numeric text, so
        ' an empty month field matches dtMesMovimento = 0.
        glbSQL += " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
        glbSQL += " AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
        glbSQL += " AND idEmpenho = 1"
        glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        ' A failed open restores the normal cursor and leaves before anything is deleted.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpDynaset, glbPlataforma, snpSCDocumentoXXXX) Then
          Screen6.MousePointer = MousePointerConstants.vbDefault
          Exit Sub
        End If
        If Not snpSCDocumentoXXXX.EOF Then
          ' The amount column depends on the movement year. A glbDtMovimento in 2000 reads
          ' vlComprometido; one in 2001 or later reads vlTotal. With no matching row,
          ' locValorAnterior is left unchanged.
          If Year(glbDtMovimento) < 2001 Then
            locValorAnterior = snpSCDocumentoXXXX("vlComprometido").Value
          Else
            locValorAnterior = snpSCDocumentoXXXX("vlTotal").Value
          End If
          snpSCDocumentoXXXX.Close()
        Else
          snpSCDocumentoXXXX.Close()
        End If
      End If
      Try
        ' Only the Nota Fiscal branch sets this to 1. The other branches test it against 0 to
        ' switch on the hourglass, and since the cases are exclusive, they always do.
        locTipoDocumento = 0
        ' Each branch re-reads the target row with the same key columns its DELETE will use. A row
        ' removed by another user since it was loaded is therefore reported, and the form is
        ' cleared instead of running a delete that matches nothing.
        Select Case locTabAtivo
          Case 1
            glbSQL = " SELECT * "
            glbSQL += " FROM SC_DocumentoNotaFiscal "
            glbSQL += " WHERE dtAnoEmpenho = " & lblAno.Caption
            glbSQL += " AND dtMesMovimento = " & Val(mskMes.Text)
            glbSQL += " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL += " AND idEmpenho = 1 "
            glbSQL += " AND nrSequenciaSubEmpenho = " & CStr(glbSequenciaSubEmpenho)
            glbSQL += " AND nrNotaFiscal = '" & Replace(txtnrNota.Text, "'", "''") & "'"
            glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpDynaset, glbPlataforma, snpSCDocumentoNotaFiscal) Then
              Screen6.MousePointer = MousePointerConstants.vbDefault
              Exit Sub
            End If
            ' EOF right after opening means no row matches the key; the recordset is closed before
            ' the message so it is not left open on this exit.
            If snpSCDocumentoNotaFiscal.EOF Then
              snpSCDocumentoNotaFiscal.Close()
              supSMsgBox(" Documento da Nota Fiscal não encontrado! O mesmo foi excluído por outro usuário. ", vbCritical)
              supLimpaForm(Me)
              Exit Sub
            Else
              locTipoDocumento = 1
              snpSCDocumentoNotaFiscal.Close()
              ' Authorization is checked only on the Nota Fiscal tab, and only when the action
              ' came from the menu. A refusal exits before any transaction starts.
              If locPeloMenu = True Then
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                  Exit Sub
                End If
              End If
              Screen6.MousePointer = MousePointerConstants.vbHourglass
            End If
          Case 2
            glbSQL = " SELECT * "
            glbSQL += " FROM SC_DocumentoRecibo "
            glbSQL += " WHERE dtAnoEmpenho = " & lblAno.Caption
            glbSQL += " AND dtMesMovimento = " & Val(mskMes.Text)
            glbSQL += " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL += " AND idEmpenho = 1 "
            glbSQL += " AND nrSequenciaSubEmpenho = " & CStr(glbSequenciaSubEmpenho)
            glbSQL += " AND nrRecibo = '" & Replace(txtRecibo.Text, "'", "''") & "'"
            glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpDynaset, glbPlataforma, snpSCDocumentoRecibo) Then
              Screen6.MousePointer = MousePointerConstants.vbDefault
              Exit Sub
            End If
            If snpSCDocumentoRecibo.EOF Then
              snpSCDocumentoRecibo.Close()
              supSMsgBox(" Documento de Recibo não encontrado! O mesmo foi excluído por outro usuário. ", vbCritical)
              supLimpaForm(Me)
              Exit Sub
            Else
              snpSCDocumentoRecibo.Close()
              If locTipoDocumento = 0 Then
                Screen6.MousePointer = MousePointerConstants.vbHourglass
              End If
            End If
          Case 3
            glbSQL = " SELECT * "
            glbSQL += " FROM SC_DocumentoBilhete"
            glbSQL += " WHERE dtAnoEmpenho = " & lblAno.Caption
            glbSQL += " AND dtMesMovimento = " & Val(mskMes.Text)
            glbSQL += " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL += " AND idEmpenho = 1 "
            glbSQL += " AND nrSequenciaSubEmpenho = " & CStr(glbSequenciaSubEmpenho)
            glbSQL += " AND nrBilhete = '" & Replace(txtBilhete.Text, "'", "''") & "'"
            glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpDynaset, glbPlataforma, snpSCDocumentoBilhete) Then
              Screen6.MousePointer = MousePointerConstants.vbDefault
              Exit Sub
            End If
            If snpSCDocumentoBilhete.EOF Then
              snpSCDocumentoBilhete.Close()
              supSMsgBox(" Documento do Bilhete não encontrado! O mesmo foi excluído por outro usuário. ", vbCritical)
              supLimpaForm(Me)
              Exit Sub
            Else
              snpSCDocumentoBilhete.Close()
              If locTipoDocumento = 0 Then
                Screen6.MousePointer = MousePointerConstants.vbHourglass
              End If
            End If
          Case 4
            glbSQL = " SELECT * "
            ' The payroll key has no document-number column, so this matches every payroll row for
            ' the commitment, subcommitment, month and management unit.
            glbSQL += " FROM SC_DocumentoFolhaPagto"
            glbSQL += " WHERE dtAnoEmpenho = " & lblAno.Caption
            glbSQL += " AND dtMesMovimento = " & Val(mskMes.Text)
            glbSQL += " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL += " AND idEmpenho = 1 "
            glbSQL += " AND nrSequenciaSubEmpenho = " & CStr(glbSequenciaSubEmpenho)
            glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpDynaset, glbPlataforma, snpSCDocumentoFolhaPagto) Then
              Screen6.MousePointer = MousePointerConstants.vbDefault
              Exit Sub
            End If
            If snpSCDocumentoFolhaPagto.EOF Then
              snpSCDocumentoFolhaPagto.Close()
              supSMsgBox(" Documento da Folha de Pagamento não encontrado! O mesmo foi excluído por outro usuário. ", vbCritical)
              supLimpaForm(Me)
              Exit Sub
            Else
              snpSCDocumentoFolhaPagto.Close()
              If locTipoDocumento = 0 Then
                Screen6.MousePointer = MousePointerConstants.vbHourglass
              End If
            End If
          Case 5
            glbSQL = " SELECT * "
            glbSQL += " FROM SC_DocumentoDiarias"
            glbSQL += " WHERE dtAnoEmpenho = " & lblAno.Caption
            glbSQL += " AND dtMesMovimento = " & Val(mskMes.Text)
            glbSQL += " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL += " AND idEmpenho = 1 "
            glbSQL += " AND nrSequenciaSubEmpenho = " & CStr(glbSequenciaSubEmpenho)
            glbSQL += " AND nrMatricula = '" & Replace(txtMatriculaDiaria.Text, "'", "''") & "'"
            glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpDynaset, glbPlataforma, snpSCDocumentoDiarias) Then
              Screen6.MousePointer = MousePointerConstants.vbDefault
              Exit Sub
            End If
            If snpSCDocumentoDiarias.EOF Then
              snpSCDocumentoDiarias.Close()
              supSMsgBox(" Documento de Diárias não encontrado! O mesmo foi excluído por outro usuário. ", vbCritical)
              supLimpaForm(Me)
              Exit Sub
            Else
              snpSCDocumentoDiarias.Close()
              If locTipoDocumento = 0 Then
                Screen6.MousePointer = MousePointerConstants.vbHourglass
              End If
            End If
          Case 6
            glbSQL = " SELECT * "
            glbSQL += " FROM SC_DocumentoDiversos"
            glbSQL += " WHERE dtAnoEmpenho = " & lblAno.Caption
            glbSQL += " AND dtMesMovimento = " & Val(mskMes.Text)
            glbSQL += " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL += " AND idEmpenho = 1 "
            glbSQL += " AND nrSequenciaSubEmpenho = " & CStr(glbSequenciaSubEmpenho)
            glbSQL += " AND nrDocumento = '" & Replace(txtDocumento.Text, "'", "''") & "'"
            glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpDynaset, glbPlataforma, snpSCDocumentoDiversos) Then
              Screen6.MousePointer = MousePointerConstants.vbDefault
              Exit Sub
            End If
            If snpSCDocumentoDiversos.EOF Then
              snpSCDocumentoDiversos.Close()
              supSMsgBox(" Documento Diversos não encontrado! O mesmo foi excluído por outro usuário. ", vbCritical)
              supLimpaForm(Me)
              Exit Sub
            Else
              snpSCDocumentoDiversos.Close()
              If locTipoDocumento = 0 Then
                Screen6.MousePointer = MousePointerConstants.vbHourglass
              End If
            End If
        End Select
        ' From here on, all changes belong to one transaction, committed at the end or rolled back
        ' in the Catch.
        sugBeginTrans()

        SugBloqueiaAcessoMultiUsuario()
        ' Builds the DELETE for the same table and key that the confirming query above just found.
        Select Case locTabAtivo
          Case 1
            'Exclui o documento do tipo Nota Fiscal
            glbSQL = "DELETE FROM SC_DocumentoNotaFiscal"
            glbSQL += " WHERE dtAnoEmpenho = " & lblAno.Caption
            glbSQL += " AND dtMesMovimento = " & Val(mskMes.Text)
            glbSQL += " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "' And idEmpenho = 1"
            glbSQL += " AND nrSequenciaSubEmpenho = " & CType(glbSequenciaSubEmpenho, String)
            glbSQL += " AND nrNotaFiscal = '" & Replace(txtnrNota.Text, "'", "''") & "'"
            glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
          Case 2
            'Exclui o documento do tipo Recibo
            glbSQL = "DELETE FROM SC_DocumentoRecibo"
            glbSQL += " WHERE dtAnoEmpenho = " & lblAno.Caption
            glbSQL += " AND dtMesMovimento = " & Val(mskMes.Text)
            glbSQL += " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "' And idEmpenho = 1"
            glbSQL += " AND nrSequenciaSubEmpenho = " & CType(glbSequenciaSubEmpenho, String)
            glbSQL += " AND nrRecibo = '" & Replace(txtRecibo.Text, "'", "''") & "'"
            glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
          Case 3
            'Exclui o documento do tipo Bilhete
            glbSQL = "DELETE FROM SC_DocumentoBilhete"
            glbSQL += " WHERE dtAnoEmpenho = " & lblAno.Caption
            glbSQL += " AND dtMesMovimento = " & Val(mskMes.Text)
            glbSQL += " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "' And idEmpenho = 1"
            glbSQL += " AND nrSequenciaSubEmpenho = " & CType(glbSequenciaSubEmpenho, String)
            glbSQL += " AND nrBilhete = '" & Replace(txtBilhete.Text, "'", "''") & "'"
            glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
          Case 4
            'Exclui o documento do tipo Folha de Pagamento
            glbSQL = "DELETE FROM SC_DocumentoFolhaPagto"
            glbSQL += " WHERE dtAnoEmpenho = " & lblAno.Caption
            glbSQL += " AND dtMesMovimento = " & Val(mskMes.Text)
            glbSQL += " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "' And idEmpenho = 1"
            glbSQL += " AND nrSequenciaSubEmpenho = " & CType(glbSequenciaSubEmpenho, String)
            glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
          Case 5
            'Exclui o documento do tipo Diárias
            glbSQL = "DELETE FROM SC_DocumentoDiarias"
            glbSQL += " WHERE dtAnoEmpenho = " & lblAno.Caption
            glbSQL += " AND dtMesMovimento = " & Val(mskMes.Text)
            glbSQL += " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "' And idEmpenho = 1"
            glbSQL += " AND nrSequenciaSubEmpenho = " & CType(glbSequenciaSubEmpenho, String)
            glbSQL += " AND nrMatricula = '" & Replace(txtMatriculaDiaria.Text, "'", "''") & "'"
            glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
          Case 6
            'Exclui o documento do tipo Diversos
            glbSQL = "DELETE FROM SC_DocumentoDiversos"
            glbSQL += " WHERE dtAnoEmpenho = " & lblAno.Caption
            glbSQL += " AND dtMesMovimento = " & Val(mskMes.Text)
            glbSQL += " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "' And idEmpenho = 1"
            glbSQL += " AND nrSequenciaSubEmpenho = " & CType(glbSequenciaSubEmpenho, String)
            glbSQL += " AND nrDocumento = '" & Replace(txtDocumento.Text, "'", "''") & "'"
            glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        End Select
        ' Runs the DELETE as an execute-only call. On failure, sugRepassaMensagemExcecaoBD is
        ' called, and any exception it raises lands in the Catch, which rolls the transaction
        ' back.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpExecute, glbPlataforma) Then
          sugRepassaMensagemExcecaoBD()
        End If
        ' The totals row is keyed by glbAnoEmpenho in dtAnoEmissao rather than by lblAno, and it
        ' is read from the movement database (glbDatabaseMvto) instead of the document database
        ' used for the delete.
        glbSQL = "SELECT * FROM ValoresEmpenho"
        glbSQL += " WHERE dtAnoEmissao = " & CStr(glbAnoEmpenho)
        glbSQL += " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
        glbSQL += " AND nrSequenciaSubEmpenho = " & CStr(glbSequenciaSubEmpenho)
        glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma, snpValoresEmpenho) Then
          sugRepassaMensagemExcecaoBD()
        End If
        ' When no totals row exists, the delete still commits and nothing is subtracted.
        If snpValoresEmpenho.EOF = False Then
          glbSQL = "UPDATE ValoresEmpenho SET "
          ' The subtraction happens in SQL against the stored column: with vlComprovado 5000 and
          ' locValorAnterior 1200, the row ends at 3800. The amount passes through CDbl and
          ' supConverteNumeroFormatoAmericano before being spliced into the statement text.
          glbSQL += "vlComprovado = VlComprovado - " & supConverteNumeroFormatoAmericano(CDbl(locValorAnterior))
          glbSQL += " WHERE"
          glbSQL += " dtAnoEmissao = " & CStr(glbAnoEmpenho)
          glbSQL += " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
          glbSQL += " AND nrSequenciaSubempenho = " & CStr(glbSequenciaSubEmpenho)
          glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
          If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpExecute, glbPlataforma) Then
            sugRepassaMensagemExcecaoBD()
          End If
        End If
        ' Closed whether or not a totals row was found, before the commit.
        snpValoresEmpenho.Close()
        ' Commits the delete and the totals adjustment together, after both statements have run
        ' without raising.
        sugCommitTrans()
        Screen6.MousePointer = MousePointerConstants.vbDefault

        ' Clearing comes after the commit, so a successful delete leaves no removed document on
        ' screen.
        subLimpaDados()
      Catch e As Exception
        ' Undoes the DELETE and the totals update when the failure came after sugBeginTrans.
        sugRollback()
        ' glbErro receives the result of supVerificaErro for the current Err, and the form is then
        ' cleared just as on success.
        glbErro = supVerificaErro(Err)
        subLimpaDados()
      End Try
    End If

  End Sub

End Class
