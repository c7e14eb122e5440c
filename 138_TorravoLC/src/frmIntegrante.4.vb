' Saves the integrante record when the button bar raises Grava. It first checks permissions and
' required fields, and these checks depend on glbUF, the person type and which address panel is
' visible. It then opens a transaction and writes the Integrante row, its EnderecoIntegrante row,
' its ContatosIntegrante rows and its professional council entries. It logs the change, commits
' and clears the form. The validation uses the form-level contact array locContato, and the
' council step reads glfDadosGridConselhoProfissional and glfListaIdConselhoExclusao. glbSQL is
' rebuilt and reused for every statement.
Imports [AS].Comum
Imports [AS].Comum.clsEventoTelaLib
Imports [AS].Comum.modCTLIB
Imports [AS].Comum.modXLIB
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VB = VBLibrary.Strings
Imports System.Windows.Forms
Imports VB6 = VBLibrary.VB6Preview
Imports VBLibrary
Imports LC.Resources

Partial Public Class frmIntegrante
    Inherits SUControls.SUForm


    ''' <summary>
    ''' Every early Exit Sub before the transaction starts leaves the database untouched. Exits
    ''' after supBeginTrans are preceded by supRollback, so a failed write does not leave part of a
    ''' save behind.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim rsBase As DAORecordset

        ' Until the handler switches to the Erro label, a runtime error during validation only
        ' shows the translated error message and ends the save.
        On Error GoTo TrataErro
        ' These two counters are filled in the contact loop and checked afterwards, when glbUF is
        ' not "SP", to require at least one e-mail and one telephone.
        Dim linContadorEmail As Int16 = 0
        Dim linContadorTelefone As Int16 = 0
        Dim lclTipoEmail As String = ""

        If Not supPermiteGravacao(Me, False, True) Then Exit Sub

        If Not supCampoPreenchido(txtNmIntegrante) Then Exit Sub

        ' Outside RS the CPF is required only when its field is shown, so a hidden CPF field does
        ' not block the save.
        If glbUF.Value <> "RS" Then

            If msknrCPF.Visible = True Then

                If Not supCampoPreenchido(msknrCPF) Then Exit Sub
            End If
        End If

        ' For RS the person-type combo decides which document is required: index 0 requires the
        ' CPF, index 1 requires the foreign document, and any other index requires the CNPJ.
        If glbUF.Value = "RS" Then

            If Not supCampoPreenchido(cboPessoa) Then Exit Sub

            If cboPessoa.ListIndex = 0 Then
                If Not supCampoPreenchido(msknrCPF) Then Exit Sub
            ElseIf cboPessoa.ListIndex = 1 Then
                If Not supCampoPreenchido(msknrDocE) Then Exit Sub
            Else
                If Not supCampoPreenchido(msknrCNPJ) Then Exit Sub
            End If

            If glbPrefeitura.UF = enuUF.RS And Trim(msknrImovel.Text) <> vbNullString Then


                ' A non-blank number must be numeric and at most five characters long. For
                ' example, "12A" fails IsNumeric6 and "123456" fails the length check. Either case
                ' clears the field and stops the save.
                If Not VB6Methods.IsNumeric6(msknrImovel.Text) Or VB6Methods.Len6(Trim(msknrImovel.Text)) > 5 Then
                    supSMsgBox("Conforme layout do TCE-RS este campo só pode aceitar números e conter no máximo 5 posições.", vbInformation)
                    msknrImovel.Text = ""
                    Exit Sub
                End If
            End If
        End If


        ' For MG, the vínculo profissional combo is required in the people-register mode and the
        ' natureza do cargo combo is required otherwise.
        If glbUF.Value = "MG" Then
            If glfEhCadastroPessoas Then
                If Not supCampoPreenchido(cboVinculoProfissionalTCE) Then Exit Sub
            Else

                If Not supCampoPreenchido(cboNaturezaCargo) Then Exit Sub
            End If
        End If

        If glbUF.Value = "MG" Or glbUF.Value = "RS" Then
            If Not supCampoPreenchido(mskcdPais) Then Exit Sub
            If Not supCampoPreenchido(mskcdUf) Then Exit Sub
            If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub
        End If

        ' When the free-text address panel is visible its fields are validated. Otherwise only MG
        ' requires the registry-based house number.
        If panLocalExtra.Visible = True Then
            If glbUF.Value = "MG" Then
                If Not supCampoPreenchido(mskdsLogradouroExtra) Then Exit Sub
                If Not supCampoPreenchido(msknrImovelExtra) Then Exit Sub
            End If

            If glbUF.Value = "MG" Or glbUF.Value = "RS" Then
                If Not supCampoPreenchido(mskdsBairroExtra) Then Exit Sub
                If Not supCampoPreenchido(mskcdCepExtra) Then Exit Sub
            End If

        Else
            If glbUF.Value = "MG" Then
                If Not supCampoPreenchido(msknrImovel) Then Exit Sub
            End If
        End If


        ' When glbPrefeitura.UF equals 21, a street must be given either as a code or as free
        ' text.
        If glbPrefeitura.UF = 21 Then
            If mskcdLogradouro.Text = "" And Trim(mskdsLogradouroExtra.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation) 'Este campo tem conteúdo obrigatório.
                supVoltaCampo(mskcdLogradouro)
                Exit Sub
            End If

            ' When the complement is blank, the house number of whichever address form is in use
            ' must be filled. With a street code this is msknrImovel, and without one it is
            ' msknrImovelExtra.
            If Trim(txtdsComplementoLogradouro.Text) = "" Then
                If Trim(mskcdLogradouro.Text) <> "" Then
                    If Trim(msknrImovel.Text) = "" Then
                        supSMsgBox("Para a correta prestação de contas do TCE-RS é necessário informar o campo Número ou o campo Complemento.", vbExclamation)
                        supVoltaCampo(msknrImovel)
                        Exit Sub
                    End If
                Else
                    If Trim(msknrImovelExtra.Text) = "" Then
                        supSMsgBox("Para a correta prestação de contas do TCE-RS é necessário informar o campo Número ou o campo Complemento.", vbExclamation)
                        supVoltaCampo(msknrImovelExtra)
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' The contact array is walked from index 1, and the same index is used as the grid row.
        ' Element n is therefore row n, and focus goes to that row's description column when the
        ' row has a type but no description.
        For locIndice = 1 To VB6ArrayMethods.UBound6(locContato, 1)
            If locContato(locIndice).cdTipoContato <> "" And locContato(locIndice).DsNumDescContato = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation) 'Este campo tem conteúdo obrigatório.
                supVoltaCampo(trgContatoComercial)
                trgContatoComercial.RowIndex = locIndice
                trgContatoComercial.ColumnIndex = 2
                Exit Sub
            End If

            ' Type 3 entries count as e-mails and type 1 entries count as telephones, which
            ' matches the message shown when either count is zero.
            If Val(locContato(locIndice).cdTipoContato) = 3 Then
                linContadorEmail += 1
            End If
            If Val(locContato(locIndice).cdTipoContato) = 1 Then
                linContadorTelefone += 1
            End If

            ' For SP, each type 3 contact must pass fugValidaEmailSP, and the first rejected
            ' address stops the save.
            If glbUF.Value = "SP" Then

                If Val(locContato(locIndice).cdTipoContato) = 3 Then
                    Dim objValidaEmail As New clsValidaEmail
                    If Not objValidaEmail.fugValidaEmailSP(locContato(locIndice).DsNumDescContato) Then
                        supSMsgBox("O formato do e-mail informado não é válido. De acordo com as regras de validação do coletor de dados Audesp, " & _
                                   "a prestação de contas somente poderá ser enviada contendo e-mails que sejam aceitos pelo TCE/SP.", vbExclamation)
                        Exit Sub
                    End If
                    objValidaEmail = Nothing
                End If

                lclTipoEmail = funProcuraTipoContatoPadrao(Val(locContato(locIndice).cdTipoContato))

                If lclTipoEmail = "P" Then
                    'pessoal
                End If

                If lclTipoEmail = "E" Then
                    'Empresarial
                End If

            End If

        Next

        If glbUF.Value <> "SP" Then

            ' With two type 3 rows and no type 1 row, the telephone counter stays 0 and the save
            ' stops here.
            If linContadorEmail = 0 Or linContadorTelefone = 0 Then
                supSMsgBox("Deverá ser informado, no mínimo, um endereço de e-mail e um telefone na grade de Contatos.", vbExclamation)
                supVoltaCampo(trgContatoComercial)
                Exit Sub
            End If
        End If

        ' The registration number is required only when ExigeInscricaoIntegranteComissao reports
        ' that it is needed.
        If ExigeInscricaoIntegranteComissao() Then
            If Not supCampoPreenchido(mskNumeroInscricao) Then Exit Sub
        End If

        ' locInclui starts at 0 and is set to True only when a new row is inserted. It later
        ' chooses the "Inc " or "Alt " log prefix and the confirmation message.
        locInclui = 0
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' The authorization check runs before the transaction opens, so a refusal has nothing to
        ' roll back.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        ' From here on, errors go to Erro, where supVerificaErro decides whether to retry the
        ' failing statement, clear the form, or just stop.
        On Error GoTo Erro
        supBeginTrans()

        ' A blank code means a new record, and the next free code is reserved inside the
        ' transaction.
        If mskcdIntegrante.Text = "" Then

            mskcdIntegrante.Text = ProcuraProximoDisponivel("Integrante")
            ' Se for prefeitura sem alteração, retornará nada, caso preconize o tamanho como sequencial e ultrapasse
            ' permanecerá nothing.
            If mskcdIntegrante.Text = "" Or mskcdIntegrante.Text = "999999" Then
                supRollback()
                supSMsgBox("Não existem mais códigos automáticos disponíveis!" & vbCr & vbCr & _
                           "Utilize a codificação manual para inserir o registro.", vbOKOnly + vbExclamation)
                supLimpaForm(Me)
                Exit Sub
            End If
        End If


        ' The select only tells insert from update. If EOF, the code is new and the row is
        ' inserted, and otherwise the existing row is updated.
        glbSQL = "Select * from Integrante Where cdIntegrante = " & mskcdIntegrante.Text
        If Not supCreateRecordset(glbSQL, enuSQLAtualizacao, glbDatabase, glbDataBaseODBC, enuReadOnly, glbPlataforma, rsBase) Then
            supRollback()
            Exit Sub
        End If

        If rsBase.EOF Then
            glbSQL = "INSERT INTO Integrante ("
            glbSQL = glbSQL & "cdIntegrante, "
            glbSQL = glbSQL & "nmIntegrante, "
            glbSQL = glbSQL & "nrCPF, "

            ' The column list and the value list must stay aligned in count and order. For RS
            ' three extra columns follow nrCPF, and each RS branch below emits exactly four values
            ' to fill nrCPF and those three columns.
            If glbUF.Value = "RS" Then
                glbSQL = glbSQL & "NR_DOCUMENTO_ESTRANGEIRO, "
                glbSQL = glbSQL & "NR_CNPJ, "
                glbSQL = glbSQL & "IN_PESSOA_FISICA_JURIDICA, "
            End If

            glbSQL = glbSQL & "cdNaturezaCargo,"
            glbSQL = glbSQL & "CODIGO_VINCULO_PROFISSIONAL_TCE "
            ' The cargo column is added only when its field is visible, under the same condition
            ' used when its value is appended.
            If mskDsCargoIntegrante.Visible Then
                glbSQL = glbSQL & ", DSCARGOINTEGRANTE "
            End If
            glbSQL = glbSQL & ", NUMERO_INSCRICAO "
            glbSQL = glbSQL & ") VALUES ("

            glbSQL = glbSQL & mskcdIntegrante.Text
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtNmIntegrante.Text) & Chr(34)


            ' Example for RS with combo index 1: nrCPF null, the quoted foreign document, CNPJ
            ' null, and indicator 3. Index 0 gives the CPF and indicator 1, and any other index
            ' gives the CNPJ and indicator 2.
            If glbUF.Value = "RS" Then

                If cboPessoa.ListIndex = 0 Then
                    glbSQL = glbSQL & ", " & msknrCPF.Text
                    glbSQL = glbSQL & ", " & "null"
                    glbSQL = glbSQL & ", " & "null"
                    glbSQL = glbSQL & ", " & "1"
                ElseIf cboPessoa.ListIndex = 1 Then
                    glbSQL = glbSQL & ", " & "null"
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(IIf(msknrDocE.Text = "", 0, msknrDocE.Text)) & Chr(34)
                    glbSQL = glbSQL & ", " & "null"
                    glbSQL = glbSQL & ", " & "3"
                Else
                    glbSQL = glbSQL & ", " & "null"
                    glbSQL = glbSQL & ", " & "null"
                    glbSQL = glbSQL & ", " & msknrCNPJ.Text
                    glbSQL = glbSQL & ", " & "2"

                End If
            Else
                ' Outside RS only nrCPF is written, quoted, and a blank CPF is stored as "0".
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(IIf(msknrCPF.Text = "", 0, msknrCPF.Text)) & Chr(34)

            End If

            ' loccdNatureza and locCdTpVinculorofissionalTCE are form-level values concatenated as
            ' they are, after the document values, in the same order as their columns.
            glbSQL = glbSQL & ", " & loccdNatureza
            glbSQL = glbSQL & "," & locCdTpVinculorofissionalTCE

            If mskDsCargoIntegrante.Visible Then
                glbSQL = glbSQL & ", " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(mskDsCargoIntegrante.Text), enuContainerDataType.datString, True)
            End If

            ' The registration number is always written as a quoted string, and it is empty when
            ' the field is blank.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(IIf(mskNumeroInscricao.Text = String.Empty, "", mskNumeroInscricao.Text)) & Chr(34)
            glbSQL = glbSQL & ")"
            locInclui = True
        Else
            glbSQL = "UPDATE Integrante SET "

            ' The key is set to its own value, so the statement always begins with a valid first
            ' assignment and each later field can start with a comma.
            glbSQL = glbSQL & "cdIntegrante = " & mskcdIntegrante.Text

            glbSQL = glbSQL & ", nmIntegrante = " & Chr(34) & supDuplicaAspas(txtNmIntegrante.Text) & Chr(34)


            ' For RS the two unused document columns are set to null, so changing the person type
            ' clears the previous document.
            If glbUF.Value = "RS" Then

                If cboPessoa.ListIndex = 0 Then
                    glbSQL = glbSQL & ", IN_PESSOA_FISICA_JURIDICA = 1"
                    glbSQL = glbSQL & ", NR_DOCUMENTO_ESTRANGEIRO = " & "null"
                    glbSQL = glbSQL & ", nr_CNPJ = " & "null"
                    glbSQL = glbSQL & ", nrCPF = " & msknrCPF.Text
                ElseIf cboPessoa.ListIndex = 1 Then
                    glbSQL = glbSQL & ", IN_PESSOA_FISICA_JURIDICA = 3"
                    glbSQL = glbSQL & ", nrCPF = " & "null"
                    glbSQL = glbSQL & ", nr_CNPJ = " & "null"
                    glbSQL = glbSQL & ", NR_DOCUMENTO_ESTRANGEIRO = " & Chr(34) & supDuplicaAspas(IIf(msknrDocE.Text = "", 0, msknrDocE.Text)) & Chr(34)
                Else
                    glbSQL = glbSQL & ", IN_PESSOA_FISICA_JURIDICA = 2"
                    glbSQL = glbSQL & ", nrCPF = " & "null"
                    glbSQL = glbSQL & ", NR_DOCUMENTO_ESTRANGEIRO = " & "null"
                    glbSQL = glbSQL & ", nr_CNPJ = " & msknrCNPJ.Text
                End If

            Else
                glbSQL = glbSQL & ", nrCPF = " & Chr(34) & supDuplicaAspas(IIf(msknrCPF.Text = "", 0, msknrCPF.Text)) & Chr(34)
            End If

            If mskDsCargoIntegrante.Visible Then
                glbSQL = glbSQL & ", DSCARGOINTEGRANTE = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(mskDsCargoIntegrante.Text), enuContainerDataType.datString, True)
            End If
            glbSQL = glbSQL & " ,CDNATUREZACARGO = " & loccdNatureza
            glbSQL = glbSQL & " ,CODIGO_VINCULO_PROFISSIONAL_TCE = " & locCdTpVinculorofissionalTCE

            glbSQL = glbSQL & " ,NUMERO_INSCRICAO = " & Chr(34) & supDuplicaAspas(IIf(mskNumeroInscricao.Text = String.Empty, "", mskNumeroInscricao.Text)) & Chr(34)

            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "CDINTEGRANTE = " & mskcdIntegrante.Text
        End If
        ' The insert or update is run through supCreateRecordset with no recordset target. A
        ' failure rolls back and stops.
        If Not supCreateRecordset(glbSQL, enuSQLAtualizacao, glbDatabase, glbDataBaseODBC, enuSomenteLeitura, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If
        rsBase.Close()


        ' The address row is looked up with Val of the code, and the result decides between
        ' updating and inserting it.
        glbSQL = "SELECT * FROM EnderecoIntegrante WHERE CdIntegrante = " & Val(mskcdIntegrante.Text)
        If Not supCreateRecordset(glbSQL, enuSQLAtualizacao, glbDatabase, glbDataBaseODBC, enuReadOnly, glbPlataforma, snpEnderecoIntegrante) Then
            Exit Sub
        End If
        If Not snpEnderecoIntegrante.EOF Then
            glbSQL = "UPDATE EnderecoIntegrante SET "

            ' Blank or non-numeric codes are written as 0.
            glbSQL = glbSQL & " cdPais = " & IIf(Val(mskcdPais.Text) = 0, 0, mskcdPais.Text)
            glbSQL = glbSQL & ", cdUf = " & IIf(Val(mskcdUF.Text) = 0, 0, mskcdUF.Text)
            glbSQL = glbSQL & ", cdMunicipio = " & IIf(Val(mskcdMunicipio.Text) = 0, 0, mskcdMunicipio.Text)

            ' A blank complement is stored as a single space, and the same rule applies to the
            ' other blank text fields below.
            glbSQL = glbSQL & ", dsComplementoLogradouro = " & Chr(34) & supDuplicaAspas(IIf(txtdsComplementoLogradouro.Text = "", " ", txtdsComplementoLogradouro.Text)) & Chr(34)

            ' A positive street code stores the registry-based address and blanks the free-text
            ' fields: dsEndereco and nmBairro become a space and the CEP becomes 0. Without a
            ' code, cdLogradouro and nrSegmento become 0 and the free-text fields are stored.
            If Val(mskcdLogradouro.Text) > 0 Then
                glbSQL = glbSQL & ", cdLogradouro = " & mskcdLogradouro.Text
                glbSQL = glbSQL & ", nrSegmento = " & Val(msknrSegmento.Text)
                glbSQL = glbSQL & ", nrImovel = " & Chr(34) & IIf(Trim(msknrImovel.Text) = "", " ", supDuplicaAspas(msknrImovel.Text)) & Chr(34)
                glbSQL = glbSQL & ", dsEndereco = " & Chr(34) & " " & Chr(34)
                glbSQL = glbSQL & ", cdCep = " & "0 "
                glbSQL = glbSQL & ", nmBairro = " & Chr(34) & " " & Chr(34)
            Else
                glbSQL = glbSQL & ", cdLogradouro = " & 0
                glbSQL = glbSQL & ", nrSegmento = " & 0
                glbSQL = glbSQL & ", nrImovel = " & Chr(34) & IIf(Trim(msknrImovelExtra.Text) = "", " ", supDuplicaAspas(msknrImovelExtra.Text)) & Chr(34)
                glbSQL = glbSQL & ", dsEndereco = " & Chr(34) & IIf(Trim(mskdsLogradouroExtra.Text) = "", " ", supDuplicaAspas(mskdsLogradouroExtra.Text)) & Chr(34)
                glbSQL = glbSQL & ", cdCep = " & Chr(34) & IIf(Val(mskcdCepExtra.Text) = 0, 0, mskcdCepExtra.Text) & Chr(34)
                glbSQL = glbSQL & ", nmBairro = " & Chr(34) & IIf(Trim(mskdsBairroExtra.Text) = "", " ", supDuplicaAspas(mskdsBairroExtra.Text)) & Chr(34)
            End If

            ' Only the address row of this integrante is updated.
            glbSQL = glbSQL & " WHERE cdIntegrante = " & mskcdIntegrante.Text
            If Not supCreateRecordset(glbSQL, enuSQLAtualizacao, glbDatabase, glbDataBaseODBC, enuSomenteLeitura, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
        Else
            ' The insert lists the columns in the same order as the values appended below, with
            ' the complement last.
            glbSQL = "INSERT INTO EnderecoIntegrante("
            glbSQL = glbSQL & "CdIntegrante, "
            glbSQL = glbSQL & "cdPais, "
            glbSQL = glbSQL & "cdUf, "
            glbSQL = glbSQL & "cdMunicipio, "
            glbSQL = glbSQL & "cdLogradouro, "
            glbSQL = glbSQL & "nrSegmento, "
            glbSQL = glbSQL & "nrImovel, "
            glbSQL = glbSQL & "dsEndereco, "
            glbSQL = glbSQL & "cdCEP, "
            glbSQL = glbSQL & "nmBairro,"
            glbSQL = glbSQL & "dsComplementoLogradouro) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & mskcdIntegrante.Text

            glbSQL = glbSQL & ", " & IIf(mskcdPais.Text = "", 0, mskcdPais.Text)
            glbSQL = glbSQL & ", " & IIf(mskcdUf.Text = "", 0, mskcdUf.Text)
            glbSQL = glbSQL & ", " & IIf(mskcdMunicipio.Text = "", 0, mskcdMunicipio.Text)

            ' The same choice as in the update applies here: a street code selects the registry
            ' address, and no code selects the free-text fields.
            If Val(mskcdLogradouro.Text) > 0 Then
                glbSQL = glbSQL & ", " & mskcdLogradouro.Text
                glbSQL = glbSQL & ", " & Val(msknrSegmento.Text)

                glbSQL = glbSQL & ", " & Chr(34) & IIf(Trim(msknrImovel.Text) = "", " ", supDuplicaAspas(msknrImovel.Text)) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & " " & Chr(34)
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & Chr(34) & " " & Chr(34)
            Else
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & Chr(34) & IIf(Trim(msknrImovelExtra.Text) = "", " ", supDuplicaAspas(msknrImovelExtra.Text)) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & IIf(Trim(mskdsLogradouroExtra.Text) = "", " ", supDuplicaAspas(mskdsLogradouroExtra.Text)) & Chr(34)
                ' The CEP is written unquoted in this insert, and a zero or blank CEP becomes 0.
                glbSQL = glbSQL & ", " & IIf(Val(mskcdCepExtra.Text) = 0, 0, mskcdCepExtra.Text)
                glbSQL = glbSQL & ", " & Chr(34) & IIf(Trim(mskdsBairroExtra.Text) = "", " ", supDuplicaAspas(mskdsBairroExtra.Text)) & Chr(34)
            End If
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(IIf(txtdsComplementoLogradouro.Text = "", " ", txtdsComplementoLogradouro.Text)) & Chr(34)
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, enuSQLAtualizacao, glbDatabase, glbDataBaseODBC, enuSomenteLeitura, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
        End If

        ' insere os contatos novamente 
        glbSQL = "DELETE FROM ContatosIntegrante WHERE cdIntegrante = " & Val(mskcdIntegrante.Text)
        ' All contacts of the integrante are deleted first and then reinserted from the grid
        ' array, so removed grid rows disappear from the table.
        If Not supCreateRecordset(glbSQL, enuSQLAtualizacao, glbDatabase, glbDataBaseODBC, enuSomenteLeitura, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        ' Rows with no contact type are skipped.
        For locIndice = 1 To VB6ArrayMethods.UBound6(locContato, 1)
            If locContato(locIndice).cdTipoContato <> "" Then
                glbSQL = "INSERT INTO ContatosIntegrante ("
                glbSQL = glbSQL & "cdIntegrante, "
                glbSQL = glbSQL & "cdTipoContato, "
                glbSQL = glbSQL & "nrSequencia, "
                glbSQL = glbSQL & "DsNumDescContato, "
                glbSQL = glbSQL & "nmPessoaContato, "
                glbSQL = glbSQL & "dsObservacao, "
                glbSQL = glbSQL & "inContatoPrincipal) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & Val(mskcdIntegrante.Text)
                glbSQL = glbSQL & ", " & IIf(locContato(locIndice).cdTipoContato = "", 0, locContato(locIndice).cdTipoContato)
                ' The sequence number is requested for each inserted row from
                ' funProcuraNrSequencia, while earlier rows of this save are already inserted in
                ' the same transaction.
                glbSQL = glbSQL & ", " & funProcuraNrSequencia(mskcdIntegrante.Text)
                glbSQL = glbSQL & ", " & Chr(34) & IIf(locContato(locIndice).DsNumDescContato = "", " ", supDuplicaAspas(locContato(locIndice).DsNumDescContato)) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & IIf(locContato(locIndice).nmPessoaContato = "", " ", supDuplicaAspas(locContato(locIndice).nmPessoaContato)) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & IIf(locContato(locIndice).dsObservacao = "", " ", supDuplicaAspas(locContato(locIndice).dsObservacao)) & Chr(34)
                ' Every reinserted contact is stored with inContatoPrincipal set to "N".
                glbSQL = glbSQL & ", " & Chr(34) & "N" & Chr(34)
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, enuSQLAtualizacao, glbDatabase, glbDataBaseODBC, enuSomenteLeitura, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
            End If

        Next


        ' The council list is rebuilt from the grid dataset, from its first record to EOF, with
        ' one item for each row holding its id and number.
        glfListaIntegranteConselhoProfissional = New System.Collections.Generic.List(Of clsIntegranteConselhoProfissional)
        glfDadosGridConselhoProfissional.MoveFirst()

        Do While Not glfDadosGridConselhoProfissional.EOF
            glfItemListaIntegranteConselhoProfissional = New clsIntegranteConselhoProfissional()
            glfItemListaIntegranteConselhoProfissional.IdConselhoProfissional = glfDadosGridConselhoProfissional.FieldByName("IDConselhoProfissional").AsInteger
            glfItemListaIntegranteConselhoProfissional.NrConselhoProfissional = glfDadosGridConselhoProfissional.FieldByName("NrConselhoProfissional").AsString

            glfListaIntegranteConselhoProfissional.Add(glfItemListaIntegranteConselhoProfissional)

            glfDadosGridConselhoProfissional.MoveNext()
        Loop

        ' glfIntegrante is loaded by the current code before it saves the council list. It also
        ' receives glfListaIdConselhoExclusao, the list of council ids to delete, and all of this
        ' happens inside the open transaction.
        glfIntegrante.InicializaPorCodigo(mskcdIntegrante)
        glfIntegrante.GravaConselhoProfissional(glfListaIntegranteConselhoProfissional, glfListaIdConselhoExclusao)


        ' For example, an update of code 15 logs "Alt Integrante - cdIntegrante = 15". A failed
        ' log rolls back the whole save.
        If Not supLogAtualizacao(sbbButtonBar.Menu, IIf(locInclui = 0, "Alt ", "Inc ") & "Integrante - " & _
                      "cdIntegrante = " & mskcdIntegrante.Text) Then

            supRollback()
            Exit Sub
        End If

        ' The commit happens only after the integrante, address, contacts, council entries and log
        ' have all been written.
        supCommitTrans()

        ' The assigned code is shown only for new records, with wording that depends on the
        ' people-register mode.
        If locInclui Then
            If glfEhCadastroPessoas Then
                supSMsgBox("Pessoa cadastrada sob o código " & mskcdIntegrante.Text & ".", vbInformation)
            Else
                supSMsgBox("Integrante cadastrado sob o código " & mskcdIntegrante.Text & ".", vbInformation)
            End If

        End If


        ' The form is cleared after a successful save, ready for the next record.
        supLimpaForm(Me)
        Exit Sub
' supVerificaErro classifies the error. enuErrResume retries the failing statement, enuErrCancel
' clears the form, and any other result just leaves.
Erro:
        Select Case supVerificaErro(Err)
            Case enuErrResume : Resume
            Case enuErrCancel : supLimpaForm(Me) : Exit Sub
            Case Else : Exit Sub
        End Select
' This handler covers only the validation phase, before the transaction opens.
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
End Class
