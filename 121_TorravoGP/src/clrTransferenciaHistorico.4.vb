' Removes a recorded transfer (lotação) for one employee contract inside a single database
' transaction. It first deletes the history row for the contract shown on screen and logs the
' exclusion. For an Empresa transfer it then clears the cargo history of both contracts involved:
' it sends a dictionary of neutral values to the history service, then switches to the other
' contract's registration and, when the two company codes differ, to the destination company's
' database. Any failed service call rolls back and jumps to the shared exit, which reopens the
' company database and clears the form.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUControls

Partial Public Class clrTransferenciaHistorico
  Inherits SUControlador

#Region "Eventos de Tela"

  ''' <summary>
  ''' Runs only after the user confirms. If authorization returns 0 it leaves at once, skipping the
  ''' exit block, so the form and database are left untouched. Every later failure goes through
  ''' trata_out instead.
  ''' </summary>
  Public Sub sbbButtonBar_Exclui()

    ' Declared As Object so the late-bound Scripting.Dictionary members (Item, CompareMode)
    ' resolve at run time.
    Dim locDicHistorico As Object
    ' These two hold the origin connections while the destination company's database is in use for
    ' the cross-company deletion.
    Dim LocDatabaseEmpresaOrigem As Object
    Dim LocDataBaseEmpresaOrigemODBC As Object

    ' When confirmation is refused, execution falls through to trata_out, so the database is still
    ' reopened and the form still cleared.
    If supConfirmaExclusao Then

      ' The error handler is installed after confirmation, so errors from supConfirmaExclusao
      ' itself are not routed to trata_erro.
      On Error GoTo trata_erro

      If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = 0 Then
        Exit Sub
      End If

      ' Each service call below runs inside this one transaction, so a failure at any step undoes
      ' the deletions already made.
      supBeginTrans()

      ' A new history object is keyed by registration, contract sequence and reference date; the
      ' same object is later re-pointed to the other contract.
      glfHistorico = New clsHistorico
      glfHistorico.matricula = LoccdMatricula
      glfHistorico.Seq_Contrato = mskSqContrato.Text
      glfHistorico.DataInicioHistorico = glbDtRef

      ' Builds the service argument as date|type|: for example "05/03/2024|E|A|" for an Empresa
      ' transfer with chkAcerto ticked, or "05/03/2024|F|" for Filial.
      locString = Format6(locDtCompetencia, "dd/mm/yyyy") & "|"

      If cboTpTransferencia.ListIndex = 0 Then
        locString = locString & "E|"
        locString = locString & IIf(chkAcerto.Value <> 0, "A", "L")
      ElseIf cboTpTransferencia.ListIndex = 1 Then
        locString = locString & "F"
      Else
        locString = locString & "L"
      End If

      locString = locString & "|"

      ' Service 4 with action 2 receives the argument "4|2|" followed by locString; a False result
      ' rolls back and stops the deletion.
      If Not glfHistorico.Servico(CStr(4) & "|" & CStr(2) & "|" & locString) Then
        glfHistorico = Nothing
        supRollback()
        GoTo trata_out
      End If

      ' Text for the audit log, for example " EXC HISTORICOLOTACAO - Matricula:123 ;Contrato:1
      ' ;Data:05/03/2024 ;tipo: Empresa ".
      glbSQL = " EXC HISTORICOLOTACAO - Matricula:" & glbCdMatricula
      glbSQL = glbSQL & " ;Contrato:" & glbSqContrato
      glbSQL = glbSQL & " ;Data:" & Format6(locDtCompetencia, "dd/mm/yyyy")
      glbSQL = glbSQL & " ;tipo:"
      If cboTpTransferencia.ListIndex = 0 Then
        glbSQL = glbSQL & " Empresa "
      ElseIf cboTpTransferencia.ListIndex = 1 Then
        glbSQL = glbSQL & " Filial "
      Else
        glbSQL = glbSQL & " Local "
      End If

      supLogAtualizacao(sbbButtonBar.Menu, glbSQL)

      ' Only Empresa transfers (index 0) also have cargo history in two contracts to remove;
      ' Filial and Local commit after the single deletion.
      If cboTpTransferencia.ListIndex = 0 Then
        ' Deleta a lotação futura

        ' Cria o objeto Dicionario do tipo tpCgCargo    
        locDicHistorico = CreateObject6("Scripting.Dictionary", "")
        ' Text comparison makes the key lookups case-insensitive, so keys such as
        ' "cdEmpresaorigem" match regardless of casing.
        locDicHistorico.CompareMode = vbTextCompare

        ' The third part of the service argument becomes "propriedades", so the parameters travel
        ' in the dictionary and not in the pipe string.
        locString = "propriedades"
        locDicHistorico.Item("nrServico") = enuTipoHistorico.H_Cargo
        locDicHistorico.Item("Acao") = enuH_ServicoClasseHistorico.Exclui
        locDicHistorico.Item("tpRegistro") = 0
        locDicHistorico.Item("cdCargo") = 0
        locDicHistorico.Item("cdFuncaoCargo") = ""
        locDicHistorico.Item("nrNivelCargo") = 0
        locDicHistorico.Item("cdMotivoCargo") = 0
        locDicHistorico.Item("cdFilial") = 0
        locDicHistorico.Item("cdLocalTrabalho") = 0

        locDicHistorico.Item("cdLocalContracheque") = 0

        locDicHistorico.Item("cdEstruturaSalarial") = 0
        locDicHistorico.Item("cdGrupoFaixaSalarial") = 0
        locDicHistorico.Item("nrSequenciaFaixa") = 0
        locDicHistorico.Item("tpPagamento") = " "
        ' Fields without a value to change are sent as -1, 0, a blank or the text "NULL"/"NULO";
        ' the service receives these placeholders instead of real data.
        locDicHistorico.Item("vlSalarioFaixa") = -1
        locDicHistorico.Item("vlCotacaoIndicadorFaixa") = -1
        locDicHistorico.Item("dtInicioFaixa") = "NULL"
        locDicHistorico.Item("dtFinalFaixa") = "NULL"
        locDicHistorico.Item("vlSalarioFixo") = -1
        locDicHistorico.Item("vlCotacaoIndicadorFixo") = -1
        locDicHistorico.Item("dtInicioFixo") = "NULL"
        locDicHistorico.Item("dtFinalFixo") = "NULL"
        locDicHistorico.Item("cdMotivoSalario") = 0

        locDicHistorico.Item("cdVinculoEmpregaticio") = -1

        locDicHistorico.Item("cdGrupoFuncional") = -1

        locDicHistorico.Item("nrBancoCC") = -1
        locDicHistorico.Item("nrAgenciaCC") = -1
        locDicHistorico.Item("nrContaCC") = -1
        locDicHistorico.Item("dgContaCC") = -1
        locDicHistorico.Item("tpContaCC") = -1

        locDicHistorico.Item("cdAgenteNocivo") = -1

        ' Inside this block ListIndex is always 0, so Origem is always the form name followed by
        ' "E".
        locDicHistorico.Item("Origem") = Form.Name & IIf(cboTpTransferencia.ListIndex = 1, "F", IIf(cboTpTransferencia.ListIndex = 2, "L", "E"))

        ' The "D" and other branches differ in which placeholder text ("NULL" or "NULO") and which
        ' blank (Space(1) or "") go into the rescission and transfer fields; only the non-"D"
        ' branch fills the origin fields here.
        If locinTransferencia.Value = "D" Then
          locDicHistorico.Item("dtInicioCargo") = "NULO"
          locDicHistorico.Item("dtInicioNivel") = "NULO"
          locDicHistorico.Item("dtInicioFaixa") = "NULO"

          locDicHistorico.Item("DtRescisao") = "NULL"
          locDicHistorico.Item("dtCalcRescisao") = "NULL"

          locDicHistorico.Item("CdDesligamento") = "0"
          locDicHistorico.Item("dtTransfDestino") = "NULL"
          locDicHistorico.Item("inServicoDestino") = Space(1)
          locDicHistorico.Item("cdEmpresaDestino") = "0"
          locDicHistorico.Item("cdMatriculaDestino") = "0"
          locDicHistorico.Item("sqContratoDestino") = "0"
        Else
          locDicHistorico.Item("dtInicioCargo") = "NULO"
          locDicHistorico.Item("dtInicioNivel") = "NULO"
          locDicHistorico.Item("dtInicioFaixa") = "NULO"

          locDicHistorico.Item("DtRescisao") = "NULO"
          locDicHistorico.Item("dtCalcRescisao") = "NULO"

          locDicHistorico.Item("CdDesligamento") = "0"
          locDicHistorico.Item("dtTransfDestino") = "NULO"
          locDicHistorico.Item("inServicoDestino") = ""
          locDicHistorico.Item("cdEmpresaDestino") = "0"
          locDicHistorico.Item("cdMatriculaDestino") = "0"
          locDicHistorico.Item("sqContratoDestino") = "0"

          locDicHistorico.Item("pardtTransfOrigem") = "NULL"
          locDicHistorico.Item("inServicoOrigem") = Space(1)
          locDicHistorico.Item("cdEmpresaorigem") = "0"
          locDicHistorico.Item("cdMatriculaOrigem") = "0"
          locDicHistorico.Item("sqContratoOrigem") = "0"

        End If

        ' The enum values concatenate as numbers, producing the cargo-history exclusion request.
        ' Failure releases the dictionary and history object before rolling back.
        If Not glfHistorico.Servico(enuTipoHistorico.H_Cargo & "|" & enuH_ServicoClasseHistorico.Exclui & "|" & locString, locDicHistorico) Then
          locDicHistorico = Nothing
          glfHistorico = Nothing
          supRollback()
          GoTo trata_out
        End If

        locDicHistorico = Nothing

        ' Called with this contract's global registration and sequence and 0, after the first
        ' contract's history has been cleared.
        DeletaFiltroResultadoCod(glbCdMatricula, glbSqContrato, 0)

        ' Re-points the history object to the other side of the transfer: contract 1 when the
        ' transfer value is "D", otherwise contract 0.
        If locinTransferencia.Value = "D" Then
          If InStr(1, txtMatricula1.Text, "-") Then
            ' Drops the character before the last one, so "12345-6" becomes "12345" & "6" =
            ' "123456". This relies on the hyphen sitting second from the end.
            LoccdMatricula = Mid(txtMatricula1.Text, 1, Len6(txtMatricula1.Text) - 2) & Mid(txtMatricula1.Text, Len6(txtMatricula1.Text), 1)
            glfHistorico.matricula = LoccdMatricula
          Else
            glfHistorico.matricula = txtMatricula1.Text
          End If
          glfHistorico.Seq_Contrato = Val(mskContrato1.Text)
        Else
          If InStr(1, txtMatricula0.Text, "-") Then
            LoccdMatricula = Mid(txtMatricula0.Text, 1, Len6(txtMatricula0.Text) - 2) & Mid(txtMatricula0.Text, Len6(txtMatricula0.Text), 1)
            glfHistorico.matricula = LoccdMatricula
          Else
            glfHistorico.matricula = txtMatricula0.Text
          End If
          glfHistorico.Seq_Contrato = Val(mskContrato0.Text)
        End If

        ' Deleta o histórico gerado pelo outro contrato (Caso seja na mesma empresa)

        locString = Format6(locDtCompetencia, "dd/mm/yyyy") & "|"
        ' The argument is rebuilt as date|E|A or date|E|L, this time without a trailing separator.
        locString = locString & "E|"
        locString = locString & IIf(chkAcerto.Value <> 0, "A", "L")
        ' Compares the company codes numerically. Only when they differ are the global connections
        ' redirected, so the next calls run against the destination company's database.
        If Val(mskcdEmpresa0.Text) <> Val(mskcdEmpresa1.Text) Then

          LocDatabaseEmpresaOrigem = glbDataBaseEmpresa
          LocDataBaseEmpresaOrigemODBC = glbDatabaseEmpresaODBC
          glbDataBaseEmpresa = LocDatabaseEmpresaDestino
          glbDatabaseEmpresaODBC = LocDataBaseEmpresaDestinoODBC
        End If

        ' The same 4|2 deletion as before, now for the other contract and possibly in the other
        ' company's database.
        If Not glfHistorico.Servico(CStr(4) & "|" & CStr(2) & "|" & locString) Then
          glfHistorico = Nothing
          supRollback()
          GoTo trata_out
        End If

        ' Cria o objeto Dicionario do tipo tpCgCargo    
        locDicHistorico = CreateObject6("Scripting.Dictionary", "")
        locDicHistorico.CompareMode = vbTextCompare

        locString = "propriedades"
        locDicHistorico.Item("nrServico") = enuTipoHistorico.H_Cargo
        locDicHistorico.Item("Acao") = enuH_ServicoClasseHistorico.Exclui
        locDicHistorico.Item("tpRegistro") = 0
        locDicHistorico.Item("cdCargo") = 0
        locDicHistorico.Item("cdFuncaoCargo") = ""
        locDicHistorico.Item("nrNivelCargo") = 0
        locDicHistorico.Item("cdMotivoCargo") = 0
        locDicHistorico.Item("cdFilial") = 0
        locDicHistorico.Item("cdLocalTrabalho") = 0

        locDicHistorico.Item("cdLocalContracheque") = 0

        locDicHistorico.Item("cdEstruturaSalarial") = 0
        locDicHistorico.Item("cdGrupoFaixaSalarial") = 0
        locDicHistorico.Item("nrSequenciaFaixa") = 0
        locDicHistorico.Item("tpPagamento") = " "
        locDicHistorico.Item("vlSalarioFaixa") = -1
        locDicHistorico.Item("vlCotacaoIndicadorFaixa") = -1
        locDicHistorico.Item("dtInicioFaixa") = "NULL"
        locDicHistorico.Item("dtFinalFaixa") = "NULL"
        locDicHistorico.Item("vlSalarioFixo") = -1
        locDicHistorico.Item("vlCotacaoIndicadorFixo") = -1
        locDicHistorico.Item("dtInicioFixo") = "NULL"
        locDicHistorico.Item("dtFinalFixo") = "NULL"
        locDicHistorico.Item("cdMotivoSalario") = 0

        locDicHistorico.Item("cdVinculoEmpregaticio") = -1

        locDicHistorico.Item("cdGrupoFuncional") = -1

        locDicHistorico.Item("nrBancoCC") = -1
        locDicHistorico.Item("nrAgenciaCC") = -1
        locDicHistorico.Item("nrContaCC") = -1
        locDicHistorico.Item("dgContaCC") = -1
        locDicHistorico.Item("tpContaCC") = -1

        locDicHistorico.Item("cdAgenteNocivo") = -1

        ' Again always ends in "E", because this code runs only for index 0.
        locDicHistorico.Item("Origem") = Form.Name & IIf(cboTpTransferencia.ListIndex = 1, "F", IIf(cboTpTransferencia.ListIndex = 2, "L", "E"))

        ' This second dictionary reverses the blanks of the first: in the "D" branch
        ' inServicoDestino is "" and inServicoOrigem is Space(1), with the origin fields now also
        ' filled.
        If locinTransferencia.Value = "D" Then
          locDicHistorico.Item("dtInicioCargo") = "NULO"
          locDicHistorico.Item("dtInicioNivel") = "NULO"
          locDicHistorico.Item("dtInicioFaixa") = "NULO"

          locDicHistorico.Item("DtRescisao") = "NULL"
          locDicHistorico.Item("dtCalcRescisao") = "NULL"

          locDicHistorico.Item("CdDesligamento") = "0"
          locDicHistorico.Item("dtTransfDestino") = "NULL"
          locDicHistorico.Item("inServicoDestino") = ""
          locDicHistorico.Item("cdEmpresaDestino") = "0"
          locDicHistorico.Item("cdMatriculaDestino") = "0"
          locDicHistorico.Item("sqContratoDestino") = "0"

          locDicHistorico.Item("pardtTransfOrigem") = "NULL"
          locDicHistorico.Item("inServicoOrigem") = Space(1)
          locDicHistorico.Item("cdEmpresaorigem") = "0"
          locDicHistorico.Item("cdMatriculaOrigem") = "0"
          locDicHistorico.Item("sqContratoOrigem") = "0"

          ' Sets the same registration and contract as before the 4|2 call, so the cargo deletion
          ' targets that same contract.
          If InStr(1, txtMatricula1.Text, "-") Then
            LoccdMatricula = Mid(txtMatricula1.Text, 1, Len6(txtMatricula1.Text) - 2) & Mid(txtMatricula1.Text, Len6(txtMatricula1.Text), 1)
            glfHistorico.matricula = LoccdMatricula
          Else
            glfHistorico.matricula = txtMatricula1.Text
          End If

          glfHistorico.Seq_Contrato = Val(mskContrato1.Text)
        Else
          locDicHistorico.Item("dtInicioCargo") = "NULO"
          locDicHistorico.Item("dtInicioNivel") = "NULO"
          locDicHistorico.Item("dtInicioFaixa") = "NULO"

          locDicHistorico.Item("DtRescisao") = "NULO"
          locDicHistorico.Item("dtCalcRescisao") = "NULO"

          locDicHistorico.Item("CdDesligamento") = "0"
          locDicHistorico.Item("dtTransfDestino") = "NULO"
          locDicHistorico.Item("inServicoDestino") = Space(1)
          locDicHistorico.Item("cdEmpresaDestino") = "0"
          locDicHistorico.Item("cdMatriculaDestino") = "0"
          locDicHistorico.Item("sqContratoDestino") = "0"

          locDicHistorico.Item("pardtTransfOrigem") = "NULL"
          locDicHistorico.Item("inServicoOrigem") = ""
          locDicHistorico.Item("cdEmpresaorigem") = "0"
          locDicHistorico.Item("cdMatriculaOrigem") = "0"
          locDicHistorico.Item("sqContratoOrigem") = "0"

          If InStr(1, txtMatricula0.Text, "-") Then
            LoccdMatricula = Mid(txtMatricula0.Text, 1, Len6(txtMatricula0.Text) - 2) & Mid(txtMatricula0.Text, Len6(txtMatricula0.Text), 1)
            glfHistorico.matricula = LoccdMatricula
          Else
            glfHistorico.matricula = txtMatricula0.Text
          End If
          glfHistorico.Seq_Contrato = Val(mskContrato0.Text)
        End If

        ' Second cargo exclusion, for the other contract; failure still undoes the first
        ' contract's deletions through the shared transaction.
        If Not glfHistorico.Servico(enuTipoHistorico.H_Cargo & "|" & enuH_ServicoClasseHistorico.Exclui & "|" & locString, locDicHistorico) Then
          locDicHistorico = Nothing
          glfHistorico = Nothing
          supRollback()
          GoTo trata_out
        End If

        locDicHistorico = Nothing

      End If

      ' Committed only after every service call in the chosen path has returned True.
      supCommitTrans()

    End If

' Reached on success, on rollback, and when confirmation is refused.
trata_out:


    ' Reopens the company database from lofEmpresaDB, which also replaces any destination
    ' connection chosen for a cross-company transfer.
    AbreDatabaseEmpresa(lofEmpresaDB)

    supLimpaForm(Form)
    supLimpaForm(Form)

    Exit Sub

trata_erro:

    ' Resets the mouse pointer before the error is handled.
    Screen6.MousePointer = 0

    ' A result of 1 retries the failing statement with Resume, and 2 clears the form; any other
    ' result ends the method without running trata_out.
    Select Case supVerificaErro(Err)
      Case 1 'Continua
        Resume
      Case 2 'Sai do botão
        supLimpaForm(Form)
    End Select

  End Sub

#End Region

End Class
