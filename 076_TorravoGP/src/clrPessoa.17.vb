' Holds field-level event handlers for the person form controller, covering four city-code fields
' (address, birth, military reservist certificate and voter title) and several plain text and
' e-mail fields. The Enter handlers fill in a default country and UF from the company record
' snpEmpresa and save the previous values. The KeyPress handlers let only digits and backspace
' through. The city Leave handlers validate the field, call ConsultaCidade, read the found city
' back through successive supRetiraRetorno calls, and then call ProcuraUF or ProcuraPais to build
' the description text. The handlers share glbItemSelect and glbSQL, and every handler sends
' exceptions to supTrataErro.
Imports GP.DAO
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio
Imports SUControls

Partial Public Class clrPessoa
    Inherits SUControlador


    ''' <summary>
    ''' When the address country is still zero, it is taken from the company record, and the address
    ''' UF is taken only when the company UF is positive. The address country, address UF and this
    ''' field's city code are then saved in the *Ant fields so the Leave handler can tell whether
    ''' anything changed.
    ''' </summary>
    Public Sub txtCdCidadeCartReservista_Enter()
        Try

            If loccdPaisLogradouro = 0 Then
                loccdPaisLogradouro = snpEmpresa("cdPais").Value
            End If
            If loccdUFLogradouro = 0 And snpEmpresa("cdUF").Value > 0 Then
                loccdUFLogradouro = snpEmpresa("cdUF").Value
            End If

            loccdPaisAnt = loccdPaisLogradouro
            loccdUFAnt = loccdUFLogradouro
            ' Val turns the text into a number, so an empty box saves 0 and "3550" saves 3550.
            loccdCidadeAnt = Val(txtCdCidadeCartReservista.Text)


            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub

        End Try
    End Sub
    ''' <summary>
    ''' Only backspace (8) and the digit codes 48 to 57 pass through. Any other key is dropped by
    ''' setting the ByRef KeyAscii to 0, so typing "A" (65) inserts nothing.
    ''' </summary>
    Public Sub txtCdCidadeCartReservista_KeyPress(ByRef KeyAscii As Short)
        Try

            Select Case KeyAscii

                ' An empty Case arm leaves the key code unchanged, which means the key is
                ' accepted.
                Case 8
                Case 48 To 57

                Case Else
                    KeyAscii = 0
            End Select


            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub
    Public Sub txtCdCidadeCartReservista_Leave()
        Try




            ' Leaving the field toward the tab strip skips all checks, so the user can switch tabs
            ' without being sent back to this field.
            If Me.Form.ActiveControl6 Is picTabs Then Exit Sub
            If supValidaCampo(txtCdCidadeCartReservista) = False Then Exit Sub

            If txtCdCidadeCartReservista.Required = True Then
                If supCampoPreenchido(txtCdCidadeCartReservista) = False Then Exit Sub
            End If

            ' The lookup is skipped when the address country, the address UF and this city code
            ' all equal the values saved on Enter. For example, entering with 3550 and leaving
            ' with 3550 runs no query.
            If loccdPaisAnt = loccdPaisLogradouro And loccdUFAnt = loccdUFLogradouro And loccdCidadeAnt = Val(txtCdCidadeCartReservista.Text) Then Exit Sub

            ' Both descriptions are cleared first, so a failed lookup does not leave a stale city
            ' name on screen.
            txtCdCidadeLogradouro.Description = ""
            txtCdCidadeCartReservista.Description = ""

            If txtCdCidadeCartReservista.Text <> "" Then

                ' An empty result from ConsultaCidade means the city was not found. Any other
                ' result means its parts can now be read back with supRetiraRetorno.
                glbItemSelect = ConsultaCidade(txtCdCidadeCartReservista.Text)

                If glbItemSelect = "" Then
                    ' The record named "PESSOA PADRÃO" is left alone: no message is shown and the
                    ' field is not refocused.
                    If txtnmPessoa.Text = "PESSOA PADRÃO" Then
                        Exit Sub
                    End If
                    supSMsgBox("Cidade não cadastrada.", vbExclamation)
                    supVoltaCampo(txtCdCidadeCartReservista)
                Else
                    ' Successive supRetiraRetorno calls are read as city code, city name, UF code
                    ' and country code, so these four calls must stay in this order.
                    Me.txtCdCidadeCartReservista.Text = supRetiraRetorno()
                    txtCdCidadeCartReservista.Description = supRetiraRetorno()

                    loccdUFCartReservista = Val(supRetiraRetorno())
                    loccdPaisCartReservista = Val(supRetiraRetorno()) 'Pais

                    ' The first part returned after ProcuraUF is appended after a slash, for
                    ' example "Campinas" becomes "Campinas/" plus that part.
                    glbItemSelect = ProcuraUF(loccdPaisCartReservista, loccdUFCartReservista)
                    glbSQL = supRetiraRetorno()

                    txtCdCidadeCartReservista.Description += "/" + glbSQL

                End If
            Else
                ' When the box is empty, the field is cleared, but the stored reservist UF and
                ' country keep their earlier values.
                txtCdCidadeCartReservista.Clear()
            End If

            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Saves the same snapshot as the reservist handler, but the address Leave handler decides
    ''' whether to look the city up again from the description, not from these saved values.
    ''' </summary>
    Public Sub txtCdCidadeLogradouro_Enter()
        Try


            If loccdPaisLogradouro = 0 Then
                loccdPaisLogradouro = snpEmpresa("cdPais").Value
            End If
            If loccdUFLogradouro = 0 And snpEmpresa("cdUF").Value > 0 Then
                loccdUFLogradouro = snpEmpresa("cdUF").Value
            End If

            loccdPaisAnt = loccdPaisLogradouro
            loccdUFAnt = loccdUFLogradouro
            loccdCidadeAnt = Val(txtCdCidadeLogradouro.Text)


            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub

        End Try
    End Sub
    ''' <summary>
    ''' Same digit-and-backspace filter as the reservist city field.
    ''' </summary>
    Public Sub txtCdCidadeLogradouro_KeyPress(ByRef KeyAscii As Short)
        Try

            Select Case KeyAscii

                Case 8
                Case 48 To 57

                Case Else
                    KeyAscii = 0
            End Select


            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub
    Public Sub txtCdCidadeLogradouro_Leave()
        Try

            Dim rs As VBLibrary.DAORecordset


            If Me.Form.ActiveControl6 Is picTabs Then Exit Sub
            If supValidaCampo(txtCdCidadeLogradouro) = False Then Exit Sub
            If supCampoPreenchido(txtCdCidadeLogradouro) = False Then Exit Sub

            If Me.Form.ActiveControl6 Is picTabs Then Exit Sub
            ' The tab-strip check and the filled check are repeated here. Only the Required branch
            ' depends on the field's setting.
            If txtCdCidadeLogradouro.Required = True Then
                If supCampoPreenchido(txtCdCidadeLogradouro) = False Then Exit Sub
            End If

            ' A positive code that already has a description counts as resolved, so focus jumps to
            ' mskCdLogradouro with no query. To force a new lookup, the description must be empty.
            If Val(txtCdCidadeLogradouro.Text) > 0 And txtCdCidadeLogradouro.Description <> "" Then
                supVoltaCampo(mskCdLogradouro)
                Exit Sub
            End If

            txtCdCidadeLogradouro.Description = ""
            ' The country label is cleared together with the description, so both are rebuilt only
            ' from a successful lookup.
            lblNmPais.Caption = ""

            If txtCdCidadeLogradouro.Text <> "" Then

                ' glbTituloConsulta is reset before ConsultaCidade is called.
                glbTituloConsulta = ""
                glbItemSelect = ConsultaCidade(txtCdCidadeLogradouro.Text)

                ' Both an empty result and 0 count as not found.
                If glbItemSelect = "" Or glbItemSelect = 0 Then
                    If txtnmPessoa.Text = "PESSOA PADRÃO" Then
                        Exit Sub
                    End If
                    ' As a fallback, the Municipio table in glbDataBase is queried by the numeric
                    ' code. If a row exists, focus returns to the field with no message. If no row
                    ' exists, "city not registered" is shown first.
                    glbSQL = "SELECT * FROM Municipio WHERE "
                    glbSQL = glbSQL & "cdMunicipio=" & Val(txtCdCidadeLogradouro.Text)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rs) Then
                        Exit Sub
                    End If
                    If Not rs.EOF Then
                        supVoltaCampo(txtCdCidadeLogradouro)
                    Else

                        supSMsgBox("Cidade não cadastrada.", vbExclamation)
                        supVoltaCampo(txtCdCidadeLogradouro)


                    End If
                    ' The fallback recordset is closed in both branches, but it is never opened
                    ' when supCreateRecordset fails and the handler has already exited.
                    rs.Close()
                Else
                    Me.txtCdCidadeLogradouro.Text = supRetiraRetorno()
                    txtCdCidadeLogradouro.Description = supRetiraRetorno()

                    ' The UF and country found here go into the address fields, which the Enter
                    ' handlers of the reservist and voter-title fields also read as defaults.
                    loccdUFLogradouro = Val(supRetiraRetorno())
                    loccdPaisLogradouro = Val(supRetiraRetorno())

                    ' The label starts with the country name. Of the two parts returned after
                    ' ProcuraUF, only the second is kept, and it is appended after "  -  ".
                    lblNmPais.Caption = ProcuraPais(loccdPaisLogradouro)

                    glbItemSelect = ProcuraUF(loccdPaisLogradouro, loccdUFLogradouro)
                    glbSQL = supRetiraRetorno()

                    glbSQL = supRetiraRetorno()
                    lblNmPais.Caption = lblNmPais.Caption + "  -  " + glbSQL
                End If
            Else
                ' The address UF and country are reset to 0 here, so the next Enter on a city
                ' field fills them in again from the company record.
                txtCdCidadeLogradouro.Clear()
                loccdUFLogradouro = 0
                loccdPaisLogradouro = 0
            End If

            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' No comparison snapshot is used for the birth city. It is checked with a join of Municipio,
    ''' Pais and UnidadeFederacao in the company database, and then the same lookup flow as the
    ''' address field fills the birth UF, the birth country and lblNmPaisNascimento.
    ''' </summary>
    Public Sub txtCdCidadeNascimento_Leave()
        Try

            Dim rs As VBLibrary.DAORecordset

            If supValidaCampo(TxtCdCidadeNascimento) = False Then Exit Sub
            If supCampoPreenchido(TxtCdCidadeNascimento) = False Then Exit Sub

            If Me.Form.ActiveControl6 Is picTabs Then Exit Sub
            If TxtCdCidadeNascimento.Required = True Then
                If supCampoPreenchido(TxtCdCidadeNascimento) = False Then Exit Sub
            End If

            glbSQL = "SELECT Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Pais.sgPais, sgUF, Municipio.cdUF, Municipio.cdPais "
            glbSQL = glbSQL & " FROM Municipio, Pais, UnidadeFederacao "
            glbSQL = glbSQL & " Where Municipio.cdPais = Pais.cdPais"
            glbSQL = glbSQL & " and Municipio.cdUF = UnidadeFederacao.cdUF"
            glbSQL = glbSQL & " and Pais.cdPais = UnidadeFederacao.cdPais "
            ' The code goes through Val before it is joined into the SQL, so only a number reaches
            ' the statement: "12ab" gives 12 and "abc" gives 0.
            glbSQL = glbSQL & " and Municipio.cdMunicipio=" & Val(TxtCdCidadeNascimento.Text)
            glbSQL = glbSQL & " ORDER BY Pais.sgPais, sgUF, Municipio.nmMunicipio"

            ' The shared snpWork recordset receives the result and is not closed in this handler.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If Not snpWork.EOF Then
                ' The handler stops early only when the city exists and its code already equals
                ' locCodMunicipio. In every other case, including no matching row, ConsultaCidade
                ' runs.
                If locCodMunicipio = Val(TxtCdCidadeNascimento.Text) Then Exit Sub
            End If

            glbItemSelect = ConsultaCidade(TxtCdCidadeNascimento.Text)

            ' Not-found handling is the same as in the address handler: the default person is
            ' exempt, then the Municipio table in glbDataBase is checked as a fallback.
            If glbItemSelect = "" Or glbItemSelect = 0 Then
                If txtnmPessoa.Text = "PESSOA PADRÃO" Then
                    Exit Sub
                End If
                glbSQL = "SELECT * FROM Municipio WHERE "
                glbSQL = glbSQL & "cdMunicipio=" & Val(TxtCdCidadeNascimento.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rs) Then
                    Exit Sub
                End If
                If Not rs.EOF Then
                    supVoltaCampo(TxtCdCidadeNascimento)
                Else

                    supSMsgBox("Cidade não cadastrada.", vbExclamation)
                    supVoltaCampo(TxtCdCidadeNascimento)


                End If
                rs.Close()
            Else
                ' The parts are read back in the same fixed order (code, name, UF, country) and
                ' stored in the birth fields.
                Me.TxtCdCidadeNascimento.Text = supRetiraRetorno()
                TxtCdCidadeNascimento.Description = supRetiraRetorno()

                locCdUFNascimento = Val(supRetiraRetorno())
                locCdPaisNascimento = Val(supRetiraRetorno())

                lblNmPaisNascimento.Caption = ProcuraPais(locCdPaisNascimento)

                glbItemSelect = ProcuraUF(locCdPaisNascimento, locCdUFNascimento)
                glbSQL = supRetiraRetorno()

                glbSQL = supRetiraRetorno()
                lblNmPaisNascimento.Caption = lblNmPaisNascimento.Caption + "  -  " + glbSQL
            End If


            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Same defaulting and snapshot as the reservist Enter, still based on the address country and
    ''' UF.
    ''' </summary>
    Public Sub txtCdCidadeTituloEleitoral_Enter()
        Try


            If loccdPaisLogradouro = 0 Then
                loccdPaisLogradouro = snpEmpresa("cdPais").Value
            End If
            If loccdUFLogradouro = 0 And snpEmpresa("cdUF").Value > 0 Then
                loccdUFLogradouro = snpEmpresa("cdUF").Value
            End If

            loccdPaisAnt = loccdPaisLogradouro
            loccdUFAnt = loccdUFLogradouro
            loccdCidadeAnt = Val(txtCdCidadeTituloEleitoral.Text)


            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub

        End Try
    End Sub
    ''' <summary>
    ''' Same digit-and-backspace filter as the other city-code fields.
    ''' </summary>
    Public Sub txtCdCidadeTituloEleitoral_KeyPress(ByRef KeyAscii As Short)
        Try

            Select Case KeyAscii

                Case 8
                Case 48 To 57

                Case Else
                    KeyAscii = 0
            End Select


            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' This handler has no unchanged-value check, so leaving the field with any text always runs
    ''' ConsultaCidade again.
    ''' </summary>
    Public Sub txtCdCidadeTituloEleitoral_Leave()
        Try

            If Me.Form.ActiveControl6 Is picTabs Then Exit Sub
            If supValidaCampo(txtCdCidadeTituloEleitoral) = False Then Exit Sub
            If txtCdCidadeTituloEleitoral.Required = True Then
                If supCampoPreenchido(txtCdCidadeTituloEleitoral) = False Then Exit Sub
            End If

            ' The address description is cleared here. This field's own description is overwritten
            ' only on a successful lookup.
            txtCdCidadeLogradouro.Description = ""
            If txtCdCidadeTituloEleitoral.Text <> "" Then

                glbItemSelect = ConsultaCidade(txtCdCidadeTituloEleitoral.Text)

                If glbItemSelect = "" Then
                    If txtnmPessoa.Text = "PESSOA PADRÃO" Then
                        Exit Sub
                    End If
                    supSMsgBox("Cidade não cadastrada.", vbExclamation)
                    supVoltaCampo(txtCdCidadeTituloEleitoral)
                Else
                    Me.txtCdCidadeTituloEleitoral.Text = supRetiraRetorno()
                    txtCdCidadeTituloEleitoral.Description = supRetiraRetorno()

                    ' The UF and country found here are stored in the voter-title fields and then
                    ' passed to ProcuraUF.
                    loccdUFCartEleitoral = Val(supRetiraRetorno())
                    loccdPaisCartEleitoral = Val(supRetiraRetorno()) 'Pais

                    glbItemSelect = ProcuraUF(loccdPaisCartEleitoral, loccdUFCartEleitoral)
                    glbSQL = supRetiraRetorno()

                    ' As with the reservist field, the first part after ProcuraUF is appended
                    ' after a slash.
                    txtCdCidadeTituloEleitoral.Description += "/" + glbSQL

                End If
            Else
                txtCdCidadeTituloEleitoral.Clear()
            End If

            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' The plain text handlers from here on follow one pattern: they stop if supValidaCampo fails,
    ''' and they check that the field is filled only when it is Required.
    ''' </summary>
    Public Sub txtdsApelido_Leave()
        Try

            If supValidaCampo(txtdsApelido) = False Then Exit Sub
            If txtdsApelido.Required = True Then

                If supCampoPreenchido(txtdsApelido) = False Then Exit Sub

            End If

            Exit Sub
        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' This field is only validated, with no filled check even when it is Required.
    ''' </summary>
    Public Sub txtdsCategoriaHabilitacao_Leave()
        Try

            If supValidaCampo(txtdsCategoriaHabilitacao) = False Then Exit Sub

            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub
    Public Sub txtDsComplLogradouro_Leave()
        Try

            If supValidaCampo(txtDsComplLogradouro) = False Then Exit Sub
            If txtDsComplLogradouro.Required = True Then

                If supCampoPreenchido(txtDsComplLogradouro) = False Then Exit Sub

            End If

            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub

    Public Sub txtdsEndereco_Leave()
        Try

            If supValidaCampo(txtDsEndereco) = False Then Exit Sub
            If txtDsEndereco.Required = True Then
                If supCampoPreenchido(txtDsEndereco) = False Then Exit Sub
            End If


            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub

        End Try
    End Sub
    Public Sub txtEmail_Leave()
        Try


            If supValidaCampo(txtEmail) = False Then Exit Sub
            If txtEmail.Required = True Then
                If supCampoPreenchido(txtEmail) = False Then Exit Sub
            End If

            ' ValidaEmail returning empty means the address is valid. Any non-empty result is
            ' replaced with a fixed commercial e-mail message.
            glbRetorno = ValidaEmail(Trim(txtEmail.Text))
            If glbRetorno = "" Then
                glbRetorno = ""
            Else
                glbRetorno = "E-mail Comercial inválido."
            End If

            If glbRetorno <> "" Then
                ' picTabs is switched to tab 3 before the message is shown, so the field is
                ' visible when focus goes back to it.
                TrocaTab(picTabs, 3)
                supSMsgBox((glbRetorno), vbExclamation)
                supVoltaCampo(txtEmail)
            End If


            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub

    Public Sub txtEmailPessoal_Leave()
        Try


            If supValidaCampo(txtEmailPessoal) = False Then Exit Sub
            If txtEmailPessoal.Required = True Then
                If supCampoPreenchido(txtEmailPessoal) = False Then Exit Sub
            End If

            ' Same check as the commercial e-mail, but any failure produces the personal e-mail
            ' message.
            glbRetorno = ValidaEmail(Trim(txtEmailPessoal.Text))
            If glbRetorno = "" Then
                glbRetorno = ""
            Else
                glbRetorno = "E-mail Pessoal inválido."
            End If

            If glbRetorno <> "" Then
                ' Tab 3 is shown, the message is displayed, and focus returns to the personal
                ' e-mail field.
                TrocaTab(picTabs, 3)
                supSMsgBox((glbRetorno), vbExclamation)
                supVoltaCampo(txtEmailPessoal)
            End If


            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub

    Public Sub txtnmCartorio_Leave()
        Try

            If supValidaCampo(txtnmCartorio) = False Then Exit Sub
            If txtnmCartorio.Required = True Then
                If supCampoPreenchido(txtnmCartorio) = False Then Exit Sub
            End If

            Exit Sub
        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub
    Public Sub txtnmPessoaAbreviado_Leave()
        Try

            If supValidaCampo(txtnmPessoaAbreviado) = False Then Exit Sub
            ' The filled check runs before and regardless of the Required setting, and the
            ' Required branch repeats it.
            If supCampoPreenchido(txtnmPessoaAbreviado) = False Then Exit Sub
            If txtnmPessoaAbreviado.Required = True Then

                If supCampoPreenchido(txtnmPessoaAbreviado) = False Then Exit Sub

            End If

            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub
    Public Sub TxtNmMae_Leave()
        Try


            ' Validates the field, then checks that it is filled only when it is Required.
            If supValidaCampo(TxtNmMae) = False Then Exit Sub
            If TxtNmMae.Required = True Then
                If supCampoPreenchido(TxtNmMae) = False Then Exit Sub
            End If


            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub

    Public Sub TxtNmOrgaoIdentidade_Leave()
        Try


            ' Same validate-then-Required pattern as the other plain text fields.
            If supValidaCampo(TxtNmOrgaoIdentidade) = False Then Exit Sub
            If TxtNmOrgaoIdentidade.Required = True Then
                If supCampoPreenchido(TxtNmOrgaoIdentidade) = False Then Exit Sub
            End If


            Exit Sub

        Catch excp As Exception
            supTrataErro(Err)
            Exit Sub
        End Try
    End Sub

End Class
