' Validates the form's fields and saves one Filial record, and may also restamp salary history.
' Cmd_Gravarenumera_Click first checks the required fields and looks up the municipality,
' logradouro, bairro, bank and agency codes, stopping with a message at the first failure; blank
' optional codes become "0" so that later Val calls and comparisons read zero. If the matrix box
' is ticked for a new code, it first points Empresa at that code. Inside a transaction it then
' writes Filial with an INSERT or UPDATE, rewrites EnderecoFilial and, when the salary indicator
' changed, updates HistoricoSalarial. Each failure after supBeginTrans rolls back, and class
' fields such as LocInclui, locCdFilial, LocCdIndicadorSalario and LocGravaRenumeracao carry state
' between this method and the rest of the class.
Imports SULibrary
Imports VBLibrary


Partial Public Class clrFilial
    Inherits SUControlador

    Public Sub Cmd_Gravarenumera_Click()


        ' Holds the answer from supFMsgBox, which is compared with vbYes.
        Dim resp As Double

        ' One buffer is reused for every SQL statement in the method, so each block overwrites the
        ' text of the one before it.
        Dim strinstr As String

        strinstr = ""
        ' Set to 1 on entry and cleared only after a successful commit, so any early exit,
        ' rollback or error leaves it at 1.
        LocGravaRenumeracao = 1

        ' A True result from supCampoPreenchido ends the save at once, and the checks run in the
        ' order of the form's fields.
        If supCampoPreenchido(mskCdFilial) Then Exit Sub

        If supCampoPreenchido(txtNmFilial) Then Exit Sub

        If supCampoPreenchido(txtNaFilial) Then Exit Sub

        If supCampoPreenchido(mskNrInscricao) Then Exit Sub

        If supCampoPreenchido(txtCdMunicipio) Then Exit Sub
        ' The lookup is keyed by the class fields LocCdPaisLogradouro and LocCdUFLogradouro plus
        ' the typed code; an empty description means no municipality matched.
        txtCdMunicipio.Description = LeituraMunicipio(LocCdPaisLogradouro,
                                                      LocCdUFLogradouro,
                                                      Val(txtCdMunicipio.Text))

        If txtCdMunicipio.Description = "" Then
            supSMsgBox("Município não cadastrado.", vbExclamation + vbOKOnly)
            Exit Sub
        End If


        ' A blank code is normalised to "0" so that the test below and the later INSERT/UPDATE and
        ' EnderecoFilial branches all treat it as no logradouro.
        If mskCdLogradouro.Text = "" Then
            mskCdLogradouro.Text = "0"
        End If

        ' Only a nonzero code is looked up. A zero code skips this check and is written as
        ' CdLogradouro = 0 with NrSegmento = 0.
        If mskCdLogradouro.Text <> "0" Then
            locNmLogradouro = ProcuraLogradouro(LocCdPaisLogradouro,
                                                LocCdUFLogradouro,
                                                (Val(txtCdMunicipio.Text)), mskCdLogradouro.Text)

            If locNmLogradouro = "" Then
                supSMsgBox("Logradouro não cadastrado.", vbExclamation + vbOKOnly)
                Exit Sub
            End If
        End If
        If supCampoPreenchido(txtDsEndereco) Then Exit Sub

        If supCampoPreenchido(mskCdBairro) Then Exit Sub

        ' Bairro codes are looked up within the same country, UF and municipality, so the
        ' municipality check above must pass first.
        mskCdBairro.Description = ProcuraBairro(LocCdPaisLogradouro,
                                                LocCdUFLogradouro,
                                                Val(txtCdMunicipio.Text),
                                                Val(mskCdBairro.Text))

        ' Trim makes a description of only blanks count as not found.
        If Trim(mskCdBairro.Description) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' Val reads the leading digits only, so a field of all zeros is rejected the same way as
        ' an empty one.
        If mskCdCep.Text = "" Or Val(mskCdCep.Text) = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' Bank code defaults to "0", which means no bank, and the lookup is skipped. A nonzero
        ' code must exist in the bank table.
        If mskNrBancoContaCor.Text = "" Then
            mskNrBancoContaCor.Text = "0"
        End If
        If mskNrBancoContaCor.Text <> "0" Then

            mskNrBancoContaCor.Description = LeituraBanco(mskNrBancoContaCor.Text)

            If mskNrBancoContaCor.Description = "" Then
                supSMsgBox("Banco não cadastrado.", vbExclamation + vbOKOnly)
                Exit Sub
            End If
        End If

        If mskNrAgenciaContaCor.Text = "" Then
            mskNrAgenciaContaCor.Text = "0"
        End If
        If mskNrAgenciaContaCor.Text <> "0" Then

            ' The agency is looked up together with the bank code. With bank "0" and agency "15",
            ' for example, the lookup runs with bank "0".
            mskNrAgenciaContaCor.Description = LeituraAgencia(mskNrBancoContaCor.Text,
                                                              mskNrAgenciaContaCor.Text)

            If mskNrAgenciaContaCor.Description = "" Then
                supSMsgBox("Agência não cadastrada.", vbExclamation + vbOKOnly)
                Exit Sub
            End If
        End If

        ' An empty account becomes "0" because the account number is later written as a quoted
        ' text value, not through Val.
        If txtnrContaCorrente.Text = "" Then
            txtnrContaCorrente.Text = "0"
        End If


        ' The FGTS bank and agency use the same default and lookup rules as the checking-account
        ' pair above.
        If mskNrBancoContaFGTS.Text = "" Then
            mskNrBancoContaFGTS.Text = "0"
        End If

        If mskNrBancoContaFGTS.Text <> "0" Then

            mskNrBancoContaFGTS.Description = LeituraBanco(mskNrBancoContaFGTS.Text)

            If mskNrBancoContaFGTS.Description = "" Then
                supSMsgBox("Banco não cadastrado.", vbExclamation + vbOKOnly)
                Exit Sub
            End If
        End If


        If mskNrAgenciaContaFGTS.Text = "" Then
            mskNrAgenciaContaFGTS.Text = "0"
        End If

        If mskNrAgenciaContaFGTS.Text <> "0" Then

            mskNrAgenciaContaFGTS.Description = LeituraAgencia(mskNrBancoContaFGTS.Text,
                                                               mskNrAgenciaContaFGTS.Text)

            If mskNrAgenciaContaFGTS.Description = "" Then
                supSMsgBox("Agência não cadastrada.", vbExclamation + vbOKOnly)
                Exit Sub
            End If
        End If

        If txtnrContaFGTS.Text = "" Then
            txtnrContaFGTS.Text = "0"
        End If

        ' A new matrix code is confirmed only when it differs from locCdFilial. Re-saving the
        ' current matrix skips the prompt.
        If chkFilialMatriz.Value = 1 Then
            If (locCdFilial <> CDbl(mskCdFilial.Text)) Then

                resp = supFMsgBox("Confirma a Nova Filial Matriz?",
                                  vbYesNo + vbQuestion,
                                  0)

                If resp = vbYes Then
                    strinstr = "Select * from Empresa"
                    ' Mode 2 is used for SELECTs and fills glbSnapShot. Here the query only proves
                    ' that Empresa has at least one row before it is changed.
                    If Not supCreateRecordset(strinstr, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF Then
                        glbSnapShot.Close()
                        supSMsgBox("Cadastro empresa não gerado.", vbExclamation + vbOKOnly)
                        Exit Sub
                    End If

                    glbSnapShot.Close()

                    ' The UPDATE has no WHERE clause, so it sets CdFilial on every Empresa row. It
                    ' runs before supBeginTrans, so a later rollback does not include it.
                    strinstr = "Update Empresa Set CdFilial = " & Val(mskCdFilial.Text)
                    If Not supCreateRecordset(strinstr, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub

                    ' Recording the new matrix code means a later save of the same code will not
                    ' ask again.
                    locCdFilial = mskCdFilial.Text

                Else
                    ' Answering No cancels the whole save, not only the matrix change.
                    Exit Sub
                End If
            End If
        End If

        ' A duplicate count only triggers an informational message. The save carries on.
        If VerificaFichaRegistroDuplicada(mskCdFilial.Text) > 0 Then
            supSMsgBox("Existem números de ficha de registro utilizadas mais de uma vez!", 64)
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The authorization check comes after the cursor is set to hourglass and before the
        ' transaction opens.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Click") Then Exit Sub

        ' From here on, each failed supCreateRecordset call is followed by supRollback and a jump
        ' to Fim.
        supBeginTrans()

        If LocInclui = -1 Then 'se for inclusao
            strinstr = "INSERT INTO Filial ("
            strinstr = strinstr & "CdFilial, "
            strinstr = strinstr & "NmFilial, "
            strinstr = strinstr & "NaFilial, "
            strinstr = strinstr & "InCentralizaRecFGTS, "
            strinstr = strinstr & "NrInscricao, "
            strinstr = strinstr & "DsComplemento, "
            strinstr = strinstr & "cdPais, "
            strinstr = strinstr & "cdUF, "
            strinstr = strinstr & "CdMunicipio, "
            strinstr = strinstr & "NrFone, "
            strinstr = strinstr & "NrFoneFax, "
            strinstr = strinstr & "Email, "
            strinstr = strinstr & "NrInscricaoEstadual, "
            strinstr = strinstr & "NrEndereco, "
            strinstr = strinstr & "CdLogradouro, "
            strinstr = strinstr & "NrSegmento, "
            strinstr = strinstr & "InAtividadeRural, "
            strinstr = strinstr & "nrCaixaPostal, "
            strinstr = strinstr & "NrContaCorrente, "
            strinstr = strinstr & "NrContaFGTS, "
            strinstr = strinstr & "NrBancoContaCorrente, "
            strinstr = strinstr & "NrAgenciaContaCorrente, "
            strinstr = strinstr & "NrBancoContaFgts, "
            strinstr = strinstr & "NrAgenciaContaFgts, "
            strinstr = strinstr & "cdIndicadorMedia, "
            strinstr = strinstr & "cdIndicadorSalario,"
            strinstr = strinstr & "nrMesDataBaseReajuste,"
            strinstr = strinstr & "nrFichaRegistroInicial)"
            strinstr = strinstr & "VALUES ("
            ' The VALUES list must keep the same order as the 28 columns above. Numbers go through
            ' Val, and texts are wrapped in double quotes after supDuplicaAspas.
            strinstr = strinstr & Val(mskCdFilial.Text)

            ' An empty name is stored as a single space, not as an empty string or NULL, and the
            ' other optional text columns follow the same pattern.
            If IsNull(txtNmFilial.Text) Or txtNmFilial.Text = "" Then
                strinstr = strinstr & ", """ & supDuplicaAspas(" ") & """"
            Else
                strinstr = strinstr & ", """ & supDuplicaAspas(txtNmFilial.Text) & """"
            End If

            If IsNull(txtNaFilial.Text) Or txtNaFilial.Text = "" Then
                strinstr = strinstr & ", """ & supDuplicaAspas(" ") & """"
            Else
                strinstr = strinstr & ", """ & supDuplicaAspas(txtNaFilial.Text) & """"
            End If

            ' Only Value = 1 writes "S". Any other state writes "N".
            If chkInCentralizaRecFGTS.Value = 1 Then
                strinstr = strinstr & ", ""S"""
            Else
                strinstr = strinstr & ", ""N"""
            End If

            strinstr = strinstr & ", " & Val(mskNrInscricao.Text)

            If IsNull(txtdsComplemento.Text) Or txtdsComplemento.Text = "" Then
                strinstr = strinstr & ", """ & supDuplicaAspas(" ") & """"
            Else
                strinstr = strinstr & ", """ & supDuplicaAspas(txtdsComplemento.Text) & """"
            End If

            ' Country, UF and municipality are written together: all three are zero, or all three
            ' come from the class fields and the form.
            If IsNull(txtCdMunicipio.Text) Or txtCdMunicipio.Text = "" Then
                strinstr = strinstr & ",0"
                strinstr = strinstr & ",0"
                strinstr = strinstr & ",0"
            Else
                strinstr = strinstr & ", " & LocCdPaisLogradouro
                strinstr = strinstr & ", " & LocCdUFLogradouro
                strinstr = strinstr & ", " & Val(txtCdMunicipio.Text)
            End If

            ' Phone numbers are written as quoted text after TiraMascaraFone. An empty phone
            ' becomes the text "0", not a space.
            If IsNull(txtNrTelefone.Text) Or txtNrTelefone.Text = "" Then
                strinstr = strinstr & ", ""0"""
            Else
                strinstr = strinstr & ", " & """" & TiraMascaraFone(txtNrTelefone.Text) & """"
            End If

            If IsNull(txtNrFoneFax.Text) Or txtNrFoneFax.Text = "" Then
                strinstr = strinstr & ", ""0"""
            Else
                strinstr = strinstr & ", " & """" & TiraMascaraFone(txtNrFoneFax.Text) & """"
            End If

            ' The separator for Email is added once before the branch, so neither branch may start
            ' with its own comma.
            strinstr = strinstr & ", "

            If IsNull(txtEmail.Text) Or txtEmail.Text = "" Then
                strinstr = strinstr & """ """
            Else
                strinstr = strinstr & """" & supDuplicaAspas(txtEmail.Text) & """"
            End If

            If IsNull(txtNrInscricaoEstadual.Text) Or txtNrInscricaoEstadual.Text = "" Then
                strinstr = strinstr & ", """ & " " & """"
            Else
                strinstr = strinstr & ", """ & supDuplicaAspas(txtNrInscricaoEstadual.Text) & """"
            End If

            ' The blank street number is set to "0" on the control itself, so the form shows 0
            ' after saving.
            If mskNrEndereco.Text = "" Then
                mskNrEndereco.Text = "0"
            End If

            strinstr = strinstr & ", " & Val(mskNrEndereco.Text)

            ' LocNrSegmento is written only when a logradouro code is present. Otherwise both
            ' columns get 0.
            If Val(mskCdLogradouro.Text) > 0 Then
                strinstr = strinstr & ", " & Val(mskCdLogradouro.Text)
                strinstr = strinstr & ", " & LocNrSegmento
            Else
                strinstr = strinstr & ",0"
                strinstr = strinstr & ",0"
            End If

            ' Any nonzero Value counts as ticked here, whereas the InCentralizaRecFGTS test above
            ' requires exactly 1.
            If chkAtividadeRural.Value Then
                strinstr = strinstr & ", ""S"""
            Else
                strinstr = strinstr & ", ""N"""
            End If

            strinstr = strinstr & ", " & Val(msknrCaixaPostal.Text)

            strinstr = strinstr & ", """ & supDuplicaAspas(txtnrContaCorrente.Text) & """"
            strinstr = strinstr & ", """ & supDuplicaAspas(txtnrContaFGTS.Text) & """"

            strinstr = strinstr & ", " & Val(mskNrBancoContaCor.Text)
            strinstr = strinstr & ", " & Val(mskNrAgenciaContaCor.Text)

            strinstr = strinstr & ", " & Val(mskNrBancoContaFGTS.Text)
            strinstr = strinstr & ", " & Val(mskNrAgenciaContaFGTS.Text)

            strinstr = strinstr & ", " & Val(mskcdIndicador.Text)
            strinstr = strinstr & ", " & Val(mskcdIndicadorSlr.Text)
            strinstr = strinstr & ", " & Val(msknrMesDataBaseReajuste.Text)
            ' Empty numeric fields such as the indicator or month become 0 through Val instead of
            ' failing.
            strinstr = strinstr & ", " & Val(MsknrRegistroFichaInicial.Text)
            strinstr = strinstr & ")"

        Else
            ' The UPDATE sets the same columns as the INSERT except CdFilial, which is used only
            ' in the WHERE clause.
            strinstr = "UPDATE Filial SET "
            If IsNull(txtNmFilial.Text) Or txtNmFilial.Text = "" Then
                strinstr = strinstr & "NmFilial = """ & supDuplicaAspas(" ") & """"
            Else
                strinstr = strinstr & "NmFilial = """ & supDuplicaAspas(txtNmFilial.Text) & """"
            End If

            If IsNull(txtNaFilial.Text) Or txtNaFilial.Text = "" Then
                strinstr = strinstr & ", NaFilial = """ & supDuplicaAspas(" ") & """"
            Else
                strinstr = strinstr & ", NaFilial = """ & supDuplicaAspas(txtNaFilial.Text) & """"
            End If

            If chkInCentralizaRecFGTS.Value = 1 Then
                strinstr = strinstr & ", InCentralizaRecFGTS = ""S"""
            Else
                strinstr = strinstr & ", InCentralizaRecFGTS = ""N"""
            End If

            strinstr = strinstr & ", NrInscricao = " & Val(mskNrInscricao.Text)
            If IsNull(txtdsComplemento.Text) Or txtdsComplemento.Text = "" Then
                strinstr = strinstr & ", DsComplemento = """ & supDuplicaAspas(" ") & """"
            Else
                strinstr = strinstr & ", DsComplemento = """ & supDuplicaAspas(txtdsComplemento.Text) & """"
            End If

            ' The same all-or-nothing rule for country, UF and municipality applies as in the
            ' INSERT.
            If IsNull(txtCdMunicipio.Text) Or txtCdMunicipio.Text = "" Then
                strinstr = strinstr & ", cdPais = 0"
                strinstr = strinstr & ", cdUF = 0"
                strinstr = strinstr & ", CdMunicipio = 0"
            Else
                strinstr = strinstr & ", cdPais = " & LocCdPaisLogradouro
                strinstr = strinstr & ", cdUF = " & LocCdUFLogradouro
                strinstr = strinstr & ", CdMunicipio = " & Val(txtCdMunicipio.Text)
            End If

            If IsNull(txtNrTelefone.Text) Or txtNrTelefone.Text = "" Then
                strinstr = strinstr & ", NrFone = ""0"""
            Else
                strinstr = strinstr & ", NrFone = " & """" & TiraMascaraFone(txtNrTelefone.Text) & """"
            End If

            If IsNull(txtNrFoneFax.Text) Or txtNrFoneFax.Text = "" Then
                strinstr = strinstr & ", NrFoneFax = ""0"""
            Else
                strinstr = strinstr & ", NrFoneFax = " & """" & TiraMascaraFone(txtNrFoneFax.Text) & """"
            End If

            ' The column name is appended before the branch, and both branches add only the quoted
            ' value.
            strinstr = strinstr & ", Email = "

            If IsNull(txtEmail.Text) Or txtEmail.Text = "" Then
                strinstr = strinstr & """" & supDuplicaAspas(" ") & """"
            Else
                strinstr = strinstr & """" & supDuplicaAspas(txtEmail.Text) & """"
            End If

            If IsNull(txtNrInscricaoEstadual.Text) Or txtNrInscricaoEstadual.Text = "" Then
                strinstr = strinstr & ", NrInscricaoEstadual = """ & supDuplicaAspas(" ") & """"
            Else
                strinstr = strinstr & ", NrInscricaoEstadual = """ & supDuplicaAspas(txtNrInscricaoEstadual.Text) & """"
            End If

            If mskNrEndereco.Text = "" Then
                mskNrEndereco.Text = "0"
            End If

            strinstr = strinstr & ", NrEndereco = " & Val(mskNrEndereco.Text)

            If Val(mskCdLogradouro.Text) > 0 Then
                strinstr = strinstr & ", CdLogradouro = " & Val(mskCdLogradouro.Text)
                strinstr = strinstr & ", NrSegmento = " & LocNrSegmento
            Else
                strinstr = strinstr & ", CdLogradouro = 0"
                strinstr = strinstr & ", NrSegmento = 0"
            End If

            If chkAtividadeRural.Value Then
                strinstr = strinstr & ", InAtividadeRural = ""S"""
            Else
                strinstr = strinstr & ", InAtividadeRural = ""N"""
            End If

            strinstr = strinstr & ", nrCaixaPostal = " & Val(msknrCaixaPostal.Text)

            strinstr = strinstr & ", NrContaCorrente = """ & supDuplicaAspas(txtnrContaCorrente.Text) & """"
            strinstr = strinstr & ", NrContaFGTS = """ & supDuplicaAspas(txtnrContaFGTS.Text) & """"
            strinstr = strinstr & ", NrBancoContaCorrente = " & Val(mskNrBancoContaCor.Text)
            strinstr = strinstr & ", NrAgenciaContaCorrente = " & Val(mskNrAgenciaContaCor.Text)

            strinstr = strinstr & ", NrBancoContaFgts = " & Val(mskNrBancoContaFGTS.Text)
            strinstr = strinstr & ", NrAgenciaContaFgts = " & Val(mskNrAgenciaContaFGTS.Text)

            strinstr = strinstr & ", cdIndicadorMedia = " & Val(mskcdIndicador.Text)
            strinstr = strinstr & ", cdIndicadorSalario = " & Val(mskcdIndicadorSlr.Text)
            strinstr = strinstr & ", nrMesDataBaseReajuste = " & Val(msknrMesDataBaseReajuste.Text)
            strinstr = strinstr & ", nrFichaRegistroInicial = " & Val(MsknrRegistroFichaInicial.Text)
            ' The row is matched on the numeric code. With a form value of "007", for example, the
            ' WHERE reads CdFilial = 7.
            strinstr = strinstr & " WHERE CdFilial = " & Val(mskCdFilial.Text)
        End If

        ' Mode 4 is used for statements that change data, and this single call runs either the
        ' INSERT or the UPDATE built above.
        If Not supCreateRecordset(strinstr, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            supRollback()
            GoTo Fim
        End If

        ' All EnderecoFilial rows for this code are removed first, so after the save there is at
        ' most the one row written below.
        strinstr = "Delete from EnderecoFilial where CdFilial = " & Val(mskCdFilial.Text)

        If Not supCreateRecordset(strinstr, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            supRollback()
            GoTo Fim
        End If

        ' The address row is written only when the logradouro code is "0". With a nonzero code the
        ' delete above leaves no EnderecoFilial row.
        If mskCdLogradouro.Text = "0" Then

            strinstr = "INSERT INTO EnderecoFilial ("
            strinstr = strinstr & "CdFilial, "
            strinstr = strinstr & "DsEndereco, "
            strinstr = strinstr & "CdBairro, "
            strinstr = strinstr & "CdCep) "
            strinstr = strinstr & "VALUES ("
            strinstr = strinstr & Val(mskCdFilial.Text)
            strinstr = strinstr & ", " & """" & supDuplicaAspas(txtDsEndereco.Text) & """"
            strinstr = strinstr & ", " & Val(mskCdBairro.Text)
            strinstr = strinstr & ", " & Val(mskCdCep.Text)
            strinstr = strinstr & ")"

            If Not supCreateRecordset(strinstr, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                supRollback()
                GoTo Fim
            End If
        End If

        ' History is touched only when the salary indicator differs from the value in
        ' LocCdIndicadorSalario, so saving without changing it skips the whole block.
        If LocCdIndicadorSalario <> Val(mskcdIndicadorSlr.Text) Then
            ' TOP 1 with DtHistorico descending keeps only the newest history record across this
            ' filial's employees. Employees count when dtRescisao is empty or not before glbDtRef.
            strinstr = "Select top 1 HistoricoSalarial.* from Funcionario, HistoricoSalarial "
            strinstr = strinstr & " where cdFilial =" & Val(mskCdFilial.Text)
            strinstr = strinstr & " and (dtRescisao is null"
            ' glbDtRef is formatted month-first inside # delimiters, which matches the date
            ' literal style used in these statements.
            strinstr = strinstr & " or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
            strinstr = strinstr & " and HistoricoSalarial.cdMatricula = Funcionario.cdMatricula"
            strinstr = strinstr & " and HistoricoSalarial.sqContrato = Funcionario.sqContrato"
            strinstr = strinstr & " order by DtHistorico Desc"

            ' The extra snpWork argument sends the result there instead of glbSnapShot, which is
            ' reused by the inner queries in the loop.
            If Not supCreateRecordset(strinstr, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                supRollback()
                GoTo Fim
            End If

            '### Iniciar o controle de manipulação ###

            InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Histórico", "", "", "", False)

            ' Counts the rows processed so the progress text can show the position against
            ' snpWork.RecordCount.
            Dim locContadorSHIST As Double

            locContadorSHIST = 0

            Do While Not snpWork.EOF

                locContadorSHIST = locContadorSHIST + 1

                ' Rows with a salary of zero or less skip the MovimentoFixo lookup and the history
                ' update.
                If snpWork("vlSalario").Value > 0 Then

                    strinstr = "Select * from MovimentoFixo"
                    strinstr = strinstr & " where cdMatricula =" & snpWork("cdMatricula").Value
                    strinstr = strinstr & " and   sqContrato  =" & snpWork("Sqcontrato").Value
                    ' inMovtoFuncao decides which of the two cdVerba values is searched. The
                    ' newest movement by DtInicioMovto comes first.
                    If snpWork("inMovtoFuncao").Value Then
                        strinstr = strinstr & " and   cdVerba     = 1280"
                    Else
                        strinstr = strinstr & " and   cdVerba     = 1003"
                    End If
                    strinstr = strinstr & " order by  DtInicioMovto Desc"

                    If Not supCreateRecordset(strinstr, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                        supRollback()
                        GoTo Fim
                    End If

                    ' With no matching movement the history row is left unchanged, and glbSnapShot
                    ' is still closed at the label.
                    If Not glbSnapShot.EOF Then

                        ' When the newest movement is marked "I", control jumps past the update
                        ' but still reaches the Close below.
                        If glbSnapShot("inSuspenso").Value = "I" Then
                            GoTo inSuspensoI
                        End If

                        ' The history row is identified by matricula, contract, date, cargo and
                        ' inSimulado, all copied from the snpWork row, so only that record gets
                        ' the new indicator.
                        strinstr = "update HistoricoSalarial"
                        strinstr = strinstr & " set cdIndicadorSalarioFixo =" & Val(mskcdIndicadorSlr.Text)
                        strinstr = strinstr & " where cdMatricula =" & snpWork("cdMatricula").Value
                        strinstr = strinstr & " and    sqContrato =" & snpWork("Sqcontrato").Value
                        strinstr = strinstr & " and    dtHistorico =#" & VB6Methods.Format6(snpWork("DtHistorico").Value, "mm/dd/yyyy", 0, 0) & "#"
                        strinstr = strinstr & " and    cdCargo =" & snpWork("cdCargo").Value
                        strinstr = strinstr & " and    inSimulado =" & snpWork("inSimulado").Value

                        If Not supCreateRecordset(strinstr, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                            supRollback()
                            GoTo Fim
                        End If
                    End If
' Jump target for the "I" case. Both paths must close glbSnapShot before the next iteration reuses
' it.
inSuspensoI:
                    glbSnapShot.Close()
                End If

                ' Refreshes the progress window with the running count after each row.
                InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Histórico " & locContadorSHIST & " de " & snpWork.RecordCount, "", "", "", False)
                snpWork.MoveNext()
            Loop

            ' The progress window is destroyed only when the loop ends normally. The rollback
            ' exits inside the loop jump to Fim without it.
            InstanciaProgressoDestroi()

            snpWork.Close()
        End If
        ' The log entry is prefixed with "INC" for an insert and "ALT" for an update. For code 12
        ' it reads "INC FILIAL-CdFilial:12".
        supLogAtualizacao(sbbButtonBar.Menu, If(LocInclui = -1, "INC", "ALT") & " FILIAL-" & "CdFilial:" & mskCdFilial.Text)
        ' Runs inside the transaction, before the commit.
        DeletaFiltroResultadoCod(0, 0, 25)

        ' The commit is reached only when every statement above succeeded.
        supCommitTrans()

        ' Cleared only on this path, which tells the rest of the class that the last save was
        ' committed.
        LocGravaRenumeracao = 0

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
' Reached after a rollback. The cursor is restored, and LocGravaRenumeracao stays 1.
Fim:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
' Error path. It marks the save as not committed and restores the cursor before asking
' supVerificaErro what to do.
Erro:

        LocGravaRenumeracao = 1

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Handle Err
        Select Case supVerificaErro(Err())
            ' Resume runs the failing statement again.
            Case 1   ' Resume
                Resume
            ' Any result other than 1 or 2 also falls through to the end of the method.
            Case 2   'Ignore
                Exit Sub
        End Select
    End Sub


End Class
