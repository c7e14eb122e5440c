' Saves a lotação transfer for the employee loaded in the form. The kind of transfer comes from
' cboTpTransferencia: index 0 moves the employee between companies, 1 between filiais and 2
' between locais. sbbButtonBar_Grava first checks the required fields and looks up each code.
' Then, inside one transaction, it sends pipe-delimited commands and Scripting.Dictionary property
' sets to glfHistorico.Servico, inserting when locExiste is False and deleting when it is True. A
' company transfer repeats the work on the other company's database, with the global database
' handles swapped in for that stretch and put back afterwards. Query results pass through the
' shared glbSnapShot recordset and glbSQL string, so each query is read and closed before the next
' one is built.
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrTransferenciaHistorico
    Inherits SUControlador

    ''' <summary>
    ''' Runs the whole save in two phases. Validation exits early with a message and focus sent back
    ''' through supVoltaCampo, so nothing is written until every check passes. After the transaction
    ''' opens, every write failure rolls back and jumps to FIM_HIST_LOT. locExiste,
    ''' locDtCompetencia, locinTransferencia, locCdEmpresa and the destination database handles are
    ''' class-level values that this method reads but does not set. The one exception is locExiste,
    ''' which the company branch may raise.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        ' Late-bound Object because it holds a Scripting.Dictionary made by CreateObject6. A new
        ' one is built for each mapping call to Servico and released to Nothing right after.
        Dim locObjHistorico As Object

        ' Each required-field check simply leaves the Sub on failure, so nothing has been written
        ' or locked yet at this stage.
        If Not supCampoPreenchido(txtNmFuncionario) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(txtCdMatricula) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskSqContrato) Then
            Exit Sub
        End If
        ' The competence filled in here feeds every date written below: history start, rescission,
        ' transfer date and the HistoricoLotacao lookup.
        If Not supCampoPreenchido(mskdtCompetencia) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(cboTpTransferencia) Then
            Exit Sub
        End If
        ' Company-only checks. Both company codes, both matrículas and both contract numbers must
        ' be filled. Each side is then verified against the database and against the employee name
        ' on screen.
        If cboTpTransferencia.ListIndex = 0 Then 'empresa
            If Not supCampoPreenchido(mskcdEmpresa0) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskcdEmpresa1) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtMatricula0) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtMatricula1) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskContrato0) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskContrato1) Then
                Exit Sub
            End If
            ' LeituraEmpresa returns text that is kept in the field's Description. An empty result
            ' means the code was not found, and focus goes back to that field.
            mskcdEmpresa0.Description = LeituraEmpresa(mskcdEmpresa0.Text)
            If mskcdEmpresa0.Description = "" Then
                Call supSMsgBox("Empresa não cadastrada.", vbExclamation)
                Call supVoltaCampo(mskcdEmpresa0)
                Exit Sub
            End If
            mskcdEmpresa1.Description = LeituraEmpresa(mskcdEmpresa1.Text)
            If mskcdEmpresa1.Description = "" Then
                Call supSMsgBox("Empresa não cadastrada.", vbExclamation)
                Call supVoltaCampo(mskcdEmpresa1)
                Exit Sub
            End If


            ' A matrícula typed with a check digit is compacted. When the text holds a hyphen, the
            ' character just before the last one is dropped, with Len6 giving the length:
            ' "12345-6" becomes "12345" & "6" = "123456". Text without a hyphen is used as typed.
            locLen = InStr(1, txtMatricula0.Text, "-")
            If locLen <> 0 Then
                LoccdMatricula = Mid(txtMatricula0.Text, 1, Len6(txtMatricula0.Text) - 2) & Mid(txtMatricula0.Text, Len6(txtMatricula0.Text), 1)
            Else
                LoccdMatricula = txtMatricula0.Text
            End If
            ' A matrícula that evaluates to zero, such as "0", is rejected before any query runs.
            If LoccdMatricula = 0 Then
                Call supSMsgBox("Matrícula/Contrato não cadastrado.", vbExclamation)
                Call supVoltaCampo(txtMatricula0)
                Exit Sub
            End If
            ' Values are concatenated straight into the SQL. The contract goes through Val, so a
            ' blank or non-numeric contract becomes 0.
            glbSQL = "Select CdPessoa from Funcionario where CdMatricula = " & LoccdMatricula & " and SqContrato = " & Val(mskContrato0.Text)
            ' If this company is the one currently open (glbCdEmpresa), the query uses
            ' glbDataBaseEmpresa and its ODBC handle. Otherwise it uses the
            ' LocDatabaseEmpresaDestino pair. The same choice is repeated for every lookup on this
            ' side.
            If glbCdEmpresa = Val(mskcdEmpresa0.Text) Then
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Sub
                End If
            Else
                If Not supCreateRecordset(glbSQL, 0, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If
            ' supCreateRecordset leaves its rows in glbSnapShot. No row means the
            ' matrícula/contract pair does not exist; otherwise cdPessoa is kept for the name
            ' lookup.
            If glbSnapShot.EOF Then
                Call supSMsgBox("Matrícula/Contrato não cadastrado.", vbExclamation)
                Call supVoltaCampo(txtMatricula0)
                Exit Sub
            Else
                Loccdpessoa = glbSnapShot("cdPessoa").Value
            End If
            ' Closed before glbSQL and glbSnapShot are reused for the Pessoa query.
            glbSnapShot.Close()
            glbSQL = "Select NmPessoa from Pessoa where CdPessoa = " & Loccdpessoa
            If glbCdEmpresa = Val(mskcdEmpresa0.Text) Then
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Sub
                End If
            Else
                If Not supCreateRecordset(glbSQL, 0, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If
            If glbSnapShot.EOF Then
                Call supSMsgBox("Pessoa não cadastrada.", vbExclamation)
                Call supVoltaCampo(txtMatricula0)
                Exit Sub
            Else
                ' glbSQL is reused here to hold NmPessoa instead of SQL text. It is overwritten
                ' before the next query, so the reuse does not leak forward.
                glbSQL = glbSnapShot("NmPessoa").Value
            End If
            glbSnapShot.Close()
            ' Same-person rule: the name found for this matrícula must equal
            ' txtNmFuncionario.Text. This keeps the origin side tied to the employee shown on
            ' screen.
            If txtNmFuncionario.Text <> glbSQL Then
                Call supSMsgBox("As matrículas envolvidas devem ser da mesma Pessoa.", vbExclamation)
                Call supVoltaCampo(txtMatricula0)
                Exit Sub
            End If

            ' The destination side repeats the same compaction, existence check and name check. It
            ' uses the suffix-1 controls, and its own company code selects the database.
            locLen = InStr(1, txtMatricula1.Text, "-")
            If locLen <> 0 Then
                LoccdMatricula = Mid(txtMatricula1.Text, 1, Len6(txtMatricula1.Text) - 2) & Mid(txtMatricula1.Text, Len6(txtMatricula1.Text), 1)
            Else
                LoccdMatricula = txtMatricula1.Text
            End If
            If LoccdMatricula = 0 Then
                Call supSMsgBox("Matrícula/Contrato não cadastrado.", vbExclamation)
                Call supVoltaCampo(txtMatricula1)
                Exit Sub
            End If
            glbSQL = "Select CdPessoa from Funcionario where CdMatricula = " & LoccdMatricula & " and SqContrato = " & Val(mskContrato1.Text)
            If glbCdEmpresa = Val(mskcdEmpresa1.Text) Then
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Sub
                End If
            Else
                If Not supCreateRecordset(glbSQL, 0, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If
            If glbSnapShot.EOF Then
                Call supSMsgBox("Matrícula/Contrato não cadastrado.", vbExclamation)
                Call supVoltaCampo(txtMatricula1)
                Exit Sub
            Else
                Loccdpessoa = glbSnapShot("cdPessoa").Value
            End If
            glbSnapShot.Close()
            ' Looks up the destination person's name. It must also equal txtNmFuncionario, so both
            ' matrículas resolve to the same name.
            glbSQL = "Select NmPessoa from Pessoa where CdPessoa = " & Loccdpessoa
            If glbCdEmpresa = Val(mskcdEmpresa1.Text) Then
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Sub
                End If
            Else
                If Not supCreateRecordset(glbSQL, 0, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If
            If glbSnapShot.EOF Then
                Call supSMsgBox("Pessoa não cadastrada.", vbExclamation)
                Call supVoltaCampo(txtMatricula1)
                Exit Sub
            Else
                glbSQL = glbSnapShot("NmPessoa").Value
            End If
            glbSnapShot.Close()
            If txtNmFuncionario.Text <> glbSQL Then
                Call supSMsgBox("As matrículas envolvidas devem ser da mesma Pessoa.", vbExclamation)
                Call supVoltaCampo(txtMatricula1)
                Exit Sub
            End If
        End If

        ' Filial checks run for company (0) and filial (1) transfers. Local transfers (2) skip
        ' them entirely.
        If cboTpTransferencia.ListIndex = 0 Or cboTpTransferencia.ListIndex = 1 Then 'empresa/filial
            ' Each filial field is enabled for its filled-in check. The origin field is disabled
            ' again once it passes.
            mskcdFilial0.Enabled = True
            If Not supCampoPreenchido(mskcdFilial0) Then
                Exit Sub
            End If
            mskcdFilial0.Enabled = False
            mskcdFilial1.Enabled = True
            If Not supCampoPreenchido(mskcdFilial1) Then
                Exit Sub
            End If
            mskcdFilial1.Enabled = True
            ' "0" means no desligamento type was chosen, so only a non-zero code is looked up. A
            ' "0" passes untouched and is written as 0 in the commands below.
            If MskCdTipoDesligamento.Text <> "0" Then
                MskCdTipoDesligamento.Description = LeituraTipoDesligamento(MskCdTipoDesligamento.Text)
                If MskCdTipoDesligamento.Description = "" Then
                    Call supSMsgBox("Tipo de Desligamento não cadastrado.", vbExclamation)
                    Call supVoltaCampo(MskCdTipoDesligamento)
                    Exit Sub
                End If
            End If
            ' Same rule for the admission type: "0" is accepted without a lookup.
            If MskCdTipoAdmissao.Text <> "0" Then
                MskCdTipoAdmissao.Description = LeituraMotivoAdmissao(MskCdTipoAdmissao.Text)
                If MskCdTipoAdmissao.Description = "" Then
                    Call supSMsgBox("Tipo de admissão não cadastrado.", vbExclamation)
                    Call supVoltaCampo(MskCdTipoAdmissao)
                    Exit Sub
                End If
            End If
            ' BuscaDescricao gets 0 for the origin field and 1 for the destination field, matching
            ' the control suffix. An empty description means the filial was not found.
            mskcdFilial0.Description = BuscaDescricao(0, "Filial", mskcdFilial0.Text, "cdFilial", "nmFilial")
            If mskcdFilial0.Description = "" Then
                Call supSMsgBox("Filial não cadastrada.", vbExclamation)
                Call supVoltaCampo(mskcdFilial0)
                Exit Sub
            End If
            mskcdFilial1.Description = BuscaDescricao(1, "Filial", mskcdFilial1.Text, "cdFilial", "nmFilial")
            If mskcdFilial1.Description = "" Then
                Call supSMsgBox("Filial não cadastrada.", vbExclamation)
                Call supVoltaCampo(mskcdFilial1)
                Exit Sub
            End If
        End If
        ' Empty Then: filial transfers need no local. The local checks below therefore run only
        ' for company (0) and local (2) transfers.
        If cboTpTransferencia.ListIndex = 1 Then 'filial
        Else
            mskCdLocal0.Enabled = True
            If Not supCampoPreenchido(mskCdLocal0) Then
                Exit Sub
            End If
            mskCdLocal0.Enabled = False
            mskCdLocal1.Enabled = True
            If Not supCampoPreenchido(mskCdLocal1) Then
                Exit Sub
            End If
            mskCdLocal1.Enabled = True
            ' ProcuraLocalX follows the same 0/1 pattern as BuscaDescricao. An empty result stops
            ' the save with focus on the failing field.
            mskCdLocal0.Description = ProcuraLocalX(0, mskCdLocal0.Text)
            If mskCdLocal0.Description = "" Then
                Call supSMsgBox("Local não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskCdLocal0)
                Exit Sub
            End If
            mskCdLocal1.Description = ProcuraLocalX(1, mskCdLocal1.Text)
            If mskCdLocal1.Description = "" Then
                Call supSMsgBox("Local não cadastrado.", vbExclamation)
                Call supVoltaCampo(mskCdLocal1)
                Exit Sub
            End If
        End If
        ' Runtime errors from here on go to Grava_Erro. The validation above ran without this
        ' handler.
        On Error GoTo Grava_Erro
        ' Authorization is checked before the transaction opens, so a refused user leaves the
        ' database untouched.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If
        ' Opens the transaction that every Servico call below runs inside. Each failure path calls
        ' supRollback and jumps past supCommitTrans to FIM_HIST_LOT.
        supBeginTrans()
        Dim locCdAgenteNocivo As Short
        ' Read once for the employee loaded in the form, then appended to each Matricula command
        ' string below.
        locCdAgenteNocivo = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "cdAgenteNocivo")
        'HISTORICO
        glfHistorico = New clsHistorico
        glfHistorico.matricula = glbCdMatricula
        glfHistorico.Seq_Contrato = glbSqContrato
        ' locExiste selects the mode. False writes an inclusion (Inclusao) and then a
        ' transfer-mapping call. True writes an exclusion (Exclusao) and then the matching mapping
        ' call.
        If Not locExiste Then
            If cboTpTransferencia.ListIndex = 0 Then
                ' For company transfers the history starts on the first of the competence month,
                ' so a competence in mm/yyyy becomes "01/mm/yyyy". Filial and local transfers keep
                ' the full competence date.
                glfHistorico.DataInicioHistorico = Format6("01/" & Format6(locDtCompetencia, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            Else
                glfHistorico.DataInicioHistorico = Format6(locDtCompetencia, "dd/mm/yyyy", 0, 0)
            End If
            ' Inclusion layout, each field followed by "|": type letter, matrícula, contract,
            ' admission type, desligamento type, company, filial, local, direction O or D, agente
            ' nocivo, and A or L for company transfers only. Example: destination side, "12345-6",
            ' contract 1, admission 2, desligamento 0, company 5, filial 7, local 9, agente 3,
            ' acerto unchecked gives "E|123456|1|2|0|5|7|9|D|3|L|".
            locString = ""
            If cboTpTransferencia.ListIndex = 0 Then
                locString = "E|"
            ElseIf cboTpTransferencia.ListIndex = 1 Then
                locString = "F|"
            Else
                locString = "L|"
            End If
            If cboTpTransferencia.ListIndex = 0 Then 'empresa
                ' When locinTransferencia is "D", the destination-side (suffix 1) values are
                ' written and tagged "D". Anything else writes the origin side (suffix 0) tagged
                ' "O".
                If locinTransferencia.Value = "D" Then 'destino
                    If InStr(1, txtMatricula1.Text, "-") <> 0 Then
                        LoccdMatricula = Mid(txtMatricula1.Text, 1, Len6(txtMatricula1.Text) - 2) & Mid(txtMatricula1.Text, Len6(txtMatricula1.Text), 1)
                        locString = locString & LoccdMatricula & "|"
                    Else
                        ' CDbl turns the text into a number before concatenation, so leading zeros
                        ' drop: "00123" is written as 123. Non-numeric text raises an error that
                        ' lands in Grava_Erro.
                        locString = locString & CDbl(txtMatricula1.Text) & "|"
                    End If
                    locString = locString & Val(mskContrato1.Text) & "|"
                    locString = locString & Val(MskCdTipoAdmissao.Text) & "|"
                    locString = locString & Val(MskCdTipoDesligamento.Text) & "|"
                    locString = locString & Val(mskcdEmpresa1.Text) & "|"
                    locString = locString & Val(mskcdFilial1.Text) & "|"
                    locString = locString & Val(mskCdLocal1.Text) & "|"
                    locString = locString & "D|"
                Else
                    If InStr(1, txtMatricula0.Text, "-") <> 0 Then
                        LoccdMatricula = Mid(txtMatricula0.Text, 1, Len6(txtMatricula0.Text) - 2) & Mid(txtMatricula0.Text, Len6(txtMatricula0.Text), 1)
                        locString = locString & LoccdMatricula & "|"
                    Else
                        locString = locString & CDbl(txtMatricula0.Text) & "|"
                    End If
                    locString = locString & Val(mskContrato0.Text) & "|"
                    locString = locString & Val(MskCdTipoAdmissao.Text) & "|"
                    locString = locString & Val(MskCdTipoDesligamento.Text) & "|"
                    locString = locString & Val(mskcdEmpresa0.Text) & "|"
                    locString = locString & Val(mskcdFilial0.Text) & "|"
                    locString = locString & Val(mskCdLocal0.Text) & "|"
                    locString = locString & "O|"
                End If
            ElseIf cboTpTransferencia.ListIndex = 1 Then 'filial
                ' Filial transfers use the loaded employee's own matrícula, contract and company,
                ' plus the origin filial. The local is written as 0.
                locString = locString & glbCdMatricula & "|"
                locString = locString & glbSqContrato & "|"
                locString = locString & Val(MskCdTipoAdmissao.Text) & "|"
                locString = locString & Val(MskCdTipoDesligamento.Text) & "|"
                locString = locString & glbCdEmpresa & "|"
                locString = locString & Val(mskcdFilial0.Text) & "|"
                locString = locString & "0|"
                locString = locString & "O|"
            Else 'local
                ' Local transfers zero the admission, desligamento and filial fields and carry
                ' only the origin local.
                locString = locString & glbCdMatricula & "|"
                locString = locString & glbSqContrato & "|"
                locString = locString & "0|"
                locString = locString & "0|"
                locString = locString & glbCdEmpresa & "|"
                locString = locString & "0|"
                locString = locString & Val(mskCdLocal0.Text) & "|"
                locString = locString & "O|"
            End If
            locString = locString & locCdAgenteNocivo & "|"
            ' The A/L flag from chkAcerto is appended only for company transfers. Filial and local
            ' strings end right after the agente nocivo.
            If cboTpTransferencia.ListIndex = 0 Then 'empresa
                If chkAcerto.Value <> 0 Then
                    locString = locString & "A|"
                Else
                    locString = locString & "L|"
                End If
            End If
            ' The full command joins enuGrupoHistorico.Matricula, the Inclusao operation and the
            ' layout above with "|". No property dictionary is passed with it.
            If Not glfHistorico.Servico(enuGrupoHistorico.Matricula & "|" & enuOperacaoHistorico.Inclusao & "|" & locString, Nothing) Then
                glfHistorico = Nothing
                Call supRollback()
                GoTo FIM_HIST_LOT
            End If

            'INSERE REGISTRO DE MAPEAMENTO/TRANSFERENCIA/FILIAL
            locObjHistorico = CreateObject6("Scripting.Dictionary", "")
            locObjHistorico.CompareMode = 1
            locString = "propriedades"
            ' Only cdFilial, cdLocalTrabalho, cdLocalContracheque and Origem vary in this call.
            ' Every other key receives the fixed 0, -1, "", " " or "NULL" filler shown here.
            locObjHistorico.Item("nrServico") = enuTipoHistorico.H_ServicoClasse
            locObjHistorico.Item("Acao") = enuH_ServicoClasseHistorico.enuinTransferencia
            locObjHistorico.Item("tpRegistro") = 0
            locObjHistorico.Item("cdCargo") = 0
            locObjHistorico.Item("cdFuncaoCargo") = ""
            locObjHistorico.Item("nrNivelCargo") = 0
            locObjHistorico.Item("cdMotivoCargo") = 0
            ' Company transfers send the filial and local of the side chosen by
            ' locinTransferencia. Filial transfers send only the filial. Local transfers send only
            ' the local, with trabalho and contracheque equal.
            If cboTpTransferencia.ListIndex = 0 Then 'empresa
                If locinTransferencia.Value = "D" Then
                    locObjHistorico.Item("cdFilial") = Val(mskcdFilial1.Text)
                    locObjHistorico.Item("cdLocalTrabalho") = Val(mskCdLocal1.Text)
                    locObjHistorico.Item("cdLocalContracheque") = Val(mskCdLocal1.Text)
                Else
                    locObjHistorico.Item("cdFilial") = Val(mskcdFilial0.Text)
                    locObjHistorico.Item("cdLocalTrabalho") = Val(mskCdLocal0.Text)
                    locObjHistorico.Item("cdLocalContracheque") = Val(mskCdLocal0.Text)
                End If
            ElseIf cboTpTransferencia.ListIndex = 1 Then 'filial
                locObjHistorico.Item("cdFilial") = Val(mskcdFilial0.Text)
                locObjHistorico.Item("cdLocalTrabalho") = 0
                locObjHistorico.Item("cdLocalContracheque") = 0
            Else 'local
                locObjHistorico.Item("cdFilial") = 0
                locObjHistorico.Item("cdLocalTrabalho") = Val(mskCdLocal0.Text)
                locObjHistorico.Item("cdLocalContracheque") = Val(mskCdLocal0.Text)
            End If
            locObjHistorico.Item("cdEstruturaSalarial") = 0
            locObjHistorico.Item("cdGrupoFaixaSalarial") = 0
            locObjHistorico.Item("nrSequenciaFaixa") = 0
            locObjHistorico.Item("tpPagamento") = " "
            locObjHistorico.Item("vlSalarioFaixa") = -1
            locObjHistorico.Item("vlCotacaoIndicadorFaixa") = -1
            locObjHistorico.Item("dtInicioFaixa") = "NULL"
            locObjHistorico.Item("dtFinalFaixa") = "NULL"
            locObjHistorico.Item("vlSalarioFixo") = -1
            locObjHistorico.Item("vlCotacaoIndicadorFixo") = -1
            locObjHistorico.Item("dtInicioFixo") = "NULL"
            locObjHistorico.Item("dtFinalFixo") = "NULL"
            locObjHistorico.Item("cdMotivoSalario") = 0
            locObjHistorico.Item("cdVinculoEmpregaticio") = -1
            locObjHistorico.Item("cdGrupoFuncional") = -1
            locObjHistorico.Item("nrBancoCC") = -1
            locObjHistorico.Item("nrAgenciaCC") = -1
            locObjHistorico.Item("nrContaCC") = -1
            locObjHistorico.Item("dgContaCC") = -1
            locObjHistorico.Item("tpContaCC") = -1
            locObjHistorico.Item("cdAgenteNocivo") = -1
            ' Origem is the form name plus a type letter: F for index 1, L for index 2 and E
            ' otherwise. A local transfer from a form named Frm gives "FrmL".
            locObjHistorico.Item("Origem") = Me.Form.Name & If(cboTpTransferencia.ListIndex = 1, "F", If(cboTpTransferencia.ListIndex = 2, "L", "E"))

            ' On failure both objects are released, the transaction rolls back and control skips
            ' to FIM_HIST_LOT.
            If Not glfHistorico.Servico(enuTipoHistorico.H_ServicoClasse & "|" & enuH_ServicoClasseHistorico.enuinTransferencia & "|" & locString, locObjHistorico) Then
                locObjHistorico = Nothing
                glfHistorico = Nothing
                Call supRollback()
                GoTo FIM_HIST_LOT
            End If
            locObjHistorico = Nothing
        Else
            ' Exclusion keeps the full competence date for all three types, unlike the
            ' first-of-month rule used for company inclusions.
            glfHistorico.DataInicioHistorico = Format6(locDtCompetencia, "dd/mm/yyyy", 0, 0)
            locString = ""
            If cboTpTransferencia.ListIndex = 0 Then
                locString = "E|"
            ElseIf cboTpTransferencia.ListIndex = 1 Then
                locString = "F|"
            Else
                locString = "L|"
            End If
            ' The exclusion layout differs from inclusion. The filial and local forms end in "O"
            ' with no trailing "|". The company form has no company field and no direction letter,
            ' and it writes zeros for matrícula and contract. The separator and agente nocivo are
            ' added after these branches.
            If cboTpTransferencia.ListIndex = 1 Then 'filial
                locString = locString & glbCdMatricula & "|"
                locString = locString & glbSqContrato & "|"
                locString = locString & Val(MskCdTipoAdmissao.Text) & "|"
                locString = locString & Val(MskCdTipoDesligamento.Text) & "|"
                locString = locString & glbCdEmpresa & "|"
                locString = locString & Val(mskcdFilial0.Text) & "|"
                locString = locString & "0|"
                locString = locString & "O"
            ElseIf cboTpTransferencia.ListIndex = 0 Then 'Empresa
                ' Company exclusion writes "0|0|", then admission, desligamento, filial and local
                ' of the side chosen by locinTransferencia.
                If locinTransferencia.Value = "D" Then
                    locString = locString & "0|"
                    locString = locString & "0|"
                    locString = locString & Val(MskCdTipoAdmissao.Text) & "|"
                    locString = locString & Val(MskCdTipoDesligamento.Text) & "|"
                    locString = locString & Val(mskcdFilial1.Text) & "|"
                    locString = locString & Val(mskCdLocal1.Text)
                Else
                    locString = locString & "0|"
                    locString = locString & "0|"
                    locString = locString & Val(MskCdTipoAdmissao.Text) & "|"
                    locString = locString & Val(MskCdTipoDesligamento.Text) & "|"
                    locString = locString & Val(mskcdFilial0.Text) & "|"
                    locString = locString & Val(mskCdLocal0.Text)
                End If
            Else 'Local de trabalho
                locString = locString & glbCdMatricula & "|"
                locString = locString & glbSqContrato & "|"
                locString = locString & "0|"
                locString = locString & "0|"
                locString = locString & glbCdEmpresa & "|"
                locString = locString & "0|"
                locString = locString & "0|"
                locString = locString & "O"
            End If
            ' Example: company exclusion on the origin side with admission 2, desligamento 0,
            ' filial 7, local 9 and agente 3 gives "E|0|0|2|0|7|9|3|".
            locString = locString & "|" & locCdAgenteNocivo & "|"

            ' Same command shape as the inclusion, but the operation is
            ' enuOperacaoHistorico.Exclusao.
            If Not glfHistorico.Servico(enuGrupoHistorico.Matricula & "|" & enuOperacaoHistorico.Exclusao & "|" & locString, Nothing) Then
                glfHistorico = Nothing
                Call supRollback()
                GoTo FIM_HIST_LOT
            End If

            'DELETA REGISTRO DE MAPEAMENTO/TRANSFERENCIA/FILIAL
            locObjHistorico = CreateObject6("Scripting.Dictionary", "")
            locObjHistorico.CompareMode = 1
            locString = "propriedades"

            locObjHistorico.Item("nrServico") = enuTipoHistorico.H_ServicoClasse
            locObjHistorico.Item("Acao") = enuH_ServicoClasseHistorico.enuinTransferencia
            locObjHistorico.Item("tpRegistro") = 0
            locObjHistorico.Item("cdCargo") = 0
            locObjHistorico.Item("cdFuncaoCargo") = ""
            locObjHistorico.Item("nrNivelCargo") = 0
            locObjHistorico.Item("cdMotivoCargo") = 0
            ' In the exclusion mapping, cdLocalContracheque is 0 for every type, and a local
            ' transfer sends zero filial and zero local.
            If cboTpTransferencia.ListIndex = 1 Then 'filial
                locObjHistorico.Item("cdFilial") = Val(mskcdFilial0.Text)
                locObjHistorico.Item("cdLocalTrabalho") = 0
                locObjHistorico.Item("cdLocalContracheque") = 0
            ElseIf cboTpTransferencia.ListIndex = 0 Then 'Empresa
                If locinTransferencia.Value = "D" Then
                    locObjHistorico.Item("cdFilial") = Val(mskcdFilial1.Text)
                    locObjHistorico.Item("cdLocalTrabalho") = Val(mskCdLocal1.Text)
                    locObjHistorico.Item("cdLocalContracheque") = 0
                Else
                    locObjHistorico.Item("cdFilial") = Val(mskcdFilial0.Text)
                    locObjHistorico.Item("cdLocalTrabalho") = Val(mskCdLocal0.Text)
                    locObjHistorico.Item("cdLocalContracheque") = 0
                End If
            Else
                locObjHistorico.Item("cdFilial") = 0
                locObjHistorico.Item("cdLocalTrabalho") = 0
                locObjHistorico.Item("cdLocalContracheque") = 0
            End If
            locObjHistorico.Item("cdEstruturaSalarial") = 0
            locObjHistorico.Item("cdGrupoFaixaSalarial") = 0
            locObjHistorico.Item("nrSequenciaFaixa") = 0
            locObjHistorico.Item("tpPagamento") = " "
            locObjHistorico.Item("vlSalarioFaixa") = -1
            locObjHistorico.Item("vlCotacaoIndicadorFaixa") = -1
            locObjHistorico.Item("dtInicioFaixa") = "NULL"
            locObjHistorico.Item("dtFinalFaixa") = "NULL"
            locObjHistorico.Item("vlSalarioFixo") = -1
            locObjHistorico.Item("vlCotacaoIndicadorFixo") = -1
            locObjHistorico.Item("dtInicioFixo") = "NULL"
            locObjHistorico.Item("dtFinalFixo") = "NULL"
            locObjHistorico.Item("cdMotivoSalario") = 0
            locObjHistorico.Item("cdVinculoEmpregaticio") = -1
            locObjHistorico.Item("cdGrupoFuncional") = -1
            locObjHistorico.Item("nrBancoCC") = -1
            locObjHistorico.Item("nrAgenciaCC") = -1
            locObjHistorico.Item("nrContaCC") = -1
            locObjHistorico.Item("dgContaCC") = -1
            locObjHistorico.Item("tpContaCC") = -1
            locObjHistorico.Item("cdAgenteNocivo") = -1
            locObjHistorico.Item("Origem") = Me.Form.Name & If(cboTpTransferencia.ListIndex = 1, "F", If(cboTpTransferencia.ListIndex = 2, "L", "E"))
            ' A failed mapping exclusion is handled like the other failures: release, roll back,
            ' skip to FIM_HIST_LOT.
            If Not glfHistorico.Servico(enuTipoHistorico.H_ServicoClasse & "|" & enuH_ServicoClasseHistorico.enuinTransferencia & "|" & locString, locObjHistorico) Then
                locObjHistorico = Nothing
                glfHistorico = Nothing
                Call supRollback()
                GoTo FIM_HIST_LOT
            End If
            locObjHistorico = Nothing
        End If
        ' Looks up the HistoricoLotacao row that matches what was just written, in the open
        ' company's database. A matching row is passed on to GravaHistoricoLotacaoLOG.
        Dim locSQL As String
        locSQL = "Select * from HistoricoLotacao"

        locSQL = locSQL & " where cdMatricula = " & glbCdMatricula
        locSQL = locSQL & " and sqContrato = " & glbSqContrato
        If cboTpTransferencia.ListIndex = 0 Then
            ' Letters are wrapped in double quotes inside the SQL, producing for example
            ' tpTransferencia = "E".
            locSQL = locSQL & " AND tpTransferencia = """ & supDuplicaAspas("E") & """"
        ElseIf cboTpTransferencia.ListIndex = 1 Then
            locSQL = locSQL & " AND tpTransferencia = """ & supDuplicaAspas("F") & """"
        Else
            locSQL = locSQL & " AND tpTransferencia = """ & supDuplicaAspas("L") & """"
        End If
        ' The company filter repeats the chosen side's inclusion fields and adds inServico from
        ' chkAcerto and inTransferencia. The filial filter leaves out local and inServico. The
        ' local filter leaves out admission, desligamento, filial and inServico.
        If cboTpTransferencia.ListIndex = 0 Then 'empresa
            If locinTransferencia.Value = "D" Then
                If InStr(1, txtMatricula1.Text, "-") <> 0 Then
                    LoccdMatricula = Mid(txtMatricula1.Text, 1, Len6(txtMatricula1.Text) - 2) & Mid(txtMatricula1.Text, Len6(txtMatricula1.Text), 1)
                    locSQL = locSQL & " AND CdMatriculaTransf = " & LoccdMatricula
                Else
                    ' Uses the same CDbl conversion as the command string, so leading zeros vanish
                    ' in the filter too and the values line up.
                    locSQL = locSQL & " AND CdMatriculaTransf = " & CDbl(txtMatricula1.Text)
                End If
                locSQL = locSQL & " AND SqContratoTransf = " & Val(mskContrato1.Text)
                locSQL = locSQL & " AND CdTipoAdmissao = " & Val(MskCdTipoAdmissao.Text)
                locSQL = locSQL & " AND CdTipoDesligamento = " & Val(MskCdTipoDesligamento.Text)
                locSQL = locSQL & " AND CdEmpresaTransf = " & Val(mskcdEmpresa1.Text)
                locSQL = locSQL & " AND CdFilialTransf = " & Val(mskcdFilial1.Text)
                locSQL = locSQL & " AND CdLocalTransf = " & Val(mskCdLocal1.Text)
                If chkAcerto.Value <> 0 Then
                    locSQL = locSQL & " AND inServico = """ & supDuplicaAspas("A") & """"
                Else
                    locSQL = locSQL & " AND inServico = """ & supDuplicaAspas("L") & """"
                End If
                locSQL = locSQL & " AND inTransferencia = """ & supDuplicaAspas("D") & """"
            Else
                If InStr(1, txtMatricula0.Text, "-") <> 0 Then
                    LoccdMatricula = Mid(txtMatricula0.Text, 1, Len6(txtMatricula0.Text) - 2) & Mid(txtMatricula0.Text, Len6(txtMatricula0.Text), 1)
                    locSQL = locSQL & " AND CdMatriculaTransf = " & LoccdMatricula
                Else
                    locSQL = locSQL & " AND CdMatriculaTransf = " & CDbl(txtMatricula0.Text)
                End If
                locSQL = locSQL & " AND SqContratoTransf = " & Val(mskContrato0.Text)
                locSQL = locSQL & " AND CdTipoAdmissao = " & Val(MskCdTipoAdmissao.Text)
                locSQL = locSQL & " AND CdTipoDesligamento = " & Val(MskCdTipoDesligamento.Text)
                locSQL = locSQL & " AND CdEmpresaTransf = " & Val(mskcdEmpresa0.Text)
                locSQL = locSQL & " AND CdFilialTransf = " & Val(mskcdFilial0.Text)
                locSQL = locSQL & " AND CdLocalTransf = " & Val(mskCdLocal0.Text)
                If chkAcerto.Value <> 0 Then
                    locSQL = locSQL & " AND inServico = """ & supDuplicaAspas("A") & """"
                Else
                    locSQL = locSQL & " AND inServico = """ & supDuplicaAspas("L") & """"
                End If
                locSQL = locSQL & " AND inTransferencia = """ & supDuplicaAspas("O") & """"
            End If
        ElseIf cboTpTransferencia.ListIndex = 1 Then 'filial
            locSQL = locSQL & " AND CdMatriculaTransf = " & glbCdMatricula
            locSQL = locSQL & " AND SqContratoTransf = " & glbSqContrato
            locSQL = locSQL & " AND CdTipoAdmissao = " & Val(MskCdTipoAdmissao.Text)
            locSQL = locSQL & " AND CdTipoDesligamento = " & Val(MskCdTipoDesligamento.Text)
            locSQL = locSQL & " AND CdEmpresaTransf = " & glbCdEmpresa
            locSQL = locSQL & " AND CdFilialTransf = " & Val(mskcdFilial0.Text)
            locSQL = locSQL & " AND inTransferencia = """ & supDuplicaAspas("O") & """"

        Else 'local
            locSQL = locSQL & " AND CdMatriculaTransf = " & glbCdMatricula
            locSQL = locSQL & " AND SqContratoTransf = " & glbSqContrato
            locSQL = locSQL & " AND CdEmpresaTransf = " & glbCdEmpresa
            locSQL = locSQL & " AND CdLocalTransf = " & Val(mskCdLocal0.Text)
            locSQL = locSQL & " AND inTransferencia = """ & supDuplicaAspas("O") & """"
        End If

        ' The result lands in glbSnapShot, like the validation lookups.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            Exit Sub
        End If
        ' A matching row is logged; with no match, nothing is passed.
        If Not glbSnapShot.EOF Then
            Call GravaHistoricoLotacaoLOG(glbSnapShot, 11)
        End If

        ' The log text starts with INC for an inclusion or ALT when locExiste is True. Because
        ' "INC " is followed by " HISTORICOLOTACAO", the text carries two spaces, as in "INC
        ' HISTORICOLOTACAO - Matricula:123 ;Contrato:1 ;Data:...".
        If Not locExiste Then
            glbSQL = "INC "
        Else
            glbSQL = "ALT "
        End If
        glbSQL = glbSQL & " HISTORICOLOTACAO - Matricula:" & glbCdMatricula

        glbSQL = glbSQL & " ;Contrato:" & glbSqContrato
        glbSQL = glbSQL & " ;Data:" & Format6(locDtCompetencia, "dd/mm/yyyy", 0, 0)
        glbSQL = glbSQL & " ;tipo:"

        If cboTpTransferencia.ListIndex = 0 Then 'empresa
            ' Company entries name glbCdEmpresa as the origin and locCdEmpresa as the destination.
            ' Filial and local entries record only the type word.
            glbSQL = glbSQL & " Empresa origem =  " & glbCdEmpresa & " Empresa destino = " & locCdEmpresa
        ElseIf cboTpTransferencia.ListIndex = 1 Then 'filial
            glbSQL = glbSQL & " Filial "
        Else 'local
            glbSQL = glbSQL & " Local "
        End If
        ' Records the text against the button bar's menu.
        Call supLogAtualizacao(sbbButtonBar.Menu, glbSQL)

        ' Only company transfers run the second pass below. Filial (empty Then) and local (empty
        ' Else) go straight to the commit.
        If cboTpTransferencia.ListIndex = 1 Then 'filial
        ElseIf cboTpTransferencia.ListIndex = 0 Then 'Empresa
            'GRAVA EVENTO PARA AS TRANSFERENCIAS EM VALIDACAO

            'INSERE REGISTRO DE MAPEAMENTO/TRANSFERENCIA
            locObjHistorico = CreateObject6("Scripting.Dictionary", "")
            locObjHistorico.CompareMode = 1
            locString = "propriedades"
            locObjHistorico.Item("nrServico") = enuTipoHistorico.H_ServicoClasse
            locObjHistorico.Item("Acao") = enuH_ServicoClasseHistorico.enuinTransferencia
            locObjHistorico.Item("tpRegistro") = 0
            locObjHistorico.Item("cdCargo") = 0
            locObjHistorico.Item("cdFuncaoCargo") = ""
            locObjHistorico.Item("nrNivelCargo") = 0
            locObjHistorico.Item("cdMotivoCargo") = 0
            locObjHistorico.Item("cdFilial") = 0
            locObjHistorico.Item("cdLocalTrabalho") = 0
            locObjHistorico.Item("cdLocalContracheque") = 0
            locObjHistorico.Item("cdEstruturaSalarial") = 0
            locObjHistorico.Item("cdGrupoFaixaSalarial") = 0
            locObjHistorico.Item("nrSequenciaFaixa") = 0
            locObjHistorico.Item("tpPagamento") = " "
            locObjHistorico.Item("vlSalarioFaixa") = -1
            locObjHistorico.Item("vlCotacaoIndicadorFaixa") = -1
            locObjHistorico.Item("dtInicioFaixa") = "NULL"
            locObjHistorico.Item("dtFinalFaixa") = "NULL"
            locObjHistorico.Item("vlSalarioFixo") = -1
            locObjHistorico.Item("vlCotacaoIndicadorFixo") = -1
            locObjHistorico.Item("dtInicioFixo") = "NULL"
            locObjHistorico.Item("dtFinalFixo") = "NULL"
            locObjHistorico.Item("cdMotivoSalario") = 0
            locObjHistorico.Item("cdVinculoEmpregaticio") = -1
            locObjHistorico.Item("cdGrupoFuncional") = -1
            locObjHistorico.Item("nrBancoCC") = -1
            locObjHistorico.Item("nrAgenciaCC") = -1
            locObjHistorico.Item("nrContaCC") = -1
            locObjHistorico.Item("dgContaCC") = -1
            locObjHistorico.Item("tpContaCC") = -1
            locObjHistorico.Item("cdAgenteNocivo") = -1
            locObjHistorico.Item("Origem") = Me.Form.Name & If(cboTpTransferencia.ListIndex = 1, "F", If(cboTpTransferencia.ListIndex = 2, "L", "E"))
            If locinTransferencia.Value = "D" Then
                locObjHistorico.Item("dtInicioCargo") = "NULO"
                locObjHistorico.Item("dtInicioNivel") = "NULO"
                locObjHistorico.Item("dtInicioFaixa") = "NULO"
                ' CDate6 then Format6 normalize the competence to dd/mm/yyyy for every date key.
                locObjHistorico.Item("DtRescisao") = Format6(CDate6(locDtCompetencia), "dd/mm/yyyy", 0, 0)
                locObjHistorico.Item("dtCalcRescisao") = Format6(CDate6(locDtCompetencia), "dd/mm/yyyy", 0, 0)
                locObjHistorico.Item("CdDesligamento") = Val(MskCdTipoDesligamento.Text)
                locObjHistorico.Item("dtTransfDestino") = Format6(CDate6(locDtCompetencia), "dd/mm/yyyy", 0, 0)
                ' A when chkAcerto is checked, L otherwise. This is the same flag used in the
                ' command strings and in the HistoricoLotacao filter.
                locObjHistorico.Item("inServicoDestino") = If(chkAcerto.Value <> 0, "A", "L")
                locObjHistorico.Item("cdEmpresaDestino") = Val(mskcdEmpresa1.Text)
                If InStr(1, txtMatricula1.Text, "-") <> 0 Then
                    locObjHistorico.Item("cdMatriculaDestino") = Mid(txtMatricula1.Text, 1, Len6(txtMatricula1.Text) - 2) & Mid(txtMatricula1.Text, Len6(txtMatricula1.Text), 1)
                    locObjHistorico.Item("cdMatriculaDestino") = LoccdMatricula
                Else
                    locString = locString & "|" & CDbl(txtMatricula1.Text)
                End If
                locObjHistorico.Item("sqContratoDestino") = Val(mskContrato1.Text)
            Else
                locObjHistorico.Item("dtInicioCargo") = "NULO"
                locObjHistorico.Item("dtInicioNivel") = "NULO"
                locObjHistorico.Item("dtInicioFaixa") = "NULO"
                locObjHistorico.Item("DtRescisao") = "NULO"
                locObjHistorico.Item("dtCalcRescisao") = "NULO"
                locObjHistorico.Item("CdDesligamento") = "0"
                locObjHistorico.Item("dtTransfDestino") = Format6(CDate6(locDtCompetencia), "dd/mm/yyyy", 0, 0)
                locObjHistorico.Item("inServicoDestino") = If(chkAcerto.Value <> 0, "A", "L")
                locObjHistorico.Item("cdEmpresaDestino") = Val(mskcdEmpresa0.Text)
                If InStr(1, txtMatricula1.Text, "-") <> 0 Then
                    locObjHistorico.Item("cdMatriculaDestino") = Mid(txtMatricula1.Text, 1, Len6(txtMatricula1.Text) - 2) & Mid(txtMatricula1.Text, Len6(txtMatricula1.Text), 1)
                Else
                    locObjHistorico.Item("cdMatriculaDestino") = CDbl(txtMatricula0.Text)
                End If
                locObjHistorico.Item("sqContratoDestino") = Val(mskContrato0.Text)
                locObjHistorico.Item("pardtTransfOrigem") = "NULL"
                locObjHistorico.Item("inServicoOrigem") = Space(1)
                locObjHistorico.Item("cdEmpresaorigem") = "0"
                locObjHistorico.Item("cdMatriculaOrigem") = "0"
                locObjHistorico.Item("sqContratoOrigem") = "0"
            End If
            ' The command tail is "propriedades", possibly followed by "|" and the destination
            ' matrícula.
            If Not glfHistorico.Servico(enuTipoHistorico.H_ServicoClasse & "|" & enuH_ServicoClasseHistorico.enuinTransferencia & "|" & locString, locObjHistorico) Then
                locObjHistorico = Nothing
                glfHistorico = Nothing
                Call supRollback()
                GoTo FIM_HIST_LOT
            End If
            locObjHistorico = Nothing
            ' Called with the loaded matrícula, contract and 0, once the mapping call has
            ' succeeded.
            Call DeletaFiltroResultadoCod(glbCdMatricula, glbSqContrato, 0)
            ' Checks whether the counterpart contract already has a HistoricoLotacao row on the
            ' competence date in the destination database. The answer decides between inclusion
            ' and exclusion on that side.
            glbSQL = "Select * from HistoricoLotacao where CdMatricula = "
            If locinTransferencia.Value = "D" Then
                If InStr(1, txtMatricula1.Text, "-") <> 0 Then
                    LoccdMatricula = Mid(txtMatricula1.Text, 1, Len6(txtMatricula1.Text) - 2) & Mid(txtMatricula1.Text, Len6(txtMatricula1.Text), 1)
                    glbSQL = glbSQL & LoccdMatricula
                Else
                    glbSQL = glbSQL & CDbl(txtMatricula1.Text)
                End If
                glbSQL = glbSQL & " And SqContrato = " & Val(mskContrato1.Text)
                ' From here on, glfHistorico writes against the counterpart matrícula and contract
                ' instead of the loaded employee.
                glfHistorico.matricula = LoccdMatricula
                glfHistorico.Seq_Contrato = mskContrato1.Text
            Else
                If InStr(1, txtMatricula0.Text, "-") <> 0 Then
                    LoccdMatricula = Mid(txtMatricula0.Text, 1, Len6(txtMatricula0.Text) - 2) & Mid(txtMatricula0.Text, Len6(txtMatricula0.Text), 1)
                    glbSQL = glbSQL & LoccdMatricula
                Else
                    LoccdMatricula = CDbl(txtMatricula0.Text)
                    glbSQL = glbSQL & LoccdMatricula
                End If
                glbSQL = glbSQL & " And SqContrato = " & Val(mskContrato0.Text)
                glfHistorico.matricula = LoccdMatricula
                glfHistorico.Seq_Contrato = mskContrato0.Text
            End If
            ' The date goes month first between # marks, the Jet/Access date literal form. A
            ' competence held as dd/mm/yyyy is therefore sent as mm/dd/yyyy.
            glbSQL = glbSQL & " And DtTransferencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            ' This query always targets the destination handles, whichever company is currently
            ' open.
            If Not supCreateRecordset(glbSQL, 0, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' locExiste is only raised here, never cleared. If the first pass was an exclusion,
            ' the second pass is one too.
            If Not glbSnapShot.EOF Then
                locExiste = True
            End If
            glbSnapShot.Close()
            ' The global handles are saved and replaced by the destination ones, so the history
            ' calls below act on the other company. The saved handles are restored after the
            ' block.
            Dim locDataBaseEmpresaSAVE As VBLibrary.DAODatabase
            Dim locDataBaseEmpresaODBCSave As VBLibrary.DAODatabase
            locDataBaseEmpresaSAVE = glbDataBaseEmpresa
            locDataBaseEmpresaODBCSave = glbDatabaseEmpresaODBC
            glbDataBaseEmpresa = LocDatabaseEmpresaDestino
            glbDatabaseEmpresaODBC = LocDataBaseEmpresaDestinoODBC
            'HISTORICO
            If Not locExiste Then
                ' The mirror entry swaps roles. When the first pass wrote the destination side
                ' tagged "D", this pass writes the origin side tagged "O", and the other way
                ' round. The type letter is always "E" and the date is the full competence.
                glfHistorico.DataInicioHistorico = Format6(locDtCompetencia, "dd/mm/yyyy", 0, 0)
                locString = ""
                locString = "E|"
                If locinTransferencia.Value = "D" Then
                    If InStr(1, txtMatricula0.Text, "-") <> 0 Then
                        LoccdMatricula = Mid(txtMatricula0.Text, 1, Len6(txtMatricula0.Text) - 2) & Mid(txtMatricula0.Text, Len6(txtMatricula0.Text), 1)
                        locString = locString & LoccdMatricula & "|"
                    Else
                        locString = locString & CDbl(txtMatricula0.Text) & "|"
                    End If
                    locString = locString & Val(mskContrato0.Text) & "|"
                    locString = locString & Val(MskCdTipoAdmissao.Text) & "|"
                    locString = locString & Val(MskCdTipoDesligamento.Text) & "|"
                    locString = locString & Val(mskcdEmpresa0.Text) & "|"
                    locString = locString & Val(mskcdFilial0.Text) & "|"
                    locString = locString & Val(mskCdLocal0.Text) & "|"
                    locString = locString & "O|"
                Else
                    If InStr(1, txtMatricula1.Text, "-") <> 0 Then
                        LoccdMatricula = Mid(txtMatricula1.Text, 1, Len6(txtMatricula1.Text) - 2) & Mid(txtMatricula1.Text, Len6(txtMatricula1.Text), 1)
                        locString = locString & LoccdMatricula & "|"
                    Else
                        locString = locString & CDbl(txtMatricula1.Text) & "|"
                    End If
                    locString = locString & Val(mskContrato1.Text) & "|"
                    locString = locString & Val(MskCdTipoAdmissao.Text) & "|"
                    locString = locString & Val(MskCdTipoDesligamento.Text) & "|"
                    locString = locString & Val(mskcdEmpresa1.Text) & "|"
                    locString = locString & Val(mskcdFilial1.Text) & "|"
                    locString = locString & Val(mskCdLocal1.Text) & "|"
                    locString = locString & "D|"
                End If
                locString = locString & locCdAgenteNocivo & "|"
                ' cboTpTransferencia is always 0 inside this block, so the A/L flag is always
                ' appended.
                If cboTpTransferencia.ListIndex = 0 Then
                    If chkAcerto.Value <> 0 Then
                        locString = locString & "A|"
                    Else
                        locString = locString & "L|"
                    End If
                End If
                If Not glfHistorico.Servico(enuGrupoHistorico.Matricula & "|" & enuOperacaoHistorico.Inclusao & "|" & locString, Nothing) Then
                    glfHistorico = Nothing
                    Call supRollback()
                    GoTo FIM_HIST_LOT
                End If

                'INSERE REGISTRO DE MAPEAMENTO/TRANSFERENCIA
                locObjHistorico = CreateObject6("Scripting.Dictionary", "")
                locObjHistorico.CompareMode = 1
                locString = "propriedades"
                locObjHistorico.Item("nrServico") = enuTipoHistorico.H_ServicoClasse
                locObjHistorico.Item("Acao") = enuH_ServicoClasseHistorico.enuinTransferencia
                locObjHistorico.Item("tpRegistro") = 0
                locObjHistorico.Item("cdCargo") = 0
                locObjHistorico.Item("cdFuncaoCargo") = ""
                locObjHistorico.Item("nrNivelCargo") = 0
                locObjHistorico.Item("cdMotivoCargo") = 0
                ' Filial and local come from the same side whose values went into the mirror
                ' string above.
                If locinTransferencia.Value = "D" Then
                    locObjHistorico.Item("cdFilial") = Val(mskcdFilial0.Text)
                    locObjHistorico.Item("cdLocalTrabalho") = Val(mskCdLocal0.Text)
                    locObjHistorico.Item("cdLocalContracheque") = Val(mskCdLocal0.Text)
                Else
                    locObjHistorico.Item("cdFilial") = Val(mskcdFilial1.Text)
                    locObjHistorico.Item("cdLocalTrabalho") = Val(mskCdLocal1.Text)
                    locObjHistorico.Item("cdLocalContracheque") = Val(mskCdLocal1.Text)
                End If
                locObjHistorico.Item("cdEstruturaSalarial") = 0
                locObjHistorico.Item("cdGrupoFaixaSalarial") = 0
                locObjHistorico.Item("nrSequenciaFaixa") = 0
                locObjHistorico.Item("tpPagamento") = " "
                locObjHistorico.Item("vlSalarioFaixa") = -1
                locObjHistorico.Item("vlCotacaoIndicadorFaixa") = -1
                locObjHistorico.Item("dtInicioFaixa") = "NULL"
                locObjHistorico.Item("dtFinalFaixa") = "NULL"
                locObjHistorico.Item("vlSalarioFixo") = -1
                locObjHistorico.Item("vlCotacaoIndicadorFixo") = -1
                locObjHistorico.Item("dtInicioFixo") = "NULL"
                locObjHistorico.Item("dtFinalFixo") = "NULL"
                locObjHistorico.Item("cdMotivoSalario") = 0
                locObjHistorico.Item("cdVinculoEmpregaticio") = -1
                locObjHistorico.Item("cdGrupoFuncional") = -1
                locObjHistorico.Item("nrBancoCC") = -1
                locObjHistorico.Item("nrAgenciaCC") = -1
                locObjHistorico.Item("nrContaCC") = -1
                locObjHistorico.Item("dgContaCC") = -1
                locObjHistorico.Item("tpContaCC") = -1
                locObjHistorico.Item("cdAgenteNocivo") = -1
                ' Origem here is the form name alone, without the type letter used in the other
                ' mapping calls.
                locObjHistorico.Item("Origem") = Me.Form.Name
                If Not glfHistorico.Servico(enuTipoHistorico.H_ServicoClasse & "|" & enuH_ServicoClasseHistorico.enuinTransferencia & "|" & locString, locObjHistorico) Then
                    locObjHistorico = Nothing
                    glfHistorico = Nothing
                    Call supRollback()
                    GoTo FIM_HIST_LOT
                End If
                locObjHistorico = Nothing
            Else
                ' Exclusion on the destination side. The first field is the direction letter ("D",
                ' or locinTransferencia.Value otherwise) instead of "E", followed by zeros for
                ' matrícula, contract and company. Example with "D", admission 2, desligamento 0,
                ' filial 7, local 9, agente 3: "D|0|0|2|0|0|7|9|3", with no trailing "|".
                glfHistorico.DataInicioHistorico = Format6(locDtCompetencia, "dd/mm/yyyy", 0, 0)
                locString = ""
                If locinTransferencia.Value = "D" Then
                    locString = "D|"
                    locString = locString & "0|"
                    locString = locString & "0|"
                    locString = locString & Val(MskCdTipoAdmissao.Text) & "|"
                    locString = locString & Val(MskCdTipoDesligamento.Text) & "|"
                    locString = locString & "0|"
                    locString = locString & Val(mskcdFilial1.Text) & "|"
                    locString = locString & Val(mskCdLocal1.Text) & "|"
                Else
                    locString = locinTransferencia.Value & "|"
                    locString = locString & "0|"
                    locString = locString & "0|"
                    locString = locString & Val(MskCdTipoAdmissao.Text) & "|"
                    locString = locString & Val(MskCdTipoDesligamento.Text) & "|"
                    locString = locString & "0|"
                    locString = locString & Val(mskcdFilial0.Text) & "|"
                    locString = locString & Val(mskCdLocal0.Text) & "|"
                End If
                locString = locString & locCdAgenteNocivo
                ' Sent as an Exclusao in the Matricula group, exactly like the first-pass
                ' exclusion.
                If Not glfHistorico.Servico(enuGrupoHistorico.Matricula & "|" & enuOperacaoHistorico.Exclusao & "|" & locString, Nothing) Then
                    glfHistorico = Nothing
                    Call supRollback()
                    GoTo FIM_HIST_LOT
                End If

                'DELETA REGISTRO DE MAPEAMENTO/TRANSFERENCIA
                locObjHistorico = CreateObject6("Scripting.Dictionary", "")
                locObjHistorico.CompareMode = 1
                locString = "propriedades"

                locObjHistorico.Item("nrServico") = enuTipoHistorico.H_ServicoClasse
                locObjHistorico.Item("Acao") = enuH_ServicoClasseHistorico.enuinTransferencia
                locObjHistorico.Item("tpRegistro") = 0
                locObjHistorico.Item("cdCargo") = 0
                locObjHistorico.Item("cdFuncaoCargo") = ""
                locObjHistorico.Item("nrNivelCargo") = 0
                locObjHistorico.Item("cdMotivoCargo") = 0
                If locinTransferencia.Value = "D" Then
                    locObjHistorico.Item("cdFilial") = Val(mskcdFilial1.Text)
                    locObjHistorico.Item("cdLocalTrabalho") = Val(mskCdLocal1.Text)
                    locObjHistorico.Item("cdLocalContracheque") = Val(mskCdLocal1.Text)
                Else
                    locObjHistorico.Item("cdFilial") = Val(mskcdFilial0.Text)
                    locObjHistorico.Item("cdLocalTrabalho") = Val(mskCdLocal0.Text)
                    locObjHistorico.Item("cdLocalContracheque") = Val(mskCdLocal0.Text)
                End If
                locObjHistorico.Item("cdEstruturaSalarial") = 0
                locObjHistorico.Item("cdGrupoFaixaSalarial") = 0
                locObjHistorico.Item("nrSequenciaFaixa") = 0
                locObjHistorico.Item("tpPagamento") = " "
                locObjHistorico.Item("vlSalarioFaixa") = -1
                locObjHistorico.Item("vlCotacaoIndicadorFaixa") = -1
                locObjHistorico.Item("dtInicioFaixa") = "NULL"
                locObjHistorico.Item("dtFinalFaixa") = "NULL"
                locObjHistorico.Item("vlSalarioFixo") = -1
                locObjHistorico.Item("vlCotacaoIndicadorFixo") = -1
                locObjHistorico.Item("dtInicioFixo") = "NULL"
                locObjHistorico.Item("dtFinalFixo") = "NULL"
                locObjHistorico.Item("cdMotivoSalario") = 0
                locObjHistorico.Item("cdVinculoEmpregaticio") = -1
                locObjHistorico.Item("cdGrupoFuncional") = -1
                locObjHistorico.Item("nrBancoCC") = -1
                locObjHistorico.Item("nrAgenciaCC") = -1
                locObjHistorico.Item("nrContaCC") = -1
                locObjHistorico.Item("dgContaCC") = -1
                locObjHistorico.Item("tpContaCC") = -1
                locObjHistorico.Item("cdAgenteNocivo") = -1
                locObjHistorico.Item("Origem") = Me.Form.Name & If(cboTpTransferencia.ListIndex = 1, "F", If(cboTpTransferencia.ListIndex = 2, "L", "E"))
                ' For "D", the destination keys are blanked and the origin keys carry the
                ' competence date, the acerto flag and the origin company, matrícula and contract.
                ' Otherwise the destination keys are filled as in the first pass and the origin
                ' keys are blanked.
                If locinTransferencia.Value = "D" Then
                    locObjHistorico.Item("dtInicioCargo") = "NULO"
                    locObjHistorico.Item("dtInicioNivel") = "NULO"
                    locObjHistorico.Item("dtInicioFaixa") = "NULO"
                    locObjHistorico.Item("DtRescisao") = "NULL"
                    locObjHistorico.Item("dtCalcRescisao") = "NULL"
                    locObjHistorico.Item("CdDesligamento") = "0"
                    locObjHistorico.Item("dtTransfDestino") = "NULL"
                    locObjHistorico.Item("inServicoDestino") = Space(1)
                    locObjHistorico.Item("cdEmpresaDestino") = "0"
                    locObjHistorico.Item("cdMatriculaDestino") = "0"
                    locObjHistorico.Item("sqContratoDestino") = "0"
                    locObjHistorico.Item("pardtTransfOrigem") = Format6(CDate6(locDtCompetencia), "dd/mm/yyyy", 0, 0)
                    locObjHistorico.Item("inServicoOrigem") = If(chkAcerto.Value <> 0, "A", "L")
                    locObjHistorico.Item("cdEmpresaorigem") = Val(mskcdEmpresa0.Text)
                    If InStr(1, txtMatricula1.Text, "-") <> 0 Then
                        locObjHistorico.Item("cdMatriculaOrigem") = Mid(txtMatricula0.Text, 1, Len6(txtMatricula0.Text) - 2) & Mid(txtMatricula0.Text, Len6(txtMatricula0.Text), 1)
                    Else
                        locObjHistorico.Item("cdMatriculaOrigem") = CDbl(txtMatricula0.Text)
                    End If
                    locObjHistorico.Item("sqContratoOrigem") = Val(mskContrato0.Text)
                Else
                    locObjHistorico.Item("dtInicioCargo") = "NULO"
                    locObjHistorico.Item("dtInicioNivel") = "NULO"
                    locObjHistorico.Item("dtInicioFaixa") = "NULO"
                    locObjHistorico.Item("DtRescisao") = Format6(CDate6(locDtCompetencia), "dd/mm/yyyy", 0, 0)
                    locObjHistorico.Item("dtCalcRescisao") = Format6(CDate6(locDtCompetencia), "dd/mm/yyyy", 0, 0)
                    locObjHistorico.Item("CdDesligamento") = Val(MskCdTipoDesligamento.Text)
                    locObjHistorico.Item("dtTransfDestino") = Format6(CDate6(locDtCompetencia), "dd/mm/yyyy", 0, 0)
                    locObjHistorico.Item("inServicoDestino") = If(chkAcerto.Value <> 0, "A", "L")
                    locObjHistorico.Item("cdEmpresaDestino") = Val(mskcdEmpresa1.Text)
                    If InStr(1, txtMatricula1.Text, "-") <> 0 Then
                        locObjHistorico.Item("cdMatriculaDestino") = Mid(txtMatricula1.Text, 1, Len6(txtMatricula1.Text) - 2) & Mid(txtMatricula1.Text, Len6(txtMatricula1.Text), 1)
                    Else
                        locObjHistorico.Item("cdMatriculaDestino") = CDbl(txtMatricula1.Text)
                    End If
                    locObjHistorico.Item("sqContratoDestino") = Val(mskContrato1.Text)
                    locObjHistorico.Item("pardtTransfOrigem") = "NULL"
                    locObjHistorico.Item("inServicoOrigem") = Space(1)
                    locObjHistorico.Item("cdEmpresaorigem") = "0"
                    locObjHistorico.Item("cdMatriculaOrigem") = "0"
                    locObjHistorico.Item("sqContratoOrigem") = "0"
                End If
                If Not glfHistorico.Servico(enuTipoHistorico.H_ServicoClasse & "|" & enuH_ServicoClasseHistorico.enuinTransferencia & "|" & locString, locObjHistorico) Then
                    locObjHistorico = Nothing
                    glfHistorico = Nothing
                    Call supRollback()
                    GoTo FIM_HIST_LOT
                End If
                locObjHistorico = Nothing
            End If
            ' Puts back the open company's database handles saved before the second pass.
            glbDataBaseEmpresa = locDataBaseEmpresaSAVE
            glbDatabaseEmpresaODBC = locDataBaseEmpresaODBCSave
        Else
        End If
        ' Reached only when every Servico call returned True.
        Call supCommitTrans()
' Shared exit for both success and rollback. It releases glfHistorico and clears the form, so a
' failed write also empties the screen.
FIM_HIST_LOT:
        glfHistorico = Nothing

        Call supLimpaForm(Me.Form)

        Exit Sub

' Handles runtime errors raised after On Error. It restores the mouse pointer, then
' supVerificaErro decides: 1 retries the failing statement with Resume, 2 clears the form, and any
' other result ends the Sub without clearing.
Grava_Erro:
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
        End Select
    End Sub

End Class
