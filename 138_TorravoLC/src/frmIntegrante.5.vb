' Fills and checks the member registration form as the user leaves its key fields, and drives the
' contacts grid. Leaving the code field loads the member row, its first address row and its
' contacts into the controls, the locContato array and the grid. It also loads professional
' council entries through glfIntegrante. Leaving CPF or CNPJ validates the number and rejects one
' already stored on another member. The contact grid reads and writes locContato by row number
' with slot 0 unused, and its Rows is kept equal to the array's upper bound.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports System.Security.Cryptography
Imports SulLibrary
Imports SULibrary.modSULIB
Imports SUControls
Imports [AS].Comum.clsValidaEmail
Imports VBLibrary

Partial Public Class frmIntegrante
	Inherits SUForm


    ''' <summary>
    ''' Runs when focus leaves the member code field. A code with no matching row still locks the
    ''' code field and loads empty address and contact sets, leaving the form ready for a new member
    ''' under that code. Grava is enabled at the end in both cases, but not when supValidaCampo
    ''' rejects the field.
    ''' </summary>
    Private Sub mskcdIntegrante_Leave() Handles mskcdIntegrante.Leave

        Try
            ' A failed field validation leaves the form untouched and Grava unchanged.
            If Not supValidaCampo(mskcdIntegrante) Then
                Exit Sub
            End If

            If mskcdIntegrante.Text <> "" Then
                glbSQL = "SELECT * FROM Integrante WHERE cdIntegrante = " & Val(mskcdIntegrante.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpIntegrante) Then Exit Sub
                ' The code is locked before knowing whether the row exists, so the key stays fixed
                ' for the rest of the edit whether the member is new or already stored.
                mskcdIntegrante.Enabled = False
                If Not (snpIntegrante.EOF) Then

                    ' PKID is kept in glfIDIntegrante, apart from the visible cdIntegrante code.
                    glfIDIntegrante = snpIntegrante("PKID").Value

                    sbbButtonBar.set_ButtonEnabled("Grava", True)
                    txtNmIntegrante.Text = snpIntegrante("nmIntegrante").Value
                    mskNumeroInscricao.Text = snpIntegrante("NUMERO_INSCRICAO").Value
                    ' The stored cdNaturezaCargo counts from 1 while ListIndex counts from 0, so a
                    ' stored 3 selects the third entry, index 2.
                    cboNaturezaCargo.ListIndex = snpIntegrante("cdNaturezaCargo").Value - 1
                    cboVinculoProfissionalTCE.ListIndex = funPosicionaCombo(cboVinculoProfissionalTCE, snpIntegrante("CODIGO_VINCULO_PROFISSIONAL_TCE").Value)


                    ' The mask is set before the text so the stored digits fall into the
                    ' nine-plus-two CPF layout.
                    If Not IsNull(snpIntegrante("nrCPF").Value) Then
                        msknrCPF.Mask = "000000000-00"
                        msknrCPF.Text = snpIntegrante("nrCPF").Value
                    End If
                    ' The job description is read only when its field is shown, so a hidden field
                    ' keeps its previous text.
                    If mskDsCargoIntegrante.Visible Then
                        mskDsCargoIntegrante.Text = snpIntegrante("dsCargoIntegrante").Value
                    End If

                    ' The person type is restored only for RS. A stored 1 selects index 0 and
                    ' leaves field visibility as it is. A 2 selects index 2 and shows only the
                    ' CNPJ field, and any other value selects index 1 and shows only the foreign
                    ' document field. The combo is then locked so a stored member's type cannot be
                    ' switched.
                    If glbUF.Value = "RS" Then
                        If snpIntegrante("IN_PESSOA_FISICA_JURIDICA").Value = 1 Then
                            cboPessoa.ListIndex = 0
                        ElseIf snpIntegrante("IN_PESSOA_FISICA_JURIDICA").Value = 2 Then
                            msknrCNPJ.Text = snpIntegrante("NR_CNPJ").Value
                            cboPessoa.ListIndex = 2
                            msknrDocE.Visible = False
                            msknrCPF.Visible = False
                            msknrCNPJ.Visible = True

                        Else
                            cboPessoa.ListIndex = 1
                            msknrDocE.Text = snpIntegrante("nr_Documento_Estrangeiro").Value
                            msknrDocE.Visible = True
                            msknrCPF.Visible = False
                            msknrCNPJ.Visible = False
                        End If
                        cboPessoa.Enabled = False
                        lblPessoa.Enabled = False
                    End If
                    sbbButtonBar.set_ButtonEnabled("Exclui", True)



                    ' The loaded CPF is rechecked, and an invalid one exits before the address and
                    ' contact loads, so those controls keep what they held.
                    If msknrCPF.Text <> "" Then
                        If Not supValidaCPF(msknrCPF) Then Exit Sub
                    End If

                End If
                snpIntegrante.Close()

                ' Resets the contact array to slot 0 alone, which the grid treats as no rows;
                ' entries are filled from index 1.
                ReDim locContato(0)

                glbSQL = "SELECT * FROM EnderecoIntegrante WHERE cdIntegrante = " & Val(mskcdIntegrante.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpEnderecoIntegrante) Then Exit Sub
                ' Only the first address row is read; further rows for the same member are
                ' ignored.
                If Not (snpEnderecoIntegrante.EOF) Then

                    ' A stored 0 means no code and becomes an empty field, and each filled code
                    ' locks its field. Each description lookup takes the parent codes, so country,
                    ' state and city are filled in that order.
                    mskcdPais.Text = If(snpEnderecoIntegrante("cdPais").Value = 0, "", snpEnderecoIntegrante("cdPais").Value)
                    mskcdPais.Description = funProcuraNmPais(CStr(Val(mskcdPais.Text)))
                    If mskcdPais.Text <> "" Then mskcdPais.Enabled = False

                    mskcdUF.Text = If(snpEnderecoIntegrante("cdUF").Value = 0, "", snpEnderecoIntegrante("cdUF").Value)
                    mskcdUF.Description = funProcuraSgUF(CStr(Val(mskcdPais.Text)), CStr(Val(mskcdUF.Text)))
                    If mskcdUF.Text <> "" Then mskcdUF.Enabled = False

                    mskcdMunicipio.Text = If(snpEnderecoIntegrante("cdMunicipio").Value = 0, "", snpEnderecoIntegrante("cdMunicipio").Value)
                    mskcdMunicipio.Description = funProcuraNmMunicipio(CStr(Val(mskcdPais.Text)), CStr(Val(mskcdUF.Text)), CStr(Val(mskcdMunicipio.Text)))

                    If mskcdMunicipio.Text <> "" Then mskcdMunicipio.Enabled = False

                    ' A logradouro code of 0 marks a free-text address, shown in the extra panel
                    ' with street, number, district and CEP as typed, while the structured panel
                    ' is hidden and disabled. Otherwise the structured logradouro with its segment
                    ' is shown.
                    If Val(snpEnderecoIntegrante("CdLogradouro").Value) = 0 Then
                        panLocalExtra.Visible = True
                        panLocalExtra.Enabled = True
                        panLogradouro.Visible = False
                        panLogradouro.Enabled = False
                        mskdsLogradouroExtra.Text = snpEnderecoIntegrante("dsEndereco").Value
                        msknrImovelExtra.Text = snpEnderecoIntegrante("nrImovel").Value
                        mskdsBairroExtra.Text = snpEnderecoIntegrante("nmBairro").Value
                        mskcdCepExtra.Text = If(snpEnderecoIntegrante("cdCep").Value = 0, "", snpEnderecoIntegrante("cdCep").Value)
                        ' This second assignment overwrites the earlier one so that a stored
                        ' number "0" shows as empty.
                        msknrImovelExtra.Text = If(snpEnderecoIntegrante("nrImovel").Value = "0", "", snpEnderecoIntegrante("nrImovel").Value)
                    Else
                        panLocalExtra.Visible = False
                        panLocalExtra.Enabled = False
                        panLogradouro.Visible = True
                        panLogradouro.Enabled = True
                        mskcdLogradouro.Text = If(snpEnderecoIntegrante("CdLogradouro").Value = 0, "", snpEnderecoIntegrante("CdLogradouro").Value)
                        mskcdLogradouro.Description = funProcuraNmLogradouro(CStr(Val(mskcdPais.Text)), CStr(Val(mskcdUF.Text)), CStr(Val(mskcdMunicipio.Text)), CStr(Val(mskcdLogradouro.Text)))
                        msknrSegmento.Text = snpEnderecoIntegrante("nrSegmento").Value

                        ' For PR, a property number that is not numeric or is longer than five
                        ' characters after trimming is blanked. For example "S/N" or "123456"
                        ' shows empty, while "120" is kept.
                        If glbPrefeitura.UF = enuUF.PR And Trim(snpEnderecoIntegrante("nrImovel").Value) <> Nothing Then
                            If Not VB6Methods.IsNumeric6(snpEnderecoIntegrante("nrImovel").Value) Or VB6Methods.Len6(Trim(snpEnderecoIntegrante("nrImovel").Value)) > 5 Then
                                msknrImovel.Text = ""
                            Else
                                msknrImovel.Text = snpEnderecoIntegrante("nrImovel").Value
                            End If
                        Else
                            msknrImovel.Text = snpEnderecoIntegrante("nrImovel").Value
                        End If

                    End If


                    txtdsComplementoLogradouro.Text = snpEnderecoIntegrante("dsComplementoLogradouro").Value

                    'se cdLogradouro e nrSegmento estiver preenchido, parte para carregar a posição baseada no segmento do logradouro
                    If Val(mskcdLogradouro.Text) > 0 And Val(msknrSegmento.Text) > 0 Then
                        ' The position is loaded from the segment only when both the logradouro
                        ' code and the segment are positive; the returned flag is not used further
                        ' here.
                        Dim locPosicaoCarregada As Boolean = subCarregaPosicaoLogradouro
                    End If

                    snpEnderecoIntegrante.MoveNext()

                End If
                snpEnderecoIntegrante.Close()

                glbSQL = "SELECT * FROM CONTATOSINTEGRANTE "
                glbSQL = glbSQL & " WHERE CdIntegrante = " & Val(mskcdIntegrante.Text)
                ' Contacts are sorted by type code, which becomes the grid order.
                glbSQL = glbSQL & " ORDER BY cdTipoContato"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpContatosIntegrante) Then Exit Sub

                ' Each record grows the array by one, so index locIndice matches grid row
                ' locIndice. With three contacts the upper bound goes from 0 to 3 and the grid
                ' gets three rows. The number of passes comes from RecordCount.
                For locIndice As Short = 1 To snpContatosIntegrante.RecordCount


                    ReDim Preserve locContato(VB6ArrayMethods.UBound6(locContato, 1) + 1)
                    locContato(locIndice).cdTipoContato = Trim(snpContatosIntegrante("cdTipoContato").Value)
                    ' The type code and inTipoContato take the same cdTipoContato value, and the
                    ' tooltip repeats the contact person's name.
                    locContato(locIndice).inTipoContato = Trim(snpContatosIntegrante("cdTipoContato").Value)
                    locContato(locIndice).DsNumDescContato = Trim(snpContatosIntegrante("DsNumDescContato").Value)
                    locContato(locIndice).nmPessoaContato = Trim(snpContatosIntegrante("nmPessoaContato").Value)
                    locContato(locIndice).dsObservacao = Trim(snpContatosIntegrante("dsObservacao").Value)
                    locContato(locIndice).dsToolTip = Trim(snpContatosIntegrante("nmPessoaContato").Value)

                    snpContatosIntegrante.MoveNext()

                Next

                snpContatosIntegrante.Close()

                ' Grid rows equal the array's upper bound, so slot 0 is never shown.
                trgContatoComercial.Rows = VB6ArrayMethods.UBound6(locContato, 1)
                trgContatoComercial.Refresh(0)

                ' glfIntegrante is loaded by the member code so it can supply the member's
                ' professional council list.
                glfIntegrante.InicializaPorCodigo(CType(CStr(mskcdIntegrante), Long))

                glfListaIntegranteConselhoProfissional = glfIntegrante.ListaConselhoProfissional

                If glfListaIntegranteConselhoProfissional.Count > 0 Then

                    ' Each council entry becomes a new row in the grid data set. Its code and
                    ' description come from a clsConselhoProfissional built from the entry's id,
                    ' one per row.
                    For Each glfItemListaIntegranteConselhoProfissional In glfListaIntegranteConselhoProfissional

                        glfDadosGridConselhoProfissional.Insert()
                        glfDadosGridConselhoProfissional.FieldByName("IdConselhoProfissional").Value = glfItemListaIntegranteConselhoProfissional.IdConselhoProfissional

                        glfConselhoProfissional = New clsConselhoProfissional(glfItemListaIntegranteConselhoProfissional.IdConselhoProfissional)
                        glfDadosGridConselhoProfissional.FieldByName("CdConselhoProfissional").Value = glfConselhoProfissional.CdConselhoProfissional
                        glfDadosGridConselhoProfissional.FieldByName("DsConselhoProfissional").Value = glfConselhoProfissional.DsConselhoProfissional

                        glfDadosGridConselhoProfissional.FieldByName("NrConselhoProfissional").Value = glfItemListaIntegranteConselhoProfissional.NrConselhoProfissional

                    Next

                    ' When the member has no council entries, this block is skipped and the grid
                    ' is left as it was.
                    trgConselhoProfissional.Rows = glfDadosGridConselhoProfissional.Count
                    trgConselhoProfissional.Refresh(0)

                End If

            End If

            ' Also reached when the code field is empty, so Grava and the MG address frame are
            ' enabled even with no member loaded.
            sbbButtonBar.set_ButtonEnabled("Grava", True)
            fraEnderecoMG.Enabled = True

        Catch Excecao As Exception

            ' Any error during the load is shown as a translated message; controls filled before
            ' the error keep their values.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Runs when focus leaves the CNPJ field. It checks in turn whether the field is filled and
    ''' numeric, whether the check digits are valid, and whether any other member has the number.
    ''' Each reported failure returns focus to the field.
    ''' </summary>
    Private Sub mskNrCNPJ_Leave() Handles msknrCNPJ.Leave
        Dim snpTemporario As DAORecordset = Nothing

        Try

            If Not supValidaCampo(msknrCNPJ) Then Exit Sub

            ' If the field is not a filled number, the check ends here with no message from this
            ' method.
            If Not supNumericoPreenchido(msknrCNPJ, False) Then
                Exit Sub
            End If

            If Not supValidaCGC(msknrCNPJ) Then
                supSMsgBox("CNPJ Inválido.", vbExclamation)
                supVoltaCampo(msknrCNPJ)
                Exit Sub
            End If

            If msknrCNPJ.Text <> "" Then
                ' The current member's own code is excluded, so leaving the field on a loaded
                ' member does not flag its own CNPJ; the number goes into the query as an unquoted
                ' literal.
                glbSQL = "SELECT * FROM Integrante WHERE nr_CNPJ = " & msknrCNPJ.Text & " AND cdIntegrante <> " & Val(mskcdIntegrante.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTemporario) Then
                    supVoltaCampo(msknrCNPJ)
                    Exit Sub
                End If

                If Not (snpTemporario.EOF) Then
                    ' The message wording follows glfEhCadastroPessoas, while the duplicate rule
                    ' is the same either way.
                    If glfEhCadastroPessoas Then
                        supSMsgBox("A Pessoa número " & snpTemporario("cdIntegrante").Value & " já está cadastrado com este CNPJ.", vbExclamation)
                    Else
                        supSMsgBox("O Integrante número " & snpTemporario("cdIntegrante").Value & " já está cadastrado com este CNPJ.", vbExclamation)
                    End If
                    supVoltaCampo(msknrCNPJ)
                    ' The recordset is closed on both the duplicate path and the clean path before
                    ' leaving.
                    snpTemporario.Close()
                    Exit Sub
                End If
                snpTemporario.Close()
            End If

        Catch Excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub


    ''' <summary>
    ''' Applies the same checks as the CNPJ field to the CPF field, then may fill the inscription
    ''' number.
    ''' </summary>
    Private Sub mskNrCPF_Leave() Handles msknrCPF.Leave
        Dim snpTemporario As DAORecordset = Nothing

        Try

            If Not supValidaCampo(msknrCPF) Then Exit Sub

            If Not supNumericoPreenchido(msknrCPF, False) Then
                Exit Sub
            End If

            If Not supValidaCPF(msknrCPF) Then
                supSMsgBox("CPF Inválido.", vbExclamation)
                supVoltaCampo(msknrCPF)
                Exit Sub
            End If

            If msknrCPF.Text <> "" Then
                glbSQL = "SELECT * FROM Integrante WHERE nrCPF = " & msknrCPF.Text & " AND cdIntegrante <> " & Val(mskcdIntegrante.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTemporario) Then
                    supVoltaCampo(msknrCPF)
                    Exit Sub
                End If
                If Not (snpTemporario.EOF) Then
                    If glfEhCadastroPessoas Then
                        supSMsgBox("A Pessoa número " & snpTemporario("cdIntegrante").Value & " já está cadastrado com este CPF.", vbExclamation)
                    Else
                        supSMsgBox("O Integrante número " & snpTemporario("cdIntegrante").Value & " já está cadastrado com este CPF.", vbExclamation)
                    End If
                    supVoltaCampo(msknrCPF)
                    snpTemporario.Close()
                    Exit Sub
                End If
                snpTemporario.Close()
            End If

            'VERIFICA SE DEVE CRIAR NUMERO MATRICULA BASEADA NO CPF
            'SOMENTE DURANTE AS IMPLANTAEES.
            If mskNumeroInscricao.Text = String.Empty Then
                ' Runs only after every check passed and only when the inscription number is
                ' empty, so an existing number is not overwritten here.
                AtualizaNumeroMatriculaUsuarioIntegrante(msknrCPF)
            End If

        Catch Excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub


    ''' <summary>
    ''' Every cell edit in the contacts grid is passed to the shared grid handler.
    ''' </summary>
    Private Sub trgContatoComercial_CellChange() Handles trgContatoComercial.CellChange

        Try

            supTGCellChange(trgContatoComercial)

        Catch Excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub
    ''' <summary>
    ''' Only column 5 acts: a click there opens the contact in the associated application, either as
    ''' an e-mail or as given.
    ''' </summary>
    Private Sub trgContatoComercial_ClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short) Handles trgContatoComercial.ClickExt
        Dim enviado As Object = Nothing
        Try

            Select Case Col

                Case 5

                    ' Rows lacking a type or a value are ignored.
                    If locContato(Row).cdTipoContato <> "" And locContato(Row).DsNumDescContato <> "" Then
                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                        locPadrao = funProcuraTipoContatoPadrao(locContato(Row).cdTipoContato)
                        ' Types whose standard is "E" or "P" are handled as e-mail, "S" is opened
                        ' as given, and any other type does nothing.
                        If locPadrao = "E" Or locPadrao = "P" Then
                            ' Outside SP the result of funValidaEmail decides. For SP the Audesp
                            ' rule in fugValidaEmailSP applies, and a rejection ends the handler
                            ' with its own message.
                            If glbUF.Value <> "SP" Then
                                enviado = funValidaEmail(locContato(Row).DsNumDescContato)
                            Else
                                Dim objValidaEmail As New clsValidaEmail
                                enviado = True
                                If objValidaEmail.fugValidaEmailSP(locContato(Row).DsNumDescContato) = False Then
                                    supSMsgBox("O formato do e-mail informado não é válido. De acordo com as regras de validação do coletor de dados Audesp, a prestação de contas somente poderá ser enviada contendo e-mails que sejam aceitos pelo TCE/SP.", vbExclamation)
                                    supVoltaCampo(trgContatoComercial)
                                    Exit Sub
                                End If

                            End If
                            'parte para enviar o email
                            If enviado = False Then
                                ' The pointer is restored before the message so the dialog does
                                ' not appear under the hourglass.
                                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                supSMsgBox("Endereço de e-mail inválido", 48)
                                supVoltaCampo(trgContatoComercial)
                                Exit Sub
                            End If

                            ' The address is prefixed with mailto: so the system's mail program
                            ' opens a new message to it.
                            funChamaAplicativoAssociado(Me, "mailto:" & locContato(Row).DsNumDescContato, 0)

                        ElseIf locPadrao = "S" Then

                            funChamaAplicativoAssociado(Me, locContato(Row).DsNumDescContato, 0)

                        End If
                    End If

                    ' Restores the pointer after a completed open or an ignored row.
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            End Select
        Catch Excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub
    ''' <summary>
    ''' Deletes the current contact by shifting later entries down one slot and then shrinking the
    ''' array by one.
    ''' </summary>
    Private Sub trgContatoComercial_RowDelete(ByVal Row As Integer) Handles trgContatoComercial.RowDelete

        If supValidaCampo(trgContatoComercial) Then

            ' Row 0 is not a contact, so nothing is deleted there.
            If trgContatoComercial.RowIndex > 0 Then

                ' With an upper bound of 3 and row 2 current, the loop runs once and copies entry
                ' 3 into slot 2.
                For locIndice = trgContatoComercial.RowIndex + 1 To trgContatoComercial.Rows
                    locContato(locIndice - 1).cdTipoContato = locContato(locIndice).cdTipoContato
                    locContato(locIndice - 1).inTipoContato = locContato(locIndice).inTipoContato
                    locContato(locIndice - 1).DsNumDescContato = locContato(locIndice).DsNumDescContato
                    locContato(locIndice - 1).nmPessoaContato = locContato(locIndice).nmPessoaContato
                    locContato(locIndice - 1).dsObservacao = locContato(locIndice).dsObservacao
                Next

                ' Dropping the top slot removes the now-duplicated final entry; a bound of 3
                ' becomes 2.
                ReDim Preserve locContato(VB6ArrayMethods.UBound6(locContato, 1) - 1)
                ' When the last contact is deleted, the row-insert handler is called instead of
                ' setting Rows to 0.
                If VB6ArrayMethods.UBound6(locContato, 1) = 0 Then
                    trgContatoComercial_RowInsert(Row)
                Else
                    trgContatoComercial.Rows = VB6ArrayMethods.UBound6(locContato, 1)
                    trgContatoComercial.Refresh(0)
                End If

            End If

        End If

    End Sub


End Class
