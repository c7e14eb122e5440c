' Fills and reacts to fields of the external-entity form. MostraDadosPessoa copies a person's
' name, document, bank account, worker category and address into the form from the Pessoa,
' Funcionario, PosicaoLogradouro and EnderecoPessoa tables. The Leave handlers for the apprentice
' and educational-entity combos enable or reset the process number and the entity grid in a fixed
' chain. Two helper queries report a duplicate registration number and payments dated after a
' contract's end. Each event handler routes exceptions to supTrataErro.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrEntidadeExterna
    Inherits SUControlador


    ''' <summary>
    ''' Loads the person in glbCdPessoa and overwrites the entity fields with that person's data. It
    ''' asks for confirmation first when a name is already present. The hourglass cursor is restored
    ''' on each exit except when a supCreateRecordset call returns False.
    ''' </summary>
    Sub MostraDadosPessoa()

        Dim snpEndereco As DAORecordset
        Screen6.MousePointer = vbHourglass

        ' The confirmation only appears when txtNaEntidade already holds a name, so an empty form
        ' is filled without asking.
        If Trim(txtNaEntidade.Text) <> "" Then
            ' 36 is Yes/No buttons plus the question icon, and 7 is the No answer, so choosing No
            ' leaves the form untouched.
            If supFMsgBox("Confirma Atualização Endereço e Categoria Trabalhador conforme Pessoa Contrato Funcionário?", 36, 0) = 7 Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If
        End If

        If Not supCreateRecordset("SELECT * FROM Pessoa" & " WHERE cdPessoa =" & glbCdPessoa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ESSSnapshot, glbPlataforma, snpWork1) Then Exit Sub

        If snpWork1.EOF Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' The person's name goes into both name fields.
        txtnmEntidade.Text = snpWork1("nmFuncionario").Value
        txtNaEntidade.Text = snpWork1("nmFuncionario").Value
        ' The inscription type is switched and formataInscricao runs before the CPF is written, so
        ' the number is entered into an already formatted mask.
        cboTpInscricao.ListIndex = 1
        formataInscricao()
        msknrInscricao.Text = snpWork1("nrCPF").Value

        ' Null identity fields are replaced with a blank or "0" instead of being assigned to the
        ' controls.
        If IsNull(snpWork1("NmOrgaoIdentidade").Value) Then
            TxtNmOrgaoIdentidade.Text = " "
        Else
            TxtNmOrgaoIdentidade.Text = snpWork1("NmOrgaoIdentidade").Value
        End If

        If IsNull(snpWork1("SgEstadoIdentidade").Value) Then
            txtSgEstadoIdentidade.Text = " "
        Else
            txtSgEstadoIdentidade.Text = snpWork1("SgEstadoIdentidade").Value
        End If

        If IsNull(snpWork1("NrIdentidade").Value) Then
            txtNrIdentidade.Text = "0"
        Else
            txtNrIdentidade.Text = snpWork1("NrIdentidade").Value
        End If

        ' Only active links (no termination date) are read, ordered by admission date, and only
        ' the first row is used. If a person has several open contracts, the one admitted earliest
        ' supplies the category, bank account and cdCI. This query filters on Loccdpessoa, while
        ' the Pessoa query uses glbCdPessoa.
        If Not supCreateRecordset("SELECT cdCategoriaTrabalhador,cdAgenteNocivo,NrContaCorrente,nrBancoContaCorrente,nrAgenciaContaCorrente,dgContaCorrente" &
                              " , cdCI FROM Funcionario,VinculoEmpregaticio" &
                              " WHERE Funcionario.cdPessoa =" & Loccdpessoa &
                              " AND VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio" &
                              " AND FUNCIONARIO.DTRESCISAO IS NULL  " &
                              " ORDER BY dtAdmissao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ESSSnapshot, glbPlataforma, snpEndereco) Then Exit Sub

        If snpEndereco.EOF = False Then
            mskcdCategoria.Text = snpEndereco("cdCategoriaTrabalhador").Value
            ' The category description is cut to its first 60 characters.
            mskcdCategoria.Description = Mid(BuscaDescricao("CategoriaTrabalhador", mskcdCategoria.Text, "cdCategoria", "dsCategoria", ""), 1, 60)

            ' Each bank field is copied only when it has a value, so an empty column keeps
            ' whatever the control already showed.
            If Not IsNullOrEmpty(snpEndereco("NrContaCorrente").Value) Then
                mskNrContaCorrente.Text = snpEndereco("NrContaCorrente").Value
            End If
            If Not IsNullOrEmpty(snpEndereco("dgContaCorrente").Value) Then
                mskDigContaCorrente.Text = snpEndereco("dgContaCorrente").Value
            End If
            If Not IsNullOrEmpty(snpEndereco("NrBancoContaCorrente").Value) Then
                mskNrBancoContaCor.Text = snpEndereco("NrBancoContaCorrente").Value
                mskNrBancoContaCor.Description = LeituraBanco(mskNrBancoContaCor.Text)
            End If
            If Not IsNullOrEmpty(snpEndereco("NrAgenciaContaCorrente").Value) Then
                mskNrAgenciaContaCor.Text = snpEndereco("NrAgenciaContaCorrente").Value
                ' The agency description is looked up with the bank number currently in
                ' mskNrBancoContaCor, which is the one just loaded when that column was filled.
                mskNrAgenciaContaCor.Description = LeituraAgencia(mskNrBancoContaCor.Text, mskNrAgenciaContaCor.Text)
            End If

            txtNrInscricaoEstadual.Text = snpEndereco("cdCI").Value
        End If
        snpEndereco.Close()

        ' A null or zero country or state is kept as 0 in the location variables, which every
        ' later lookup in this routine converts with CStr(CInt(...)).
        If IsNullOrZero(snpWork1("cdPais").Value) Then
            loccdPaisLogradouro = 0
            lblNmPais.Caption = ""
        Else
            loccdPaisLogradouro = snpWork1("cdPais").Value
            lblNmPais.Caption = ProcuraPais(CStr(CInt(loccdPaisLogradouro)))
        End If
        If IsNullOrZero(snpWork1("cdUF").Value) Then
            loccdUFLogradouro = 0
        Else
            loccdUFLogradouro = snpWork1("cdUF").Value
            ' The state lookup result is stored in glbItemSelect. supRetiraRetorno is then called
            ' twice, and only the second value is appended to the country caption after "  -  ".
            glbItemSelect = ProcuraUF(CStr(CInt(loccdPaisLogradouro)), CStr(CInt(loccdUFLogradouro)))
            glbSQL = supRetiraRetorno()
            glbSQL = supRetiraRetorno()
            lblNmPais.Caption &= "  -  " & glbSQL
        End If

        If IsNullOrZero(snpWork1("cdMunicipio").Value) Then
            Me.txtCdMunicipio.Text = ""
            txtCdMunicipio.Description = ""
        Else
            Me.txtCdMunicipio.Text = snpWork1("cdMunicipio").Value
            ' The municipality code is passed through Val before CStr, so the lookup gets a plain
            ' number even if the text has padding.
            Me.txtCdMunicipio.Description = LeituraMunicipio(CStr(CInt(loccdPaisLogradouro)), CStr(CInt(loccdUFLogradouro)), CStr(Val(Me.txtCdMunicipio.Text)))
        End If

        mskNrEndereco.Text = snpWork1("NrEndereco").Value

        ' The previous street code is stored before branching. A positive code means the address
        ' comes from the street tables; otherwise a free-text address is read from EnderecoPessoa.
        LocLogradouroAnt = snpWork1("cdLogradouro").Value
        If snpWork1("cdLogradouro").Value > 0 Then
            locNmLogradouro = ProcuraLogradouro(CStr(CInt(loccdPaisLogradouro)), CStr(CInt(loccdUFLogradouro)), CStr(Val(Me.txtCdMunicipio.Text)), snpWork1("cdLogradouro").Value)
            txtdsEndereco.Text = locNmLogradouro
            LocNrSegmento = snpWork1("nrSegmento").Value
            ' With a segment number, the neighbourhood and postal code come from the matching
            ' PosicaoLogradouro row. Without one, they come straight from the Pessoa row.
            If LocNrSegmento > 0 Then
                If Not supCreateRecordset("SELECT * FROM PosicaoLogradouro WHERE " & "CdPais = " & CStr(CInt(loccdPaisLogradouro)) & " AND cdUf = " & CStr(CInt(loccdUFLogradouro)) & " AND cdMunicipio = " & CStr(Val(Me.txtCdMunicipio.Text)) & " AND CdLogradouro = " & snpWork1("cdLogradouro").Value & " AND NrSegmento =" & LocNrSegmento, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ESSSnapshot, glbPlataforma, SnpPosicaoLograd) Then
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If
                If SnpPosicaoLograd.EOF = False Then
                    MskCdBairro.Text = SnpPosicaoLograd("cdBairro").Value
                    Me.MskCdBairro.Description = ProcuraBairro(CStr(CInt(loccdPaisLogradouro)), CStr(CInt(loccdUFLogradouro)), CStr(Val(Me.txtCdMunicipio.Text)), SnpPosicaoLograd("cdBairro").Value)
                    mskCdCep.Text = SnpPosicaoLograd("cdCep").Value
                    LocNrSegmento = SnpPosicaoLograd("nrSegmento").Value
                End If
                SnpPosicaoLograd.Close()
            Else
                MskCdBairro.Text = snpWork1("cdBairro").Value
                Me.MskCdBairro.Description = ProcuraBairro(CStr(CInt(loccdPaisLogradouro)), CStr(CInt(loccdUFLogradouro)), CStr(Val(Me.txtCdMunicipio.Text)), snpWork1("cdBairro").Value)
                mskCdCep.Text = snpWork1("cdCep").Value
            End If
            ' Street-based addresses lock the postal code, street and neighbourhood fields so they
            ' stay consistent with the street tables.
            mskCdCep.Enabled = False
            txtdsEndereco.Enabled = False
            MskCdBairro.Enabled = False
        Else
            ' A free-text address from EnderecoPessoa leaves the address fields editable.
            If Not supCreateRecordset("SELECT * FROM EnderecoPessoa" & " WHERE cdPessoa =" & glbCdPessoa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ESSSnapshot, glbPlataforma, snpEndereco) Then
                Exit Sub
            End If
            If snpEndereco.EOF = False Then
                MskCdBairro.Text = snpEndereco("cdBairro").Value
                locNmLogradouro = " "
                txtdsEndereco.Text = snpEndereco("dsEndereco").Value
                txtdsEndereco.Description = ProcuraBairro(CStr(CInt(loccdPaisLogradouro)), CStr(CInt(loccdUFLogradouro)), CStr(Val(txtCdMunicipio.Text)), snpEndereco("cdBairro").Value)
                mskCdCep.Text = snpEndereco("cdCep").Value
                mskCdCep.Enabled = True
                txtdsEndereco.Enabled = True
                MskCdBairro.Enabled = True
            End If
            snpEndereco.Close()
        End If
        ' Whichever branch ran, the postal code field ends disabled.
        mskCdCep.Enabled = False

        If IsNullOrSpace(snpWork1("DsComplLogradouro").Value) Then
            txtdsComplemento.Text = ""
        Else
            txtdsComplemento.Text = snpWork1("DsComplLogradouro").Value
        End If

        ' DDD and number are joined without a separator: DDD 11 and number 12345678 give
        ' "1112345678". A null number yields "0", whatever the DDD holds.
        If IsNull(snpWork1("nrFone").Value) Then
            txtNrTelefone.Text = "0"
        Else
            txtNrTelefone.Text = CStr(snpWork1("nrDDD").Value) & CStr(snpWork1("nrFone").Value)
        End If
        If IsNullOrSpace(snpWork1("email").Value) Then
            txtEmail.Text = ""
        Else
            txtEmail.Text = snpWork1("email").Value
        End If

        ' The street code and segment are copied last from the Pessoa row, before snpWork1 is
        ' closed.
        If Not IsNullOrEmpty(snpWork1("cdLogradouro").Value) Then
            mskCdLogradouro.Text = snpWork1("cdLogradouro").Value
        End If
        If Not IsNullOrEmpty(snpWork1("nrSegmento").Value) Then
            LocNrSegmento = snpWork1("nrSegmento").Value
        End If
        snpWork1.Close()

        Screen6.MousePointer = vbDefault

    End Sub

    ''' <summary>
    ''' Sets what the apprentice-contract choice allows. The item's code comes from
    ''' glfclseSocialValida.RetornaCampoItemCodigo. A code of 1 enables the process number, the
    ''' entity combo and the grid. A code of 2 enables only the entity combo. A code of 0 or below,
    ''' or any other value, disables both.
    ''' </summary>
    Sub cboContApr_Leave()

        Try

            ' Leaving toward the economic-activity field skips the whole update.
            If Form.ActiveControl6 Is mskCdAtividadeEconomica Then
                Exit Sub
            End If


            If cboContApr.ListIndex = -1 Then
                mskNrProcessoAprendiz.Enabled = False
                mskNrProcessoAprendiz.Text = ""
                mskNrProcessoAprendiz.Tag = 0
                cboContEntEd.Enabled = False
            ElseIf Val(glfclseSocialValida.RetornaCampoItemCodigo(cboContApr.ItemData(cboContApr.ListIndex))) <= 0 Then              'Retorno A
                cboContEntEd.ListIndex = -1
                cboContEntEd.Enabled = False
                trgGrade.Enabled = False
                trgGrade.Clear()
                glfGrid.Dados.DeleteAll()
                glfGrid.Dados.Insert()
                trgGrade.Rows = glfGrid.Dados.Count
                glfGrid.Atualiza()
                mskNrProcessoAprendiz.Enabled = False
                mskNrProcessoAprendiz.Text = ""
                ' Clearing the process number also resets its Tag to 0, as in the other disabling
                ' branches.
                mskNrProcessoAprendiz.Tag = 0
            ElseIf Val(glfclseSocialValida.RetornaCampoItemCodigo(cboContApr.ItemData(cboContApr.ListIndex))) = 1 Then 'Retorno B
                mskNrProcessoAprendiz.Enabled = True
                cboContEntEd.Enabled = True
                trgGrade.Enabled = True
                ' Focus is sent to the process number, since this is the only case that needs it.
                supVoltaCampo(mskNrProcessoAprendiz)
            ElseIf Val(glfclseSocialValida.RetornaCampoItemCodigo(cboContApr.ItemData(cboContApr.ListIndex))) = 2 Then 'Retorno C
                mskNrProcessoAprendiz.Enabled = False
                mskNrProcessoAprendiz.Text = ""
                mskNrProcessoAprendiz.Tag = 0
                cboContEntEd.Enabled = True
            Else      'Retorno D
                mskNrProcessoAprendiz.Enabled = False
                mskNrProcessoAprendiz.Text = ""
                mskNrProcessoAprendiz.Tag = 0
                cboContEntEd.Enabled = False
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Enables and fills the entity grid only when the selected educational-entity option has the
    ''' code "S"; otherwise it resets the grid to one blank row.
    ''' </summary>
    Sub cboContEntEd_Leave()

        Try

            ' Moving focus to any of these four fields skips the update, so the user can step back
            ' among them without the grid being reset.
            If Form.ActiveControl6 Is cboRegPt Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is mskCdAtividadeEconomica Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is cboContApr Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is mskNrProcessoAprendiz Then
                Exit Sub
            End If

            If cboContEntEd.ListIndex = -1 Then
                trgGrade.Enabled = False
                trgGrade.Clear()
                glfGrid.Dados.DeleteAll()
                glfGrid.Dados.Insert()
                trgGrade.Rows = glfGrid.Dados.Count
                glfGrid.Atualiza()
                Exit Sub
            End If

            If glfclseSocialValida.RetornaCampoItemCodigo(cboContEntEd.ItemData(cboContEntEd.ListIndex)) = "S" Then
                ' The grid is loaded only when it is empty or holds just the blank placeholder row
                ' (CdEntidade 0), so rows already entered are not reloaded.
                If glfGrid.Dados.Count = 0 Or (glfGrid.Dados.Count = 1 And glfGrid.Dados.Fields("CdEntidade").AsInteger = 0) Then
                    eSocialLeituraGrade()
                End If
                trgGrade.Enabled = True
            Else
                trgGrade.Enabled = False
                trgGrade.Clear()
                glfGrid.Dados.DeleteAll()
                glfGrid.Dados.Insert()
                trgGrade.Rows = glfGrid.Dados.Count
                glfGrid.Atualiza()

            End If

            ' The choice is checked again to set the grid's final enabled state, and focus moves
            ' into the grid only in the "S" case.
            If cboContEntEd.ListIndex = -1 Then
                trgGrade.Enabled = False
            ElseIf glfclseSocialValida.RetornaCampoItemCodigo(cboContEntEd.ItemData(cboContEntEd.ListIndex)) = "S" Then
                trgGrade.Enabled = True
                supVoltaCampo(trgGrade)
            Else
                trgGrade.Enabled = False
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the query succeeds and another entity (different cdEntidade) has the
    ''' same inscription number and type, and the number is not zero. Example: number 0 returns
    ''' False even if other entities share it. A failed query also returns False.
    ''' </summary>
    Private Function VerificaExisteInscricao(ByVal nrInscricao As Double, ByVal tipoInscricao As Object, ByVal cdEntidade As Integer) As Boolean

        VerificaExisteInscricao = False

        If Not supCreateRecordset("SELECT * FROM EntidadeExterna" &
                              " WHERE nrInscricao = " & CStr(nrInscricao) &
                              " AND tpInscricao = " & tipoInscricao &
                              " AND cdEntidade <> " & cdEntidade, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ESSSnapshot, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If snpWork.EOF = True Then
            Exit Function
        End If

        If nrInscricao = 0 Then
            Exit Function
        End If

        VerificaExisteInscricao = True

    End Function


    ''' <summary>
    ''' Records the inscription-type index as it stood when focus arrived, in LocTpInscricao.
    ''' </summary>
    Sub cboTpInscricao_Enter()

        Try

            LocTpInscricao = cboTpInscricao.ListIndex

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub cboTpInscricao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            Select Case KeyCode
                ' Key code 113 is F2; sending F4 makes F2 open the combo's drop-down list.
                Case 113
                    SendKeys("{F4}", False)
            End Select

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the contract in msknrContrato has a payment dated after the contract end
    ''' date in mskDtFimContrato. A blank contract number skips the query, leaving the Boolean
    ''' default False.
    ''' </summary>
    Private Function funVerificaPagamento() As Boolean

        Dim snpContrato As DAORecordset

        If Trim(msknrContrato.Text) <> "" Then
            funVerificaPagamento = False
            ' The end date is rewritten as month/day/year between # signs, the date literal form
            ' this SQL uses, so the comparison does not depend on how the field displays it.
            If Not supCreateRecordset("SELECT nrContrato" &
                                  " FROM EntidadeExternaPagamento" &
                                  " WHERE nrContrato = " & Str(Val(msknrContrato.Text)) &
                                  " AND dtPagamento > #" & Format6(mskDtFimContrato.Text, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ESSSnapshot, glbPlataforma, snpContrato) Then
                snpContrato.Close()
                Exit Function
            End If

            If snpContrato.EOF = False Then
                snpContrato.Close()
                funVerificaPagamento = True
                Exit Function
            Else
                snpContrato.Close()
            End If
            funVerificaPagamento = False
        End If

    End Function

    ''' <summary>
    ''' Brings tab index 3 of SSTabEntidade forward when focus reaches cboRegPt.
    ''' </summary>
    Sub cboRegPt_Enter()

        Try

            TrocaTab(SSTabEntidade, 3)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the field's validation, then the filled-in check; a failure at either step just leaves
    ''' the handler.
    ''' </summary>
    Sub mskCdAtividadeEconomica_Leave()

        Try

            If Not supValidaCampo(mskCdAtividadeEconomica) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskCdAtividadeEconomica) Then
                Exit Sub
            End If


        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
