' Validates an external-entity form and saves it to the company database. The save handler checks
' fields in a fixed order and stops at the first failure: it shows a message, switches
' SSTabEntidade to the tab that holds the field and puts focus back on it. Once every check passes
' and the user is authorised, one transaction writes the contract row when a contract number is
' typed. It then inserts or updates EntidadeExterna, chosen by LocInclui, and runs the agent
' history, the TCE trigger and the educational-entity writes. A failing step rolls everything
' back; success logs the change, commits and clears the form. The handler reads class fields such
' as LocInclui, Loccdpessoa, LocNrSegmento, loccdPaisLogradouro and loccdUFLogradouro, and sets
' glfID_EntidadeExterna only after an insert.
Imports SULibrary
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GP.Structs
Imports GP.modGPLIB
Imports GP.modGPTAB
Imports GP.rptEntidadeExterna
Imports GP.modComum
Imports Torravo.GP.DBTorravo

Partial Public Class clrEntidadeExterna
    Inherits SUControlador


    ''' <summary>
    ''' Returns early at the first invalid field, before any database write. After the transaction
    ''' opens, every failure path rolls back before leaving, so no partial save is kept.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        ' Holds each SQL statement in turn: the contract statement, then the entity statement,
        ' then the identity query. Each one is executed before the variable is overwritten.
        Dim locStr As String

        ' Outer handler: any exception goes to supTrataErro, including one rethrown by the inner
        ' transaction block. The Finally restores the mouse pointer on every exit path, including
        ' the early Exit Sub returns.
        Try

            ' Inscription type is passed as ListIndex + 1, the same encoding later stored in
            ' TpInscricao. This check runs before the empty-inscription test, so an empty
            ' inscription reaches it as Val("") = 0.
            If VerificaExisteInscricao(Val(msknrInscricao.Text), cboTpInscricao.ListIndex + 1, Val(mskCdEntidade.Text)) Then
                supSMsgBox("Inscrição já informada para outra entidade.", vbExclamation)
                TrocaTab(SSTabEntidade, 0)
                supVoltaCampo(msknrInscricao)
                Exit Sub
            End If

            If msknrInscricao.Text <> vbNullString Then
                ' The typed inscription may not equal glbNrInscricao, which the message calls the
                ' company's own number. CDbl raises on non-numeric text, and the outer handler
                ' catches that.
                If CDbl(msknrInscricao.Text) = glbNrInscricao Then
                    supSMsgBox("Inscrição inválida! Não é permitido cadastrar Entidade Externa com o mesmo número de inscrição da Empresa.", vbExclamation)
                    TrocaTab(SSTabEntidade, 0)
                    supVoltaCampo(msknrInscricao)
                    Exit Sub
                End If
            Else
                supSMsgBox("Campo Inscrição é obrigatório!", vbExclamation)
                supVoltaCampo(msknrInscricao)
                Exit Sub
            End If

            ' Start date and services are required only when a contract number is typed. Tab 2 is
            ' selected first so that supCampoPreenchido can focus a control on the visible page.
            If Trim(msknrContrato.Text) <> "" Then
                TrocaTab(SSTabEntidade, 2)
                If Not supCampoPreenchido(mskDtIniContrato) Then
                    Exit Sub
                End If

                If Not supCampoPreenchido(mskdsServicos) Then
                    Exit Sub
                End If
            End If

            If IsNull(mskCdEntidade.Text) Or mskCdEntidade.Text = "" Then
                supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskCdEntidade)
                Exit Sub
            End If

            If Trim(txtnmEntidade.Text) = "" Then
                TrocaTab(SSTabEntidade, 0)
                supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(txtnmEntidade)
                Exit Sub
            End If

            If Trim(txtNaEntidade.Text) = "" Then
                TrocaTab(SSTabEntidade, 0)
                supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(txtNaEntidade)
                Exit Sub
            End If

            ' ListIndex -1 means no inscription type is selected.
            If cboTpInscricao.ListIndex = -1 Then
                TrocaTab(SSTabEntidade, 0)
                supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(cboTpInscricao)
                Exit Sub
            End If

            ' Both dates are turned into yyyymmdd strings, so plain string comparison gives
            ' chronological order: year, then month, then day compare left to right.
            If mskDtIniContrato.Text <> "" And mskDtFimContrato.Text <> "" Then
                If Format6(mskDtIniContrato.Text, "yyyymmdd", 0, 0) > Format6(mskDtFimContrato.Text, "yyyymmdd", 0, 0) Then
                    supSMsgBox("Data de Fim do Contrato deve ser Maior que Data de Início.", vbExclamation)
                    TrocaTab(SSTabEntidade, 2)
                    supVoltaCampo(mskDtFimContrato)
                    Exit Sub
                End If
            End If

            ' For type indexes 0 and 2 the category field holds a GPS payment code. It is
            ' optional, but a non-zero code must exist in PagamentoGps; its description is kept on
            ' the control and checked again further down. For every other type, a zero category is
            ' rejected at once.
            If cboTpInscricao.ListIndex = 0 Or cboTpInscricao.ListIndex = 2 Then
                If Val(mskcdCategoria.Text) > 0 Then
                    mskcdCategoria.Description = BuscaDescricao("PagamentoGps", mskcdCategoria.Text, "cdPagamentoGps", "dsPagamentoGps", "")

                    If mskcdCategoria.Description = "" Then
                        supSMsgBox("Código Pagto GPS inválido.", vbExclamation)
                        supVoltaCampo(mskcdCategoria)
                        Exit Sub
                    End If
                End If
            ElseIf Val(mskcdCategoria.Text) = 0 Then
                TrocaTab(SSTabEntidade, 0)
                supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskcdCategoria)
                Exit Sub
            End If

            ' Birth date is required only while its field is visible. The insert also uses
            ' visibility to decide between a date and NULL.
            If txtDtNascimento.Visible Then
                If Trim(txtDtNascimento.Text) = vbNullString Then
                    supSMsgBox("Campo [Data de Nascimento] é obrigatório!", vbExclamation)
                    supVoltaCampo(txtDtNascimento)
                    Exit Sub
                End If
            End If


            ' Unlike the later agent check, this lookup runs even for an empty or zero code. It
            ' rejects the entry whenever BuscaDescricao returns an empty description.
            mskcdAgenteNocivo.Description = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "dsAgenteNocivo", "")
            If mskcdAgenteNocivo.Description = "" Then
                TrocaTab(SSTabEntidade, 0)
                supSMsgBox("Código Agente Nocivo não cadastrado.", vbExclamation)
                supVoltaCampo(mskcdAgenteNocivo)
                Exit Sub
            End If

            ' The municipality code is required before its lookup, because LeituraMunicipio
            ' receives Val of the text.
            If Trim(txtCdMunicipio.Text) = "" Then
                TrocaTab(SSTabEntidade, 1)
                supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(txtCdMunicipio)
                Exit Sub
            End If

            ' The municipality is looked up within loccdPaisLogradouro and loccdUFLogradouro, so
            ' the same code can be valid for one UF and invalid for another.
            txtCdMunicipio.Description = LeituraMunicipio(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdMunicipio.Text))
            If txtCdMunicipio.Description = "" Then
                TrocaTab(SSTabEntidade, 1)
                supSMsgBox("Município inválido.", vbExclamation)
                supVoltaCampo(txtCdMunicipio)
                Exit Sub
            End If

            ' Repeats the agent lookup only for a positive code. This branch shows the message
            ' without switching tabs.
            If Val(mskcdAgenteNocivo.Text) > 0 Then
                If BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "dsAgenteNocivo", "") = "" Then
                    supSMsgBox("Código Agente Nocivo não cadastrado.", vbExclamation)
                    supVoltaCampo(mskcdAgenteNocivo)
                    Exit Sub
                End If
            End If

            ' An empty street code is normalised to "0", which means no street. Only non-zero
            ' codes are looked up, and the "0" written back here is what Val later stores.
            If mskCdLogradouro.Text = "" Then
                mskCdLogradouro.Text = "0"
            End If

            If mskCdLogradouro.Text <> "0" Then
                ' The street is searched within the validated country, UF and municipality. The
                ' name found is kept in locNmLogradouro.
                locNmLogradouro = ProcuraLogradouro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdMunicipio.Text), mskCdLogradouro.Text)
                If locNmLogradouro = "" Then
                    supSMsgBox("Logradouro não cadastrado.", vbExclamation)
                    TrocaTab(SSTabEntidade, 1)
                    supVoltaCampo(mskCdLogradouro)
                    Exit Sub
                End If
            End If

            ' The street type must be non-empty and non-zero. The tab is switched even when the
            ' control is disabled and cannot take focus, so the user still sees the field.
            If mskCdTipoLogradouro.Text = "" Or mskCdTipoLogradouro.Text = "0" Then
                supSMsgBox("É obrigatório informar um código válido para o Tipo de Logradouro", vbExclamation)
                TrocaTab(SSTabEntidade, 1)
                If mskCdTipoLogradouro.Enabled Then
                    supVoltaCampo(mskCdTipoLogradouro)
                End If
                Exit Sub
            End If

            ' Same normalisation for the bank: empty becomes "0" and is not looked up, while any
            ' other code must resolve in LeituraBanco.
            If mskNrBancoContaCor.Text = "" Then
                mskNrBancoContaCor.Text = "0"
            End If
            If mskNrBancoContaCor.Text <> "0" Then
                mskNrBancoContaCor.Description = LeituraBanco(mskNrBancoContaCor.Text)
                If mskNrBancoContaCor.Description = "" Then
                    supSMsgBox("Banco não cadastrado.", vbExclamation)
                    TrocaTab(SSTabEntidade, 0)
                    supVoltaCampo(mskNrBancoContaCor)
                    Exit Sub
                End If
            End If

            If mskNrAgenciaContaCor.Text = "" Then
                mskNrAgenciaContaCor.Text = "0"
            End If

            ' The agency is looked up together with the bank code, so an agency number is valid
            ' only within that bank. With bank "0" and a non-zero agency, the lookup runs with
            ' bank "0".
            If mskNrAgenciaContaCor.Text <> "0" Then
                mskNrAgenciaContaCor.Description = LeituraAgencia(mskNrBancoContaCor.Text, mskNrAgenciaContaCor.Text)
                If mskNrAgenciaContaCor.Description = "" Then
                    supSMsgBox("Agência não cadastrada.", vbExclamation)
                    TrocaTab(SSTabEntidade, 0)
                    supVoltaCampo(mskNrAgenciaContaCor)
                    Exit Sub
                End If
            End If

            ' An empty account number is stored as 0, matching the bank and agency defaults above.
            If mskNrContaCorrente.Text = "" Then
                mskNrContaCorrente.Text = "0"
            End If

            If mskDigContaCorrente.Text = "" Then
                mskDigContaCorrente.Text = ""
            End If


            ' A checkbox Value of 1 is the checked state. Only then is the registration code
            ' required, and it must not already be used by an employee registration or by an
            ' external entity.
            If chkinConsideraSefip.Value = 1 Then
                If mskcdRegistroTrab.Text = "" Then
                    TrocaTab(SSTabEntidade, 0)
                    supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
                    supVoltaCampo(mskcdRegistroTrab)
                    Exit Sub
                Else
                    If funVerExisteCdRegTrabXCdMatricula(Val(mskcdRegistroTrab.Text)) Then
                        supSMsgBox("O código já existe para alguma matrícula.", vbExclamation)
                        supVoltaCampo(mskcdRegistroTrab)
                        Exit Sub
                    End If
                    If funVerExisteCdRegTrab(Val(mskcdRegistroTrab.Text)) Then
                        supSMsgBox("O código já foi informado em alguma entidade externa.", vbExclamation)
                        supVoltaCampo(mskcdRegistroTrab)
                        Exit Sub
                    End If
                End If
            End If


            'Categoria do Trabalhdor
            If mskcdCategoria.Description = "" Then
                ' This point is reached only when no category description is present. For types 0
                ' and 2 the description comes from the GPS lookup above; for other types this
                ' method does not set it, so it holds whatever value the control already carried.
                ' A non-zero code without a description is reported with the wording that fits the
                ' type.
                If Val(mskcdCategoria.Text) <> 0 Then
                    If cboTpInscricao.ListIndex = 0 Or cboTpInscricao.ListIndex = 2 Then  'Pagamento Gps
                        supSMsgBox("Código Pagamento Gps não cadastrado.", vbExclamation)
                        supVoltaCampo(mskcdCategoria)
                        Exit Sub
                    Else
                        supSMsgBox("Categoria do Trabalhador não cadastrada.", vbExclamation)
                        supVoltaCampo(mskcdCategoria)
                        Exit Sub
                    End If
                Else
                    ' A zero category reaching here can only have type index 0 or 2, because other
                    ' types with zero were rejected above. Index 0 is accepted as is; index 2 then
                    ' requires a non-zero txtnrCampo1.
                    If cboTpInscricao.ListIndex = 0 Then
                    Else
                        If Val(txtnrCampo1.Text) = 0 Then
                            supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
                            supVoltaCampo(mskcdCategoria)
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' The eSocial worker category is required only while its field is visible. The insert
            ' uses the same visibility test.
            If mskcdCategoriaTrabalhadorESocial.Visible Then
                If mskcdCategoriaTrabalhadorESocial.Text = vbNullString Then
                    supSMsgBox("Campo [Categoria do Trabalhador do eSocial] é obrigatório!", vbExclamation)
                    supVoltaCampo(mskcdCategoriaTrabalhadorESocial)
                    Exit Sub
                End If
            End If

            If Trim(mskDtFimContrato.Text) <> "" Then
                ' funVerificaPagamento decides whether the new end date falls before recorded
                ' payments. If it does, the save stops on the end-date field.
                If funVerificaPagamento() Then
                    supSMsgBox("Data de Fim do Contrato não pode ser inferior aos pagamentos realizados.", vbExclamation)
                    TrocaTab(SSTabEntidade, 2)
                    supVoltaCampo(mskDtFimContrato)
                    Exit Sub
                End If
            End If


            ' And binds tighter than Or in VB. The contract number is therefore demanded when an
            ' end date or services text is given, or when a start date is given without a number.
            If Trim(msknrContrato.Text) = "" And Trim(mskDtIniContrato.Text) <> "" Or
                   Trim(mskDtFimContrato.Text) <> "" Or Trim(mskdsServicos.Text) <> "" Then
                If Not supCampoPreenchido(msknrContrato) Then
                    Exit Sub
                End If
            End If

            ' A non-zero Existe("HistoricoCedencia") turns on the tab 3 requirements: regPt and
            ' the CNAE code become mandatory, and two more checks follow.
            If Existe("HistoricoCedencia") <> 0 Then
                If Not supCampoPreenchido(cboRegPt) Then
                    TrocaTab(SSTabEntidade, 3)
                    supVoltaCampo(cboRegPt)
                    Exit Sub
                End If
                If Not supCampoPreenchido(mskCdAtividadeEconomica) Then
                    TrocaTab(SSTabEntidade, 3)
                    supVoltaCampo(mskCdAtividadeEconomica)
                    Exit Sub
                End If

                If cboContApr.ListIndex <> -1 Then
                    ' The item code of the selected apprentice option comes from
                    ' glfclseSocialValida. When it evaluates to 1, a process number is required;
                    ' the field is enabled first so focus can land on it.
                    If Val(glfclseSocialValida.RetornaCampoItemCodigo(cboContApr.ItemData(cboContApr.ListIndex))) = 1 Then
                        If Not supCampoPreenchido(mskNrProcessoAprendiz) Then
                            TrocaTab(SSTabEntidade, 3)
                            mskNrProcessoAprendiz.Enabled = True
                            supVoltaCampo(mskNrProcessoAprendiz)
                            Exit Sub
                        End If
                    End If
                End If

                If cboContEntEd.ListIndex > -1 Then
                    ' When the selected education option's code is "S", at least one educational
                    ' entity is required. An empty grid, or a single row with a blank
                    ' NR_INSCRICAO, counts as none.
                    If glfclseSocialValida.RetornaCampoItemCodigo(cboContEntEd.ItemData(cboContEntEd.ListIndex)) = "S" Then
                        If (glfGrid.Dados.Count = 0) Or (glfGrid.Dados.Count = 1 And glfGrid.Dados("NR_INSCRICAO").AsString = "") Then
                            supSMsgBox("Necessário informar Entidade Educativa.", vbExclamation)
                            TrocaTab(SSTabEntidade, 3)
                            trgGrade.Enabled = True
                            ' An empty grid gets one blank row and is refreshed, so the user has a
                            ' row to type in when focus moves to the grid.
                            If glfGrid.Dados.Count = 0 Then
                                glfGrid.Dados.Insert()
                                glfGrid.Atualiza()
                            End If

                            supVoltaCampo(trgGrade)
                            Exit Sub
                        End If
                    End If
                End If

            End If

            ' The hourglass is set before the authorisation check. The outer Finally resets it
            ' even when the check fails and the method returns.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Authorisation is checked only after all validation passes, so no transaction is
            ' opened for a user without the Grava permission.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Exit Sub
            End If

            ' Inner handler: rolls back the open transaction and rethrows, so the outer handler
            ' reports the error. The form is not cleared in that case.
            Try
                supBeginTrans()

                If Trim(msknrContrato.Text) <> "" Then
                    ' funVerificaNrcontrato picks the statement. True inserts a new
                    ' EntidadeExternaContrato row; False updates the existing row keyed by entity
                    ' code and contract number.
                    If funVerificaNrcontrato() Then
                        locStr = "INSERT INTO EntidadeExternaContrato (cdEntidade, nrContrato,"
                        locStr = locStr & " dtIniContrato, dtFimContrato, dsServicos)"
                        locStr = locStr & " Values (" & Val(mskCdEntidade.Text)
                        locStr = locStr & "," & Val(msknrContrato.Text)
                        If mskDtIniContrato.Text <> "" Then
                            ' Dates are written as #mm/dd/yyyy# literals; an empty date becomes
                            ' NULL. Text values pass through supDuplicaAspas and are placed
                            ' between double quotes.
                            locStr = locStr & ",#" & Format6(mskDtIniContrato.Text, "mm/dd/yyyy", 0, 0) & "#"
                        Else
                            locStr = locStr & ", null"
                        End If
                        If mskDtFimContrato.Text <> "" Then
                            locStr = locStr & ",#" & Format6(mskDtFimContrato.Text, "mm/dd/yyyy", 0, 0) & "#"
                        Else
                            locStr = locStr & ", null"
                        End If
                        locStr = locStr & ",""" & supDuplicaAspas(mskdsServicos.Text) & """"
                        locStr = locStr & ")"
                    Else
                        locStr = "UPDATE EntidadeExternaContrato SET "
                        If mskDtIniContrato.Text <> "" Then
                            locStr = locStr & " dtIniContrato = #" & Format6(mskDtIniContrato.Text, "mm/dd/yyyy", 0, 0) & "#"
                        Else
                            locStr = locStr & ", dtIniContrato = null"
                        End If
                        If mskDtFimContrato.Text <> "" Then
                            locStr = locStr & ", dtFimContrato = #" & Format6(mskDtFimContrato.Text, "mm/dd/yyyy", 0, 0) & "#"
                        Else
                            locStr = locStr & ", dtFimContrato = null"
                        End If
                        locStr = locStr & ", dsServicos = """ & supDuplicaAspas(mskdsServicos.Text) & """"
                        locStr = locStr & " WHERE CdEntidade = " & Val(mskCdEntidade.Text)
                        locStr = locStr & " AND nrContrato = " & Val(msknrContrato.Text)
                    End If

                End If


                If locStr IsNot vbNullString Then
                    ' A False result from supCreateRecordset is treated as failure: the
                    ' transaction is rolled back and the form keeps its contents.
                    If Not supCreateRecordset(locStr, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                End If

                ' A LocInclui of -1, the VB True value, means a new entity. The column list below
                ' and the value list that follows must stay in the same order, so a new column
                ' needs an entry in both at matching positions.
                If LocInclui = -1 Then
                    locStr = "INSERT INTO EntidadeExterna (CdEntidade,nmEntidade,NaEntidade,TpInscricao,"
                    locStr = locStr & "NrInscricao,nrCampo1,nrCampo2,cdCategoriaTrabalhador,CdAgenteNocivo,NrContaCorrente,NrBancoContaCorrente,"
                    locStr = locStr & "NrAgenciaContaCorrente,NrInscricaoEstadual,"
                    locStr = locStr & "DsComplemento,CdPais,CdUF,cdMunicipio,NrFone,"
                    locStr = locStr & "NrFoneFax,Email,NrEndereco,CdLogradouro,"
                    locStr = locStr & "NrSegmento,nrCaixaPostal,dsEndereco,cdBairro,cdCep, InConsideraSefip, "
                    locStr = locStr & "inProdutorRural,inCooperativa, NmOrgaoIdentidade, SgEstadoIdentidade, "
                    locStr = locStr & "NrIdentidade, cdPessoa, cdRegistroTrab,NrDigContaCorrente, cdTipoLogradouro,"
                    locStr = locStr & "regPt,"
                    locStr = locStr & "contApr,"
                    locStr = locStr & "CD_CNAE,"
                    locStr = locStr & "nrProcJudAprendiz,"
                    locStr = locStr & "contEntEd,"
                    locStr = locStr & "dtNascimento,"
                    locStr = locStr & "cdCategoriaTrabalhador_eSocial)"
                    locStr = locStr & " VALUES (" & Val(mskCdEntidade.Text) & ","
                    ' An empty name is stored as a single space, not an empty string. The same
                    ' convention is used for the other optional text fields.
                    If (IsNull(txtnmEntidade.Text) Or txtnmEntidade.Text = "") Then
                        locStr = locStr & """" & " " & """"
                    Else
                        locStr = locStr & """" & supDuplicaAspas(txtnmEntidade.Text) & """"
                    End If
                    locStr = locStr & ","
                    If (IsNull(txtNaEntidade.Text) Or txtNaEntidade.Text = "") Then
                        locStr = locStr & """" & " " & """"
                    Else
                        locStr = locStr & """" & supDuplicaAspas(txtNaEntidade.Text) & """"
                    End If
                    locStr = locStr & ","
                    ' For example, selecting the third inscription type (ListIndex 2) stores
                    ' TpInscricao = 3.
                    locStr = locStr & cboTpInscricao.ListIndex + 1 & ","
                    locStr = locStr & Val(msknrInscricao.Text) & ","
                    locStr = locStr & Val(txtnrCampo1.Text) & ","
                    locStr = locStr & Val(txtnrCampo2.Text) & ","
                    locStr = locStr & Val(mskcdCategoria.Text) & ","
                    locStr = locStr & Val(mskcdAgenteNocivo.Text) & ","
                    locStr = locStr & Val(mskNrContaCorrente.Text) & ","
                    locStr = locStr & Val(mskNrBancoContaCor.Text) & ","
                    locStr = locStr & Val(mskNrAgenciaContaCor.Text) & ","
                    If (IsNull(txtNrInscricaoEstadual.Text) Or txtNrInscricaoEstadual.Text = "") Then
                        locStr = locStr & """" & " " & """"
                    Else
                        locStr = locStr & """" & supDuplicaAspas(txtNrInscricaoEstadual.Text) & """"
                    End If
                    locStr = locStr & ","
                    If (IsNull(txtdsComplemento.Text) Or txtdsComplemento.Text = "") Then
                        locStr = locStr & """" & " " & """"
                    Else
                        locStr = locStr & """" & supDuplicaAspas(txtdsComplemento.Text) & """"
                    End If
                    locStr = locStr & ","
                    ' The municipality was already required above, so the zero branch for country,
                    ' UF and city applies only if the text is empty at this point.
                    If (IsNull(txtCdMunicipio.Text) Or txtCdMunicipio.Text = "") Then
                        locStr = locStr & "0" & ","
                        locStr = locStr & "0" & ","
                        locStr = locStr & "0"
                    Else
                        locStr = locStr & loccdPaisLogradouro & ","
                        locStr = locStr & loccdUFLogradouro & ","
                        locStr = locStr & Val(txtCdMunicipio.Text)
                    End If
                    locStr = locStr & ","
                    ' An empty phone is written as an unquoted 0. A filled one is written as a
                    ' quoted string after TiraMascaraFone strips its mask.
                    If (IsNull(txtNrTelefone.Text) Or txtNrTelefone.Text = "") Then
                        locStr = locStr & "0"

                    Else
                        locStr = locStr & """" & (TiraMascaraFone(txtNrTelefone.Text)) & """"
                    End If
                    locStr = locStr & ","
                    If (IsNull(txtNrFoneFax.Text) Or txtNrFoneFax.Text = "") Then
                        locStr = locStr & "0"

                    Else
                        locStr = locStr & """" & (TiraMascaraFone(txtNrFoneFax.Text)) & """"
                    End If
                    ' Both e-mail branches also emit the comma that follows the value, unlike the
                    ' fields before them. An empty e-mail is stored as a single space.
                    If Trim(txtEmail.Text) = "" Then
                        locStr = locStr & "," & """ """ & ","
                    Else
                        locStr = locStr & "," & """" & supDuplicaAspas(txtEmail.Text) & """" & ","
                    End If

                    ' An empty address number is written back into the control as "0" before being
                    ' stored.
                    If mskNrEndereco.Text = vbNullString Then mskNrEndereco.Text = "0"

                    locStr = locStr & Val(mskNrEndereco.Text) & ","
                    locStr = locStr & Val(mskCdLogradouro.Text) & ","
                    locStr = locStr & LocNrSegmento & ","
                    locStr = locStr & Val(msknrCaixaPostal.Text) & ","
                    ' dsEndereco is delimited by single quotes and passed through TrataNulo, not
                    ' supDuplicaAspas.
                    locStr = locStr & "'" & TrataNulo(txtdsEndereco.Text, "S") & "',"
                    locStr = locStr & "" & Val(MskCdBairro.Text) & ","
                    locStr = locStr & "" & Val(mskCdCep.Text) & ","
                    ' Any non-zero checkbox Value is stored as -1, the Boolean True convention,
                    ' and zero as 0. The same mapping is used for the producer and cooperative
                    ' flags.
                    If chkinConsideraSefip.Value Then
                        locStr = locStr & "-1,"
                    Else
                        locStr = locStr & "0,"
                    End If
                    If ChkinProdutorRural.Value Then
                        locStr = locStr & "-1,"
                    Else
                        locStr = locStr & "0,"
                    End If
                    If chkCooperativa.Value Then
                        locStr = locStr & "-1,"
                    Else
                        locStr = locStr & "0,"
                    End If
                    If (IsNull(TxtNmOrgaoIdentidade.Text) Or TxtNmOrgaoIdentidade.Text = "") Then
                        locStr = locStr & """" & " " & """"
                    Else
                        locStr = locStr & """" & supDuplicaAspas(UCase(TxtNmOrgaoIdentidade.Text)) & """"
                    End If
                    locStr = locStr & ","
                    If (IsNull(txtSgEstadoIdentidade.Text) Or txtSgEstadoIdentidade.Text = "") Then
                        locStr = locStr & """" & " " & """"
                    Else
                        locStr = locStr & """" & supDuplicaAspas(UCase(txtSgEstadoIdentidade.Text)) & """"
                    End If
                    locStr = locStr & ","
                    If (IsNull(txtNrIdentidade.Text) Or txtNrIdentidade.Text = "") Then
                        locStr = locStr & """" & " " & """"
                    Else
                        locStr = locStr & """" & supDuplicaAspas(txtNrIdentidade.Text) & """"
                    End If
                    locStr = locStr & "," & Loccdpessoa
                    locStr = locStr & "," & Val(mskcdRegistroTrab.Text)
                    locStr = locStr & "," & """" & supDuplicaAspas(mskDigContaCorrente.Text) & """"
                    locStr = locStr & "," & """" & supDuplicaAspas(mskCdTipoLogradouro.Text) & """"

                    ' Only indexes above 0 store ItemData. Both no selection and the first item
                    ' are stored as 0.
                    If (cboRegPt.ListIndex > 0) Then
                        locStr = locStr & ", " & cboRegPt.ItemData(cboRegPt.ListIndex)
                    Else
                        locStr = locStr & ", 0"
                    End If

                    If (cboContApr.ListIndex > 0) Then
                        locStr = locStr & ", " & cboContApr.ItemData(cboContApr.ListIndex)
                    Else
                        locStr = locStr & ", 0"
                    End If

                    locStr = locStr & ", " & Val(mskCdAtividadeEconomica.Text)

                    ' The process number comes from the control's Tag, not its Text. It is spliced
                    ' into the SQL exactly as held, so the Tag must contain a valid SQL value.
                    locStr = locStr & ", " & mskNrProcessoAprendiz.Tag

                    If (cboContEntEd.ListIndex > 0) Then
                        locStr = locStr & ", " & cboContEntEd.ItemData(cboContEntEd.ListIndex)
                    Else
                        locStr = locStr & ", 0"
                    End If

                    ' The birth date is written as a date literal only while its field is visible,
                    ' otherwise NULL. vbNewLine inside the statement acts only as whitespace.
                    locStr = locStr & "," 'dtNascimento

                    If txtDtNascimento.Visible Then
                        locStr = locStr & "#" & Format6(txtDtNascimento.Text, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine
                    Else
                        locStr = locStr & "NULL" & vbNewLine
                    End If

                    locStr = locStr & ","

                    If mskcdCategoriaTrabalhadorESocial.Visible Then
                        ' The typed eSocial category code is converted by
                        ' RetornaIdCategoriaTrabalhador into the identifier stored in
                        ' cdCategoriaTrabalhador_eSocial.
                        locStr = locStr & glfClsSocialValida.RetornaIdCategoriaTrabalhador(Val(mskcdCategoriaTrabalhadorESocial.Text)) & vbNewLine
                    Else
                        locStr = locStr & "NULL" & vbNewLine
                    End If

                    locStr = locStr & ")"
                Else
                    ' The update writes the same fields as the insert and keys the row by
                    ' CdEntidade alone. Here cdTipoLogradouro is written as Val of the text, while
                    ' the insert writes it as a quoted string.
                    locStr = "UPDATE EntidadeExterna SET NmEntidade = "
                    If (IsNull(txtnmEntidade.Text) Or txtnmEntidade.Text = "") Then
                        locStr = locStr & """" & " " & """"
                    Else
                        locStr = locStr & """" & supDuplicaAspas(txtnmEntidade.Text) & """"
                    End If
                    locStr = locStr & ",NaEntidade = "
                    If (IsNull(txtNaEntidade.Text) Or txtNaEntidade.Text = "") Then
                        locStr = locStr & """" & " " & """"
                    Else
                        locStr = locStr & """" & supDuplicaAspas(txtNaEntidade.Text) & """"
                    End If
                    locStr = locStr & ",TpInscricao = " & cboTpInscricao.ListIndex + 1 & ","
                    locStr = locStr & "NrInscricao = " & Val(msknrInscricao.Text) & ","
                    locStr = locStr & "NrCampo1 = " & Val(txtnrCampo1.Text) & ","
                    locStr = locStr & "NrCampo2 = " & Val(txtnrCampo2.Text) & ","
                    locStr = locStr & "cdCategoriaTrabalhador = " & Val(mskcdCategoria.Text) & ","
                    locStr = locStr & "cdAgenteNocivo = " & Val(mskcdAgenteNocivo.Text) & ","
                    locStr = locStr & "NrContaCorrente = " & Val(mskNrContaCorrente.Text) & ","
                    locStr = locStr & "NrBancoContaCorrente = " & Val(mskNrBancoContaCor.Text) & ","
                    locStr = locStr & "NrAgenciaContaCorrente = " & Val(mskNrAgenciaContaCor.Text) & ","
                    locStr = locStr & "NrDigContaCorrente = """ & supDuplicaAspas(mskDigContaCorrente.Text) & ""","
                    locStr = locStr & "NrInscricaoEstadual = "
                    If (IsNull(txtNrInscricaoEstadual.Text) Or txtNrInscricaoEstadual.Text = "") Then
                        locStr = locStr & """" & " " & """"
                    Else
                        locStr = locStr & """" & supDuplicaAspas(txtNrInscricaoEstadual.Text) & """"
                    End If
                    locStr = locStr & ",DsComplemento = "
                    If (IsNull(txtdsComplemento.Text) Or txtdsComplemento.Text = "") Then
                        locStr = locStr & """" & " " & """"
                    Else
                        locStr = locStr & """" & supDuplicaAspas(txtdsComplemento.Text) & """"
                    End If
                    locStr = locStr & ","

                    If (IsNull(txtCdMunicipio.Text) Or txtCdMunicipio.Text = "") Then
                        locStr = locStr & "CdPais = 0," & "CdUF = 0," & "cdMunicipio = 0"
                    Else
                        locStr = locStr & "CdPais = " & loccdPaisLogradouro & ","
                        locStr = locStr & "CdUF = " & loccdUFLogradouro & ","
                        locStr = locStr & "cdMunicipio = " & Val(txtCdMunicipio.Text)
                    End If
                    locStr = locStr & ",NrFone = "
                    If (IsNull(txtNrTelefone.Text) Or txtNrTelefone.Text = "") Then
                        locStr = locStr & "0"
                    Else
                        locStr = locStr & """" & TiraMascaraFone(txtNrTelefone.Text) & """"
                    End If
                    locStr = locStr & ",NrFoneFax = "
                    If (IsNull(txtNrFoneFax.Text) Or txtNrFoneFax.Text = "") Then
                        ' Appending the numeric 0 yields the text "0", the same as the telephone
                        ' branch.
                        locStr = locStr & 0
                    Else
                        locStr = locStr & """" & TiraMascaraFone(txtNrFoneFax.Text) & """"
                    End If

                    If Trim(txtEmail.Text) = "" Then
                        locStr = locStr & ",Email = " & """ """ & ","
                    Else
                        locStr = locStr & ",Email = " & """" & supDuplicaAspas(txtEmail.Text) & """" & ","
                    End If

                    If mskNrEndereco.Text = "" Then
                        mskNrEndereco.Text = "0"
                    End If

                    locStr = locStr & "NrEndereco = " & Val(mskNrEndereco.Text) & ","
                    locStr = locStr & "CdLogradouro = " & Val(mskCdLogradouro.Text) & ","
                    locStr = locStr & "cdTipoLogradouro = " & Val(mskCdTipoLogradouro.Text) & ","
                    locStr = locStr & "NrSegmento = " & LocNrSegmento & ","
                    locStr = locStr & "nrCaixaPostal = " & Val(msknrCaixaPostal.Text) & ","
                    locStr = locStr & "dsEndereco = '" & TrataNulo(txtdsEndereco.Text, "S") & "',"
                    locStr = locStr & "cdBairro =" & Val(MskCdBairro.Text) & ","
                    locStr = locStr & "cdCep =" & Val(mskCdCep.Text) & ","

                    If chkinConsideraSefip.Value Then
                        locStr = locStr & "InConsideraSefip = -1,"
                    Else
                        locStr = locStr & "InConsideraSefip = 0,"
                    End If

                    If ChkinProdutorRural.Value Then
                        locStr = locStr & "inProdutorRural = -1,"
                    Else
                        locStr = locStr & "inProdutorRural = 0,"
                    End If

                    If chkCooperativa.Value Then
                        locStr = locStr & "inCooperativa = -1,"
                    Else
                        locStr = locStr & "inCooperativa = 0,"
                    End If

                    locStr = locStr & " NmOrgaoIdentidade = "
                    If (IsNull(TxtNmOrgaoIdentidade.Text) Or TxtNmOrgaoIdentidade.Text = "") Then
                        locStr = locStr & """" & " " & """"
                    Else
                        locStr = locStr & """" & supDuplicaAspas(UCase(TxtNmOrgaoIdentidade.Text)) & """"
                    End If
                    locStr = locStr & ", SgEstadoIdentidade = "
                    If (IsNull(txtSgEstadoIdentidade.Text) Or txtSgEstadoIdentidade.Text = "") Then
                        locStr = locStr & """" & " " & """"
                    Else
                        locStr = locStr & """" & supDuplicaAspas(UCase(txtSgEstadoIdentidade.Text)) & """"
                    End If
                    locStr = locStr & ", NrIdentidade = "
                    If (IsNull(txtNrIdentidade.Text) Or txtNrIdentidade.Text = "") Then
                        locStr = locStr & """" & " " & """"
                    Else
                        locStr = locStr & """" & supDuplicaAspas(txtNrIdentidade.Text) & """"
                    End If
                    locStr = locStr & ", cdPessoa = " & Loccdpessoa
                    locStr = locStr & ", cdRegistroTrab = " & Val(mskcdRegistroTrab.Text)
                    If (cboRegPt.ListIndex > 0) Then
                        locStr = locStr & ",regPt = " & cboRegPt.ItemData(cboRegPt.ListIndex)
                    Else
                        locStr = locStr & ",regPt = 0"
                    End If
                    If (cboContApr.ListIndex > 0) Then
                        locStr = locStr & ",contApr = " & cboContApr.ItemData(cboContApr.ListIndex)
                    Else
                        locStr = locStr & ",contApr = 0"
                    End If
                    locStr = locStr & ",nrProcJudAprendiz = " & mskNrProcessoAprendiz.Tag
                    If (cboContEntEd.ListIndex > 0) Then
                        locStr = locStr & ",contEntEd = " & cboContEntEd.ItemData(cboContEntEd.ListIndex)
                    Else
                        locStr = locStr & ",contEntEd = 0"
                    End If
                    locStr = locStr & ",CD_CNAE = " & Val(mskCdAtividadeEconomica.Text)

                    locStr = locStr & ","
                    ' Unlike the insert, the update writes the birth date whenever the text is
                    ' non-empty, whatever the field's visibility. Empty text sets the column to
                    ' NULL and clears any stored date.
                    If txtDtNascimento.Text <> vbNullString Then
                        locStr = locStr & "dtNascimento = #" & Format6(txtDtNascimento.Text, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine
                    Else
                        locStr = locStr & "dtNascimento = NULL" & vbNewLine
                    End If
                    locStr = locStr & ","
                    ' The eSocial category is likewise decided by its text rather than visibility.
                    ' An empty field stores NULL.
                    If mskcdCategoriaTrabalhadorESocial.Text <> vbNullString Then
                        locStr = locStr & "cdCategoriaTrabalhador_eSocial = " & glfClsSocialValida.RetornaIdCategoriaTrabalhador(Val(mskcdCategoriaTrabalhadorESocial.Text)) & vbNewLine
                    Else
                        locStr = locStr & "cdCategoriaTrabalhador_eSocial = NULL" & vbNewLine
                    End If

                    locStr = locStr & " WHERE CdEntidade = " & Val(mskCdEntidade.Text)
                End If

                ' Runs the entity INSERT or UPDATE in the same transaction as the contract
                ' statement. A failure rolls back both.
                If Not supCreateRecordset(locStr, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Recordset, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                If LocInclui = -1 Then
                    ' After an insert, @@IDENTITY returns the last identity value generated on
                    ' this connection. The result is read through glbSnapShot into
                    ' glfID_EntidadeExterna. On an update the field keeps the value it already
                    ' had.
                    locStr = "SELECT @@IDENTITY AS ID"
                    If Not supCreateRecordset(locStr, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                    If Not glbSnapShot.EOF Then
                        If Not IsNull(glbSnapShot("ID").Value) Then glfID_EntidadeExterna = glbSnapShot("ID").Value
                    End If
                End If

                ' The agent history is refreshed only when a person is linked, that is, when
                ' Loccdpessoa is positive.
                If Loccdpessoa > 0 Then
                    If Not AtualizaHistoricoAgenteNocivo(Loccdpessoa) Then
                        supRollback()
                        Exit Sub
                    End If
                End If

                ' The TCE trigger receives the entity ID through the parameter set's ID field.
                ' Gravar runs inside the open transaction, and a False result undoes the whole
                ' save.
                locParametrosTCE.FieldByName("ID").Value = Val(glfID_EntidadeExterna)
                If Not locFactoryTriggerTCE.Gravar(False, locParametrosTCE) Then
                    supRollback()
                    Exit Sub
                End If

                ' The educational-entity grid rows are saved in the same transaction, so a failure
                ' there also rolls back the entity row.
                If Not eSocial_GravaEntidadeEducativa() Then
                    supRollback()
                    Exit Sub
                End If

                ' The log entry is written before the commit. It records "INC" for an insert or
                ' "ALT" for an update, followed by the entity code and the inscription as typed.
                supLogAtualizacao(sbbButtonBar.Menu, (If(LocInclui = -1, "INC", "ALT") & "EntidadeExterna-CdEntidade:" & mskCdEntidade.Text & " Inscrição: " & msknrInscricao.Text))
                supCommitTrans()

            Catch ex As Exception
                supRollback()
                Throw
            End Try

            ' The form is cleared only after a successful commit. An exception skips this step,
            ' and the early exits return before it.
            supLimpaForm(Form)

        Catch ex As Exception
            ' supTrataErro receives the VB Err object for reporting. The method does not rethrow,
            ' so the caller never sees the exception.
            supTrataErro(Err, Nothing)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

End Class
