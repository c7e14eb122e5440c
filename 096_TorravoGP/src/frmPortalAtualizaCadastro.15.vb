' Validates each masked field of the personnel-record update form as focus leaves it, and picks
' the rule from the field's Tag. Lookup fields (states, municipalities, districts, marital status,
' nationality, education and others) get back an @-joined result, which is split and written into
' the glfPessoaDadosEdicao record. Date fields are checked for format, against the birth date held
' in glfPessoaDadosPessoa, and against a paired issue or expiry date. The shared flags
' glfValidando and glfValidandoTag record which field failed, so focus can be sent back to it with
' supVoltaCampo without the field just left triggering its own check. Paired fields, such as a
' state and its municipality, clear or fill each other through the zzzCampoPorTag helpers.
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB

Partial Public Class frmPortalAtualizaCadastro
    Inherits frmBase

    ''' <summary>
    ''' Runs on each Leave of a control in the mskCampo array: Index selects the control, and its
    ''' Tag selects the Case branch. Every branch keeps the same order. An empty entry resets the
    ''' failure flags (in some branches also stored codes) and exits. A pending failure on another
    ''' field suppresses this check. Then the value is checked or looked up. On failure a message is
    ''' shown, glfValidando is set with this field's tag and focus returns to the field. On success
    ''' both flags are cleared and the result is copied into glfPessoaDadosEdicao.
    ''' </summary>
    Private Sub mskCampo_Leave(ByRef Index As Short)

        Dim vCriterio As String = ""
        Dim vCampo As String = ""
        Dim vRetorno As String = ""
        ' Receives the parts of an @-joined lookup result. Which position holds which code depends
        ' on the lookup or column list that produced it, so the indexes read differ from branch to
        ' branch.
        Dim vTexto() As String
        ' Position in the mskCampo array of another field, found by its tag, used when a failure
        ' must send focus somewhere other than the field being left.
        Dim vCont As Short = 0

        ' Every branch sits inside this Try, so an error in any lookup or field assignment ends
        ' the whole routine in the Catch at the bottom.
        Try

            ' Leaving a field in order to press the cancel-edit button skips all validation, so an
            ' edit can be abandoned without the user being held on an invalid entry.
            If ActiveControl6 Is cmdEdicaocancela Then Exit Sub

            ' While a lookup is active the field is not validated at all; only the mouse pointer
            ' is put back to the default before returning.
            If glfConsultaAtiva Then
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Tags are compared as exact strings. A control whose Tag matches no Case leaves
            ' without any check and without touching the flags.
            Select Case mskCampo(Index).Tag

                Case "CD_LOGRADOURO"

                    ' An empty street-code field is set to "0" instead of being left blank, and no
                    ' municipality check is made.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        mskCampo(Index).Text = "0"
                        Exit Sub
                    End If

                    ' Val gives 0 both for "0" and for text that does not start with a digit. For
                    ' example Val("abc") = 0, so either entry skips the municipality lookup.
                    If Val(mskCampo(Index).Text) = 0 Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    ' This guard appears in every branch and is what stops a chain of messages.
                    ' When another field failed and focus is being sent back to it, this field
                    ' only clears glfValidando and returns, while glfValidandoTag still names the
                    ' failing field. When the failing field is left again, glfValidando is already
                    ' False, so that field is checked normally.
                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' Finds the municipality-name field, because its text goes into the criteria
                    ' below and focus is sent there if the check fails.
                    vCont = zzzCampoPorTagIndex("NM_MUNICIPIO")
                    ' The record's current country and state codes are copied into the shared
                    ' globals glbParametro and glbParametro1, replacing whatever they held, and
                    ' are then joined into the WHERE text.
                    glbParametro = glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger
                    glbParametro1 = glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger
                    ' The municipality name is trimmed, upper-cased and passed through
                    ' supDuplicaAspas before it is placed between double quotes. Applying UPPER to
                    ' nmMunicipio on the column side makes the match case-insensitive.
                    vCriterio = " WHERE cdPais = " & glbParametro & " AND cdUF = " & glbParametro1 & " AND UPPER(nmMunicipio) = """ & supDuplicaAspas(UCase(Trim(mskCampo(vCont).Text))) & """"
                    ' zzzValidaDescricao receives the Municipio table, the nmMunicipio search
                    ' column, the @-joined list of columns to return and the criteria, and returns
                    ' an empty string when nothing matches. With the list
                    ' cdMunicipio@nmMunicipio@sgMunicipio@cdUF@cdPais, a match splits into
                    ' cdMunicipio at 0, cdUF at 3 and cdPais at 4.
                    vCampo = zzzValidaDescricao(Trim(mskCampo(Index).Text), "Municipio", "nmMunicipio", "cdMunicipio@nmMunicipio@sgMunicipio@cdUF@cdPais", vCriterio, "", "", False)
                    ' On failure the pending tag is set to NM_MUNICIPIO rather than this field's
                    ' own tag, and focus goes to the municipality field, so the municipality entry
                    ' is the one re-checked next.
                    If vCampo = "" Then
                        supSMsgBox("Cidade inválida.", 48)
                        glfValidando = True
                        glfValidandoTag = "NM_MUNICIPIO"
                        supVoltaCampo(mskCampo(vCont))
                        Exit Sub
                    End If

                    glfValidando = False
                    glfValidandoTag = ""
                    vTexto = Split6(vCampo, "@", -1, CompareMethod.Binary)
                    ' cdUF is read from position 3 here because of the column list passed above.
                    ' The branches that use zzzConsultaMunicipio read cdUF from position 2, so
                    ' these indexes cannot be copied from one branch to another.
                    glfPessoaDadosEdicao.FieldByName("CdMunicipio").AsInteger = vTexto(0)
                    glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger = vTexto(4)
                    glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger = vTexto(3)

                    ' Both calls come only after the municipality, country and state codes are
                    ' stored, so they run against the resolved values for the same Index.
                    Call zzzHabilitaEndereco()
                    Call zzzLogradouro_Leave(Index)

                Case "TipoSanguineo"

                    ' An empty blood-type entry just resets the flags. Any value already stored in
                    ' TipoSanguineo is kept.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' A, B, AB or O are accepted in any letter case. The text is stored exactly as
                    ' typed, so "ab" is saved in lower case.
                    If UCase(mskCampo(Index).Text) = "A" Or UCase(mskCampo(Index).Text) = "B" Or UCase(mskCampo(Index).Text) = "AB" Or UCase(mskCampo(Index).Text) = "O" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("TipoSanguineo").AsString = mskCampo(Index).Text
                    Else
                        supSMsgBox("Tipo Sanguínio inválido.", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    End If

                Case "FatorRh"

                    ' An empty Rh entry only resets the flags, and FatorRH keeps its stored value.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' P or N are accepted in any case and stored as typed in FatorRH. Any other
                    ' letter keeps focus on the field.
                    If UCase(mskCampo(Index).Text) = "P" Or UCase(mskCampo(Index).Text) = "N" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("FatorRH").AsString = mskCampo(Index).Text
                    Else
                        supSMsgBox("Fator Rh inválido.", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    End If

                Case "DS_ESTADO_CIVIL"

                    ' Blanking marital status also resets cdEstadoCivil to 0, so no earlier choice
                    ' stays in the record.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("cdEstadoCivil").Value = 0
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' zzzConsultaEstadoCivil returns either a message to display or a
                    ' code@description pair, and the presence of @ is the only success test. For a
                    ' result like 3@Description, the code 3 is stored and the field text is
                    ' replaced by the description.
                    vRetorno = zzzConsultaEstadoCivil(Trim(mskCampo(Index).Text))
                    If InStr(vRetorno, "@") = 0 Then
                        supSMsgBox(vRetorno, 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("cdEstadoCivil").Value = vTexto(0)
                        mskCampo(Index).Text = vTexto(1)
                    End If

                Case "DS_REGIME_CASAMENTO"

                    ' Unlike marital status, an empty entry here leaves cdRegimeCasamento and
                    ' CD_REGIME_CASAMENTO as they were.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' Uses the same message-or-pair rule as the marital-status lookup. On success
                    ' the same code is written to both cdRegimeCasamento and CD_REGIME_CASAMENTO,
                    ' and the field shows the description from position 1.
                    vRetorno = zzzConsultaRegimeCasamento(Trim(mskCampo(Index).Text))
                    If InStr(vRetorno, "@") = 0 Then
                        supSMsgBox(vRetorno, 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("cdRegimeCasamento").Value = vTexto(0)
                        glfPessoaDadosEdicao.FieldByName("CD_REGIME_CASAMENTO").Value = vTexto(0)
                        mskCampo(Index).Text = vTexto(1)
                    End If

                Case "SG_UF"

                    ' An empty state leaves cdUF and cdPais in the record unchanged; only the
                    ' failure flags are reset.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' zzzConsultaUF returns a message when it fails, or an @-joined result when it
                    ' succeeds. Position 0 becomes cdUF, position 2 becomes cdPais, and the field
                    ' is rewritten with the text at position 1.
                    vRetorno = zzzConsultaUF(Trim(mskCampo(Index).Text))
                    If InStr(vRetorno, "@") = 0 Then
                        supSMsgBox(vRetorno, 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger = vTexto(2)
                        glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger = vTexto(0)
                        mskCampo(Index).Text = vTexto(1)
                    End If

                Case "NM_MUNICIPIO"

                    ' An empty municipality only resets the flags. The stored municipality, state
                    ' and country codes are not cleared here.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' zzzConsultaMunicipio returns six parts: 0 municipality code, 1 name, 2 state
                    ' code, 3 state text, 4 country code and 5 country text. The codes go into the
                    ' record, and the SG_UF and NM_PAIS fields are refreshed from parts 3 and 5,
                    ' so choosing a municipality also updates the state and country shown.
                    vRetorno = zzzConsultaMunicipio(Trim(mskCampo(Index).Text))
                    If InStr(vRetorno, "@") = 0 Then
                        supSMsgBox(vRetorno, 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("CdMunicipio").AsInteger = vTexto(0)
                        glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger = vTexto(4)
                        glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger = vTexto(2)
                        mskCampo(Index).Text = vTexto(1)
                        Call zzzCampoPorTagAtualizaConteudo("SG_UF", vTexto(3))
                        Call zzzCampoPorTagAtualizaConteudo("NM_PAIS", vTexto(5))
                    End If

                Case "DS_TIPOLOGRADOURO"

                    ' An empty street-type entry resets only the flags. The stored street-type
                    ' code and names remain.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' Searches the TipoLOgradouro table by naTipoLogradouro with no extra
                    ' criteria. The returned Cd@nm@na triple is stored as the code,
                    ' NM_TIPOLOGRADOURO from position 1 and DS_TIPOLOGRADOURO from position 2. The
                    ' field text itself is not rewritten.
                    vRetorno = zzzValidaDescricao(Trim(mskCampo(Index).Text), "TipoLOgradouro", "naTipoLogradouro", "CdTipoLogradouro@nmTipoLogradouro@naTipoLogradouro", "", "", "", False)
                    If vRetorno = "" Then
                        supSMsgBox("Tipo de Logradouro inválido.", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("CD_TIPOLOGRADOURO").AsInteger = vTexto(0)
                        glfPessoaDadosEdicao.FieldByName("DS_TIPOLOGRADOURO").AsString = vTexto(2)
                        glfPessoaDadosEdicao.FieldByName("NM_TIPOLOGRADOURO").AsString = vTexto(1)
                    End If

                Case "NM_BAIRRO"

                    ' An empty district entry resets only the flags. CD_BAIRRO and NM_BAIRRO are
                    ' not cleared.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The district criteria is built from the country, state and municipality
                    ' codes already in the record, so the municipality must be resolved before the
                    ' district. While CdMunicipio is still 0 the filter searches districts of
                    ' municipality 0. The typed name is upper-cased and passed through
                    ' supDuplicaAspas, as in the municipality criteria.
                    vCriterio = " WHERE cdPais=" & CStr(glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger) & " AND cdUF = " & CStr(glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger) & " AND cdMunicipio = " & CStr(glfPessoaDadosEdicao.FieldByName("CdMunicipio").AsInteger) & " AND UPPER(nmBairro) = """ & supDuplicaAspas(UCase(Trim(mskCampo(Index).Text))) & """"
                    ' This is the only lookup in the routine that passes glfUser. A match returns
                    ' cdBairro@nmBairro, which fills CD_BAIRRO and NM_BAIRRO and replaces the
                    ' field text with the stored name.
                    vRetorno = zzzValidaDescricao(Trim(mskCampo(Index).Text), "Bairro", "nmBairro", "cdBairro@nmBairro", vCriterio, "", glfUser, False)
                    If vRetorno = "" Then
                        supSMsgBox("Bairro não cadastrado.", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("CD_BAIRRO").AsInteger = vTexto(0)
                        glfPessoaDadosEdicao.FieldByName("NM_BAIRRO").AsString = vTexto(1)
                        mskCampo(Index).Text = vTexto(1)
                    End If

                Case "EMail"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' Only the format of the trimmed text is checked. This branch does not copy
                    ' the address into the record.
                    If Not supValidaEmail(Trim(mskCampo(Index).Text)) Then
                        supSMsgBox("E-Mail Comercial inválido.", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                    End If

                Case "EmailPessoal"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' Same format-only check as the commercial address, with its own message.
                    ' Nothing is written to the record.
                    If Not supValidaEmail(Trim(mskCampo(Index).Text)) Then
                        supSMsgBox("E-Mail Pessoal inválido.", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                    End If

                Case "SgEstadoCarteira"

                    ' Blanking the work-card state clears both CdPaisCarteira and
                    ' SgEstadoCarteira, so no country stays recorded without a state.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("CdPaisCarteira").AsInteger = 0
                        glfPessoaDadosEdicao.FieldByName("SgEstadoCarteira").AsString = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' Reuses the UF lookup, but only the country code (position 2) and the state
                    ' text (position 1) are kept for the work card. The state code at position 0
                    ' is not stored.
                    vRetorno = zzzConsultaUF(Trim(mskCampo(Index).Text))
                    If InStr(vRetorno, "@") = 0 Then
                        supSMsgBox(vRetorno, 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("CdPaisCarteira").AsInteger = vTexto(2)
                        glfPessoaDadosEdicao.FieldByName("SgEstadoCarteira").AsString = vTexto(1)
                        mskCampo(Index).Text = vTexto(1)
                    End If

                Case "SgEstadoIdentidade"

                    ' Blanking the identity-card state clears both its country code and its state
                    ' text, matching the work-card branch.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("CdPaisIdentidade").AsInteger = 0
                        glfPessoaDadosEdicao.FieldByName("SgEstadoIdentidade").AsString = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' Same reduced use of the UF result as the work card: CdPaisIdentidade comes
                    ' from position 2 and SgEstadoIdentidade from position 1.
                    vRetorno = zzzConsultaUF(Trim(mskCampo(Index).Text))
                    If InStr(vRetorno, "@") = 0 Then
                        supSMsgBox(vRetorno, 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("CdPaisIdentidade").AsInteger = vTexto(2)
                        glfPessoaDadosEdicao.FieldByName("SgEstadoIdentidade").AsString = vTexto(1)
                        mskCampo(Index).Text = vTexto(1)
                    End If

                Case "DtExpedicaoCartProf"

                    ' The date branches accept an empty entry without any check. Like every date
                    ' branch below, this one only checks the date and never writes it into
                    ' glfPessoaDadosEdicao.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' ValidaData checks the masked text first. When it fails, this branch records
                    ' the tag and returns focus without showing a message of its own.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    ' IsDate6 then rejects text that gets past ValidaData but is not a real
                    ' calendar date.
                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    ' Both dates are formatted as YYYYMMDD text, so a plain string comparison
                    ' orders them by date; for example "19990301" < "20000115". The birth date is
                    ' read from glfPessoaDadosPessoa, a different record from the one being
                    ' edited.
                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Expedição da CTPS menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "NrPis"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' supValidaPis receives the text untrimmed, while most other branches trim
                    ' before checking.
                    If Not supValidaPis(mskCampo(Index).Text) Then
                        supSMsgBox("Número do PIS inválido.", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "DtCadastroPisPasep"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' Same three-step date check as the work-card issue date: mask with
                    ' ValidaData, calendar with IsDate6, then not before the birth date.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    ' Only the birth date bounds this date; no other field on the form is
                    ' compared.
                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Cadastramento do PIS menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "DtExpedicaoIdentidade"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' Identity-card issue date: same checks, in the same order, as the other dates
                    ' bounded only by the birth date.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Expedição da Carteira de Identidade menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "NrTituloEleitoral"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' ValidaTituloEleitor is called with False as its second argument, and a False
                    ' result rejects the number.
                    If Not ValidaTituloEleitor(mskCampo(Index).Text, False) Then
                        supSMsgBox("Número do Título de Eleitor inválido.", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "dtEmissaoEleitoral"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The voter-card issue date gets the same mask, calendar and birth-date checks
                    ' as the other document dates.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Emissão do Título Eleitoral menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If


                    glfValidando = False
                    glfValidandoTag = ""


                Case "SG_UF_ELEITOR"
                    ' Clearing the voter-card state resets all three voter-card codes, including
                    ' the city, and empties the voter-municipality field, so no city stays
                    ' recorded without its state.
                    If Trim(mskCampo(Index).Text) = "" Then

                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("cdPaisCartEleitor").AsInteger = 0
                        glfPessoaDadosEdicao.FieldByName("cdUFCartEleitor").AsInteger = 0
                        glfPessoaDadosEdicao.FieldByName("cdCidadeEleitoral").AsInteger = 0
                        Call zzzCampoPorTagLimpaConteudo("NM_MUNICIPIO_ELEITOR")
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' Choosing a state sets only the voter country (position 2) and state
                    ' (position 0) codes. cdCidadeEleitoral keeps its current value, even if it
                    ' belongs to a different state.
                    vRetorno = zzzConsultaUF(Trim(mskCampo(Index).Text))
                    If InStr(vRetorno, "@") = 0 Then
                        supSMsgBox(vRetorno, 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("cdPaisCartEleitor").AsInteger = vTexto(2)
                        glfPessoaDadosEdicao.FieldByName("cdUFCartEleitor").AsInteger = vTexto(0)
                        mskCampo(Index).Text = vTexto(1)
                    End If

                Case "NM_MUNICIPIO_ELEITOR"

                    ' Clearing the voter municipality resets the same three codes and empties the
                    ' voter-state field. The two fields therefore always clear together, whichever
                    ' is blanked.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("cdCidadeEleitoral").AsInteger = 0
                        glfPessoaDadosEdicao.FieldByName("cdPaisCartEleitor").AsInteger = 0
                        glfPessoaDadosEdicao.FieldByName("cdUFCartEleitor").AsInteger = 0
                        Call zzzCampoPorTagLimpaConteudo("SG_UF_ELEITOR")
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False

                        Exit Sub
                    End If

                    ' A resolved municipality sets the city, country and state codes from parts 0,
                    ' 4 and 2 of the six-part result, and writes the state text from part 3 into
                    ' the voter-state field.
                    vRetorno = zzzConsultaMunicipio(Trim(mskCampo(Index).Text))
                    If InStr(vRetorno, "@") = 0 Then
                        supSMsgBox(vRetorno, 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("cdCidadeEleitoral").AsInteger = vTexto(0)
                        glfPessoaDadosEdicao.FieldByName("cdPaisCartEleitor").AsInteger = vTexto(4)
                        glfPessoaDadosEdicao.FieldByName("cdUFCartEleitor").AsInteger = vTexto(2)
                        mskCampo(Index).Text = vTexto(1)
                        Call zzzCampoPorTagAtualizaConteudo("SG_UF_ELEITOR", vTexto(3))
                    End If

                Case "SG_UF_RESERVISTA"
                    ' The reservist-certificate state and municipality follow the same pairing as
                    ' the voter card: blanking this field resets the three reservist codes and
                    ' empties the reservist-municipality field.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("cdPaisCartReservista").AsInteger = 0
                        glfPessoaDadosEdicao.FieldByName("cdUFCartReservista").AsInteger = 0
                        glfPessoaDadosEdicao.FieldByName("cdCidadeCartReservista").AsInteger = 0
                        Call zzzCampoPorTagLimpaConteudo("NM_MUNICIPIO_RESERVISTA")
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' Only the reservist country and state codes are set from the UF result.
                    ' cdCidadeCartReservista is left as it was.
                    vRetorno = zzzConsultaUF(Trim(mskCampo(Index).Text))
                    If InStr(vRetorno, "@") = 0 Then
                        supSMsgBox(vRetorno, 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("cdPaisCartReservista").AsInteger = vTexto(2)
                        glfPessoaDadosEdicao.FieldByName("cdUFCartReservista").AsInteger = vTexto(0)
                        mskCampo(Index).Text = vTexto(1)
                    End If

                Case "NM_MUNICIPIO_RESERVISTA"

                    ' Blanking the reservist municipality clears the three codes and the
                    ' reservist-state field, mirroring the state branch above.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("cdPaisCartReservista").AsInteger = 0
                        glfPessoaDadosEdicao.FieldByName("cdUFCartReservista").AsInteger = 0
                        glfPessoaDadosEdicao.FieldByName("cdCidadeCartReservista").AsInteger = 0
                        Call zzzCampoPorTagLimpaConteudo("SG_UF_RESERVISTA")
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False

                        Exit Sub
                    End If

                    ' From the six-part municipality result, country comes from 4, state from 2
                    ' and city from 0, and the state text from part 3 is pushed into the
                    ' reservist-state field.
                    vRetorno = zzzConsultaMunicipio(Trim(mskCampo(Index).Text))
                    If InStr(vRetorno, "@") = 0 Then
                        supSMsgBox(vRetorno, 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("cdPaisCartReservista").AsInteger = vTexto(4)
                        glfPessoaDadosEdicao.FieldByName("cdUFCartReservista").AsInteger = vTexto(2)
                        glfPessoaDadosEdicao.FieldByName("cdCidadeCartReservista").AsInteger = vTexto(0)
                        mskCampo(Index).Text = vTexto(1)
                        Call zzzCampoPorTagAtualizaConteudo("SG_UF_RESERVISTA", vTexto(3))
                    End If

                Case "dtEmissaoCartreservista"
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The reservist-certificate issue date is checked for mask, calendar and birth
                    ' date only.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Emissão do Certificado de Reservista menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "dtEmissaoCartHabilitacao"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The licence issue date passes the usual three checks before it is compared
                    ' with the expiry date.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Emissão da Carteira de Habilitação menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    ' The expiry field's current text is copied into the global glbParametro and
                    ' compared only when it is a valid date, so either of the two dates can be
                    ' filled first. With issue 20200510 and expiry 20190101, "20190101" <
                    ' "20200510" holds, so the issue date is rejected.
                    glbParametro = zzzConteudoCampoPorTag("DtValidadeHabilitacao")
                    If IsDate6(glbParametro) Then
                        If Format6(glbParametro, "YYYYMMDD", 0, 0) < Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) Then
                            supSMsgBox("Data de Emissão da Carteira de Habilitação maior que a Data de Validade.", 48)
                            glfValidando = True
                            glfValidandoTag = mskCampo(Index).Tag
                            supVoltaCampo(mskCampo(Index))
                            Exit Sub
                        End If
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "DtValidadeHabilitacao"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The licence expiry date gets the same mask, calendar and birth-date checks
                    ' as the issue date.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Validade da Carteira de Habilitação menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    ' This is the mirror of the issue-date rule, so the pair is checked whichever
                    ' field is left last. With issue 20200510 and expiry 20250510, "20200510" >
                    ' "20250510" is false, so the expiry date is accepted.
                    glbParametro = zzzConteudoCampoPorTag("dtEmissaoCartHabilitacao")
                    If IsDate6(glbParametro) Then
                        If Format6(glbParametro, "YYYYMMDD", 0, 0) > Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) Then
                            supSMsgBox("Data de Validade da Carteira de Habilitação menor que a Data de Emissão.", 48)
                            glfValidando = True
                            glfValidandoTag = mskCampo(Index).Tag
                            supVoltaCampo(mskCampo(Index))
                            Exit Sub
                        End If
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "DT_CONCLUSAO_INSTRUCAO"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The education completion date is bounded only by the birth date.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Conclusão menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub

                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "DS_GRAUINSTRUCAO"

                    ' Blanking the education grade also resets the course code and description and
                    ' empties the course field, so no course stays recorded without a grade.
                    ' CD_GRAUINSTRUCAO is reset through AsString as "0".
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("CD_GRAUINSTRUCAO").AsString = "0"
                        glfPessoaDadosEdicao.FieldByName("DS_GRAUINSTRUCAO").AsString = ""
                        glfPessoaDadosEdicao.FieldByName("CD_CURSOINSTRUCAO").AsInteger = 0
                        glfPessoaDadosEdicao.FieldByName("DS_CURSOINSTRUCAO").AsString = ""
                        Call zzzCampoPorTagLimpaConteudo("DS_CURSOINSTRUCAO")
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The grade lookup uses the same message-or-pair rule. On success the code is
                    ' stored as text and the description both in the record and in the field. A
                    ' course already chosen is left in place.
                    vRetorno = zzzConsultaGrauDeInstrucao(Trim(mskCampo(Index).Text))
                    If InStr(vRetorno, "@") = 0 Then
                        supSMsgBox(vRetorno, 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        mskCampo(Index).Text = vTexto(1)
                        glfPessoaDadosEdicao.FieldByName("CD_GRAUINSTRUCAO").AsString = vTexto(0)
                        glfPessoaDadosEdicao.FieldByName("DS_GRAUINSTRUCAO").AsString = vTexto(1)
                    End If


                Case "DS_CURSOINSTRUCAO"

                    ' Blanking the course resets only the course code to 0 and its description;
                    ' the grade is kept.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("CD_CURSOINSTRUCAO").AsInteger = 0
                        glfPessoaDadosEdicao.FieldByName("DS_CURSOINSTRUCAO").AsString = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The course lookup follows the same message-or-pair rule. The code from
                    ' position 0 is stored as an integer and the description from position 1 is
                    ' shown and stored.
                    vRetorno = zzzConsultaCursoDeInstrucao(Trim(mskCampo(Index).Text))
                    If InStr(vRetorno, "@") = 0 Then
                        supSMsgBox(vRetorno, 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        mskCampo(Index).Text = vTexto(1)
                        glfPessoaDadosEdicao.FieldByName("CD_CURSOINSTRUCAO").AsInteger = vTexto(0)
                        glfPessoaDadosEdicao.FieldByName("DS_CURSOINSTRUCAO").AsString = vTexto(1)
                    End If

                Case "inCertidao"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' Only NASCIMENTO or CASAMENTO are accepted, in any case, and they are stored
                    ' as typed in inCertidao.
                    If UCase(mskCampo(Index).Text) = "NASCIMENTO" Or UCase(mskCampo(Index).Text) = "CASAMENTO" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("inCertidao").AsString = mskCampo(Index).Text
                    Else
                        supSMsgBox("Tipo de Certidão inválida.", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    End If

                Case "dtRegistro"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' This branch marks itself as the pending failure before any check. An early
                    ' return after a failing ValidaData therefore still leaves glfValidando set
                    ' with this field's tag. The flags are cleared only at the end, when every
                    ' check passes.
                    glfValidandoTag = mskCampo(Index).Tag
                    glfValidando = True

                    If Not ValidaData(mskCampo(Index)) Then
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    ' The certificate registration date must not be earlier than the birth date,
                    ' compared as YYYYMMDD text.
                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Entrada da Certidão menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "DS_CIDADE_NASCIMENTO"

                    ' Blanking the birth city resets the country code, the state text and both
                    ' city-code columns together.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("CdPaisNascimento").AsInteger = 0
                        glfPessoaDadosEdicao.FieldByName("SgEstadoNascimento").AsString = ""
                        glfPessoaDadosEdicao.FieldByName("CdCidadeNascimento").AsInteger = 0
                        glfPessoaDadosEdicao.FieldByName("CD_CIDADE_NASCIMENTO").AsInteger = 0
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' From the six-part municipality result, the country code (4), the state text
                    ' (3) and the city code (0) are stored. The city code is written to
                    ' CdCidadeNascimento and CD_CIDADE_NASCIMENTO alike, and the field shows the
                    ' name from part 1.
                    vRetorno = zzzConsultaMunicipio(Trim(mskCampo(Index).Text))
                    If InStr(vRetorno, "@") = 0 Then
                        supSMsgBox(vRetorno, 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("CdPaisNascimento").AsInteger = vTexto(4)
                        glfPessoaDadosEdicao.FieldByName("SgEstadoNascimento").AsString = vTexto(3)
                        glfPessoaDadosEdicao.FieldByName("CdCidadeNascimento").AsInteger = vTexto(0)
                        glfPessoaDadosEdicao.FieldByName("CD_CIDADE_NASCIMENTO").AsInteger = vTexto(0)
                        mskCampo(Index).Text = vTexto(1)
                    End If


                Case "TpSexo"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' M or F are accepted in any letter case; any other text keeps focus on the
                    ' field.
                    If UCase(mskCampo(Index).Text) = "M" Or UCase(mskCampo(Index).Text) = "F" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("TpSexo").AsString = If(IsNull(glbItemSelect), "", glbItemSelect)
                    Else
                        supSMsgBox("Sexo inválido.", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    End If

                Case "DS_RACA_COR"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' Six values are accepted after UCase, including the accented INDÍGENA and NÃO
                    ' INFORMADO. UCase turns í into Í and ã into Ã, so lower-case entries with
                    ' accents match, but entries typed without the accents do not. The stored code
                    ' comes from zzzConsultaRacaCor, called with the text as typed.
                    If UCase(mskCampo(Index).Text) = "AMARELA" Or UCase(mskCampo(Index).Text) = "BRANCA" Or UCase(mskCampo(Index).Text) = "INDÍGENA" Or UCase(mskCampo(Index).Text) = "PARDA" Or UCase(mskCampo(Index).Text) = "NEGRA" Or UCase(mskCampo(Index).Text) = "NÃO INFORMADO" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("cdRacaCor").AsString = zzzConsultaRacaCor(mskCampo(Index).Text)
                    Else
                        supSMsgBox("Raça/Cor inválida.", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    End If


                Case "DS_DEFICIENTE"
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' Only NÃO or SIM are accepted, in any case.
                    If UCase(mskCampo(Index).Text) = "NÃO" Or UCase(mskCampo(Index).Text) = "SIM" Then
                        glfValidando = False
                        glfValidandoTag = ""

                        ' The If expression yields 1 for SIM and 2 for NÃO, and assigning it
                        ' through AsString stores "1" or "2".
                        glfPessoaDadosEdicao.FieldByName("cdDeficiente").AsString = If(UCase(mskCampo(Index).Text) = "SIM", 1, 2)
                        ' NÃO empties and disables the deficiency-type and observation fields. SIM
                        ' enables them and moves focus to the type field, so it is filled next.
                        If UCase(mskCampo(Index).Text) = "NÃO" Then
                            zzzCampoPorTagLimpaConteudo("DS_TIPO_DEFICIENCIA")
                            zzzCampoPorTagLimpaConteudo("dsObservacaoDeficiencia")
                            zzzCampoPorTagDesabilita("DS_TIPO_DEFICIENCIA")
                            zzzCampoPorTagDesabilita("dsObservacaoDeficiencia")
                        Else
                            zzzCampoPorTagHabilita("DS_TIPO_DEFICIENCIA")
                            zzzCampoPorTagHabilita("dsObservacaoDeficiencia")
                            supVoltaCampo(mskCampo(zzzCampoPorTagIndex("DS_TIPO_DEFICIENCIA")))
                        End If
                    Else
                        supSMsgBox("Opção inválida.", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    End If


                Case "DS_TIPO_DEFICIENCIA"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' Eight types are accepted after UCase, with the accented FÍSICO matched the
                    ' same way as in the race/colour check. The stored cdTipoDeficiencia comes
                    ' from zzzConsultaTipoDeficiencia, called with the text as typed.
                    If UCase(mskCampo(Index).Text) = "VISUAL" Or UCase(mskCampo(Index).Text) = "AUDITIVO" Or UCase(mskCampo(Index).Text) = "FÍSICO" Or UCase(mskCampo(Index).Text) = "MENTAL" Or UCase(mskCampo(Index).Text) = "OUTROS" Or UCase(mskCampo(Index).Text) = "REABILITADO" Or UCase(mskCampo(Index).Text) = "MOBILIDADE REDUZIDA" Or UCase(mskCampo(Index).Text) = "INTELECTUAL" Then
                        glfValidando = False
                        glfValidandoTag = ""

                        glfPessoaDadosEdicao.FieldByName("cdTipoDeficiencia").AsString = zzzConsultaTipoDeficiencia(mskCampo(Index).Text)

                    Else
                        supSMsgBox("Tipo de deficiência inválida.", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    End If

                Case "TpVistoEstrangeiro"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' A complete SELECT is built on eSocial_CampoItem, limited to items of the
                    ' eSocial_Campo row named classTrabEstrang. Single quotes in the entry are
                    ' doubled, so O'X becomes O''X inside the literal. The untrimmed text goes
                    ' into the SQL, while the trimmed text is the search value.
                    vCampo = "SELECT CD_ITEM FROM eSocial_CampoItem WHERE ID_CAMPO = (SELECT ID FROM eSocial_Campo WHERE NM_CAMPO = 'classTrabEstrang') AND CD_ITEM = '" & Replace(mskCampo(Index).Text, "'", "''") & "'"
                    ' The statement goes in the sixth argument of zzzValidaDescricao, with no
                    ' criteria in the fifth. The result has a single column, so position 0 is the
                    ' item code, which is stored as an integer and written back into the field.
                    vRetorno = zzzValidaDescricao(Trim(mskCampo(Index).Text), "eSocial_CampoItem", "CD_ITEM", "CD_ITEM", "", vCampo, "", False)
                    If vRetorno = "" Then
                        supSMsgBox("Tipo de Visto não cadastrado.", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("TpVistoEstrangeiro").AsInteger = vTexto(0)
                        mskCampo(Index).Text = vTexto(0)
                    End If

                Case "CdUFCNH"

                    ' An empty licence-state entry resets CdUFCNH to 0.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("CdUFCNH").AsInteger = 0
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' On success, both CdUFCNH and the field receive position 1 of the UF result.
                    vRetorno = zzzConsultaUF(Trim(mskCampo(Index).Text))
                    If InStr(vRetorno, "@") = 0 Then
                        supSMsgBox(vRetorno, 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("CdUFCNH").AsString = vTexto(1)
                        mskCampo(Index).Text = vTexto(1)
                    End If

                Case "DS_NACIONALIDADE"

                    ' Blanking nationality resets cdNacionalidade to 0, as blanking marital status
                    ' does for its code.
                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        glfPessoaDadosEdicao.FieldByName("cdNacionalidade").Value = 0
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' zzzConsultaNacionalidade follows the message-or-pair rule. The code from
                    ' position 0 goes into cdNacionalidade and the description from position 1
                    ' replaces the field text.
                    vRetorno = zzzConsultaNacionalidade(Trim(mskCampo(Index).Text))
                    If InStr(vRetorno, "@") = 0 Then
                        supSMsgBox(vRetorno, 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                    Else
                        glfValidando = False
                        glfValidandoTag = ""
                        vTexto = Split6(vRetorno, "@", -1, CompareMethod.Binary)
                        glfPessoaDadosEdicao.FieldByName("cdNacionalidade").Value = vTexto(0)
                        mskCampo(Index).Text = vTexto(1)
                    End If


                Case "DtPrimeiraCNH"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The first-licence date passes the usual mask, calendar and birth-date checks
                    ' before the two licence comparisons.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data da primeira CNH menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    ' The first-licence date must not be after the current licence's issue date,
                    ' nor after its expiry date. Each comparison runs only when that field holds a
                    ' valid date. For example, first 20150101 with issue 20200510 passes, because
                    ' "20200510" < "20150101" is false.
                    glbParametro = zzzConteudoCampoPorTag("dtEmissaoCartHabilitacao")
                    If IsDate6(glbParametro) Then
                        If Format6(glbParametro, "YYYYMMDD", 0, 0) < Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) Then
                            supSMsgBox("Data da primeira CNH maior que a Data de Emissão da CNH.", 48)
                            glfValidando = True
                            glfValidandoTag = mskCampo(Index).Tag
                            supVoltaCampo(mskCampo(Index))
                            Exit Sub
                        End If
                    End If

                    glbParametro = zzzConteudoCampoPorTag("DtValidadeHabilitacao")
                    If IsDate6(glbParametro) Then
                        If Format6(glbParametro, "YYYYMMDD", 0, 0) < Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) Then
                            supSMsgBox("Data da primeira CNH maior que a Data de Validade da CNH.", 48)
                            glfValidando = True
                            glfValidandoTag = mskCampo(Index).Tag
                            supVoltaCampo(mskCampo(Index))
                            Exit Sub
                        End If
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "DtExpedicaoOC"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The professional-body card issue date is checked first against the birth
                    ' date, then against its own expiry date.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Emissão da Ordem de Classe menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    ' The issue date is rejected when the expiry field holds an earlier valid
                    ' date; an empty or invalid expiry skips this check.
                    glbParametro = zzzConteudoCampoPorTag("DtValidadeOC")
                    If IsDate6(glbParametro) Then
                        If Format6(glbParametro, "YYYYMMDD", 0, 0) < Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) Then
                            supSMsgBox("Data de Emissão da Ordem de Classe maior que a Data de Validade da Ordem de Classe.", 48)
                            glfValidando = True
                            glfValidandoTag = mskCampo(Index).Tag
                            supVoltaCampo(mskCampo(Index))
                            Exit Sub
                        End If
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "DtValidadeOC"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The card expiry date goes through the same checks and is then compared the
                    ' other way round with the issue date.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Validade da Ordem de Classe menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    ' The expiry date is rejected when the issue field holds a later valid date.
                    ' Together with the issue-date branch, this keeps the pair ordered whichever
                    ' is entered last.
                    glbParametro = zzzConteudoCampoPorTag("DtExpedicaoOC")
                    If IsDate6(glbParametro) Then
                        If Format6(glbParametro, "YYYYMMDD", 0, 0) > Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) Then
                            supSMsgBox("Data de Validade da Ordem de Classe menor que a Data de Emissão da Ordem de Classe.", 48)
                            glfValidando = True
                            glfValidandoTag = mskCampo(Index).Tag
                            supVoltaCampo(mskCampo(Index))
                            Exit Sub
                        End If
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "dtAnoChegada"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The arrival date is bounded only by the birth date. Only its IsDate6 message
                    ' differs from the other dates.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data de Chegada inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Chegada menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If


                    glfValidando = False
                    glfValidandoTag = ""

                Case "DtExpedicaoRNE"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The foreign-ID issue date is paired with DtValidadeIdentEstrang, not with a
                    ' field named after the RNE.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Emissão da RNE menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    ' The issue date must not be later than a valid foreign-ID expiry date already
                    ' on the form.
                    glbParametro = zzzConteudoCampoPorTag("DtValidadeIdentEstrang")
                    If IsDate6(glbParametro) Then
                        If Format6(glbParametro, "YYYYMMDD", 0, 0) < Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) Then
                            supSMsgBox("Data de Emissão da RNE maior que a Data de Validade da RNE.", 48)
                            glfValidando = True
                            glfValidandoTag = mskCampo(Index).Tag
                            supVoltaCampo(mskCampo(Index))
                            Exit Sub
                        End If
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "DtValidadeIdentEstrang"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The foreign-ID expiry date gets the usual checks and is then compared with
                    ' DtExpedicaoRNE.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Validade da Identidade de Estrangeiro menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    ' This is the mirror of the RNE issue-date rule: the expiry date is rejected
                    ' when the issue field holds a later valid date.
                    glbParametro = zzzConteudoCampoPorTag("DtExpedicaoRNE")
                    If IsDate6(glbParametro) Then
                        If Format6(glbParametro, "YYYYMMDD", 0, 0) > Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) Then
                            supSMsgBox("Data de Validade menor que a Data de Emissão.", 48)
                            glfValidando = True
                            glfValidandoTag = mskCampo(Index).Tag
                            supVoltaCampo(mskCampo(Index))
                            Exit Sub
                        End If
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "DtExpedCartProfEstrang"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The foreign professional-card issue date is paired with
                    ' DtValidadeCartProfEstrang, using the same ordering rule as the other
                    ' issue/expiry pairs.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Expedição da Carteira Profissional de Estrangeiro menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    ' The issue date is rejected when the expiry field holds an earlier valid
                    ' date.
                    glbParametro = zzzConteudoCampoPorTag("DtValidadeCartProfEstrang")
                    If IsDate6(glbParametro) Then
                        If Format6(glbParametro, "YYYYMMDD", 0, 0) < Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) Then
                            supSMsgBox("Data de Expedição maior que a Data de Validade.", 48)
                            glfValidando = True
                            glfValidandoTag = mskCampo(Index).Tag
                            supVoltaCampo(mskCampo(Index))
                            Exit Sub
                        End If
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

                Case "DtValidadeCartProfEstrang"

                    If Trim(mskCampo(Index).Text) = "" Then
                        glfValidando = False
                        glfValidandoTag = ""
                        Exit Sub
                    End If

                    If glfValidando And glfValidandoTag <> mskCampo(Index).Tag Then
                        glfValidando = False
                        Exit Sub
                    End If

                    ' The foreign professional-card expiry date: mask, calendar and birth-date
                    ' checks, then the comparison with the issue date.
                    If Not ValidaData(mskCampo(Index)) Then
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Not IsDate6(mskCampo(Index).Text) Then
                        supSMsgBox("Data inválida " & mskCampo(Index).Text & ".", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    If Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) < Format6(glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString, "YYYYMMDD", 0, 0) Then
                        supSMsgBox("Data de Validade da Carteira Profissional de Estrangeiro menor que a Data de Nascimento (" & glfPessoaDadosPessoa.FieldByName("dtNascimento").AsString & ").", 48)
                        glfValidando = True
                        glfValidandoTag = mskCampo(Index).Tag
                        supVoltaCampo(mskCampo(Index))
                        Exit Sub
                    End If

                    ' The expiry date is rejected when the issue field holds a later valid date.
                    ' The message is the same text as in the issue-date branch.
                    glbParametro = zzzConteudoCampoPorTag("DtExpedCartProfEstrang")
                    If IsDate6(glbParametro) Then
                        If Format6(glbParametro, "YYYYMMDD", 0, 0) > Format6(mskCampo(Index).Text, "YYYYMMDD", 0, 0) Then
                            supSMsgBox("Data de Expedição maior que a Data de Validade.", 48)
                            glfValidando = True
                            glfValidandoTag = mskCampo(Index).Tag
                            supVoltaCampo(mskCampo(Index))
                            Exit Sub
                        End If
                    End If

                    glfValidando = False
                    glfValidandoTag = ""

            End Select

        Catch ex As Exception
            ' Any exception in a branch ends here and is passed to supTrataErro with the VB Err
            ' object. Examples are a lookup result with fewer @-separated parts than the index
            ' read, or a part that will not convert to an integer field. The flags keep the values
            ' they had when the exception occurred.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
