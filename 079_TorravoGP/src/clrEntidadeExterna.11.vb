' Handles focus and keystroke events for the entity form's input fields, checking each field when
' the user leaves it and looking codes up in the company database. Leave handlers first call
' supValidaCampo and stop when it returns False. Lookup handlers then query a table through
' supCreateRecordset into a DAO recordset, and either copy the description column into the
' control's Description or show a message and send focus back with supVoltaCampo. The municipality
' handler also fills the country and state caption from ConsultaCidade, ProcuraPais and ProcuraUF.
' Keystroke handlers for numeric fields drop every key except digits and backspace, and phone
' fields lose their mask on Enter and are reformatted on Leave.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEntidadeExterna
    Inherits SULibrary.SUControlador


    Public Sub txtCdMunicipio_Leave()

        Try

            ' A False result from supValidaCampo ends the handler before any lookup, as in every
            ' Leave handler in this class.
            If Not supValidaCampo(txtCdMunicipio) Then
                Exit Sub
            End If

            ' Only a filled code goes on to the query, so an empty field leaves the handler with
            ' no message.
            If Not supCampoPreenchido(txtCdMunicipio) Then
                Exit Sub
            End If

            ' The join returns a row only when the municipality's state belongs to the same
            ' country as the municipality itself.
            glbSQL = "SELECT Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Pais.sgPais, sgUF, Municipio.cdUF, Municipio.cdPais "
            glbSQL = glbSQL & " FROM Municipio, Pais, UnidadeFederacao "
            glbSQL = glbSQL & " WHERE Municipio.cdPais = Pais.cdPais"
            glbSQL = glbSQL & " AND Municipio.cdUF = UnidadeFederacao.cdUF"
            glbSQL = glbSQL & " AND Pais.cdPais = UnidadeFederacao.cdPais "
            ' Val turns the typed text into a number, so "12ab" is looked up as 12 and text with
            ' no leading digits as 0.
            glbSQL = glbSQL & " AND Municipio.cdMunicipio=" & Val(txtCdMunicipio.Text)
            glbSQL = glbSQL & " ORDER BY Pais.sgPais, sgUF, Municipio.nmMunicipio"

            ' snpWork holds the result for the check below, and a failed open leaves the handler
            ' without a message.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adLockOptimistic, glbPlataforma, snpWork) Then Exit Sub

            ' When the code exists and equals locCodMunicipio, the captions are taken to already
            ' match this municipality, so the lookup and refresh below are skipped.
            If snpWork.EOF = False Then
                If locCodMunicipio = Val(txtCdMunicipio.Text) Then
                    Exit Sub
                End If
            End If

            ' An empty result from ConsultaCidade is treated as an unknown code, and anything else
            ' as a found municipality whose values are read next.
            glbItemSelect = ConsultaCidade(txtCdMunicipio.Text)

            If glbItemSelect = "" Then
                ' For an unknown code the field is cleared and focus sent back, so the user cannot
                ' leave with an invalid municipality.
                supSMsgBox("Código não cadastrado.", vbExclamation + vbOKOnly)
                txtCdMunicipio.Text = ""
                supVoltaCampo(txtCdMunicipio)
                Exit Sub
            Else
                ' The values from supRetiraRetorno are read in a fixed order: code, description,
                ' state code, country code. Reordering these lines would put values into the wrong
                ' fields.
                txtCdMunicipio.Text = supRetiraRetorno()
                txtCdMunicipio.Description = supRetiraRetorno()
                loccdUFLogradouro = supRetiraRetorno()
                loccdPaisLogradouro = supRetiraRetorno()
                ' The country name is set first, so the state or foreign-region text can be
                ' appended to it below.
                lblNmPais.Caption = ProcuraPais(loccdPaisLogradouro)
                glbItemSelect = ProcuraUF(loccdPaisLogradouro, loccdUFLogradouro)
                ' After ProcuraUF, two more values are read, and only the second stays in glbSQL
                ' to become the text after the " - " separator in the country caption.
                glbSQL = supRetiraRetorno()
                glbSQL = supRetiraRetorno()

                '' Descrição do Estado ou País exterior 
                lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL

            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Only the general supValidaCampo check applies here, with no fill requirement and no lookup.
    ''' </summary>
    Public Sub txtdsComplemento_Leave()

        Try

            If Not supValidaCampo(txtdsComplemento) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtDsEndereco_Leave()

        Try

            If Not supValidaCampo(txtdsEndereco) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtEmail_Leave()

        Try

            If Not supValidaCampo(txtEmail) Then
                Exit Sub
            End If

            ' The filled-in check applies only when the control is marked Required, so an optional
            ' empty address still goes through ValidaEmail.
            If txtEmail.Required = True Then
                If Not supCampoPreenchido(txtEmail) Then
                    Exit Sub
                End If
            End If

            ' ValidaEmail returns message text; an empty string means the address is accepted, and
            ' any other text is shown and focus goes back to the field.
            glbRetorno = ValidaEmail(Trim(txtEmail.Text))
            If glbRetorno <> "" Then
                supSMsgBox(glbRetorno, vbExclamation + vbOKOnly)
                supVoltaCampo(txtEmail)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtNaEntidade_Enter()

        Try

            ' Entering an empty field offers the entity name as its default, then tab 0 is
            ' selected.
            If Trim(txtNaEntidade.Text) = "" Then
                txtNaEntidade.Text = txtnmEntidade.Text
            End If

            TrocaTab(SSTabEntidade, 0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtNaEntidade_Leave()

        Try

            If Not supValidaCampo(txtNaEntidade) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtNaEntidade) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtNmEntidade_Leave()

        Try

            If Not supValidaCampo(txtnmEntidade) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtnmEntidade) Then
                Exit Sub
            End If

            ' The entered name is kept in glbnmFuncionario, a global outside this class.
            glbnmFuncionario = txtnmEntidade.Text

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub TxtNmOrgaoIdentidade_Leave()

        Try

            If Not supValidaCampo(TxtNmOrgaoIdentidade) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtnrCampo1_KeyPress(ByRef KeyAscii As Short)

        Try

            'só aceita número
            If KeyAscii <> 8 Then
                ' Backspace (8) passes through, and any other key outside vbKey0 to vbKey9 is set
                ' to 0, which cancels it; for example "a" (97) is dropped.
                If (KeyAscii < vbKey0 Or KeyAscii > vbKey9) Then
                    KeyAscii = 0
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtnrCampo1_Leave()

        Dim Wrk As DAORecordset
        Try

            If Not supValidaCampo(txtnrCampo1) Then
                Exit Sub
            End If

            ' ListIndex 1 makes field 1 a CBO group code, and field 2 is cleared because its CBO
            ' code is looked up within that group. Any other index treats field 1 as a Verba code.
            If cboTpInscricao.ListIndex = 1 Then
                txtnrCampo2.Text = ""
                txtnrCampo2.Description = ""

                If Not supCreateRecordset("SELECT * FROM GrupoCboCargo" & " WHERE cdGrupoCboCargo =" & Val(txtnrCampo1.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adLockOptimistic, glbPlataforma, Wrk) Then Exit Sub

                If Wrk.EOF = False Then
                    ' A found group fills the description, and an unknown group clears both text
                    ' and description before focus returns.
                    txtnrCampo1.Description = Wrk("dsGrupoCboCargo").Value
                Else
                    supSMsgBox("Grupo da CBO do Cargo não cadastrado.", vbExclamation + vbOKOnly)
                    txtnrCampo1.Description = ""
                    txtnrCampo1.Text = ""
                    supVoltaCampo(txtnrCampo1)
                End If
                Wrk.Close()
            Else
                ' Only a positive code is looked up, so 0 or an empty field just clears the
                ' description without a query.
                If Val(txtnrCampo1.Text) > 0 Then
                    If Not supCreateRecordset("SELECT * FROM Verba" & " WHERE cdVerba =" & Val(txtnrCampo1.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adLockOptimistic, glbPlataforma, Wrk) Then Exit Sub

                    ' An unknown Verba keeps the typed code, unlike the group branch, and only
                    ' clears the description before focus returns.
                    If Wrk.EOF Then

                        txtnrCampo1.Description = ""
                        supSMsgBox("Verba não Cadastrada.", vbOKOnly + vbExclamation)
                        supVoltaCampo(txtnrCampo1)

                    Else

                        txtnrCampo1.Description = Wrk("dsVerba").Value

                        Wrk.Close()

                    End If
                Else
                    txtnrCampo1.Description = ""

                End If

            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtnrCampo2_KeyPress(ByRef KeyAscii As Short)

        Try

            'só aceita número
            If KeyAscii <> 8 Then
                If (KeyAscii < vbKey0 Or KeyAscii > vbKey9) Then
                    KeyAscii = 0
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtnrCampo2_Leave()

        Dim Wrk As DAORecordset
        Try

            If Not supValidaCampo(txtnrCampo2) Then
                Exit Sub
            End If

            ' The description is cleared first, so a zero code or an unknown code leaves it blank.
            txtnrCampo2.Description = ""

            If Val(txtnrCampo2.Text) = 0 Then
                Exit Sub
            End If

            ' The CBO code is looked up together with the group from txtnrCampo1, so the pair
            ' forms the key; with group 0 or empty, only rows with group 0 can match.
            If Not supCreateRecordset("SELECT * FROM CboCargo" & " WHERE cdGrupoCboCargo =" & Val(txtnrCampo1.Text) & " AND cdCBOCargo =" & Val(txtnrCampo2.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adLockOptimistic, glbPlataforma, Wrk) Then Exit Sub

            If Wrk.EOF Then
                txtnrCampo2.Description = ""
                supSMsgBox("Código da CBO do Cargo não cadastrado.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtnrCampo2)
            Else
                txtnrCampo2.Description = Wrk("dsCboCargo").Value
                Wrk.Close()
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtNrFoneFax_Enter()

        Try

            'Tira a máscara para edição
            txtNrFoneFax.Text = TiraMascaraFone(txtNrFoneFax.Text)

            ' Entering the fax field selects tab 1 after removing the mask.
            TrocaTab(SSTabEntidade, 1)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtNrFoneFax_KeyPress(ByRef KeyAscii As Short)

        Try

            'só aceita número
            If KeyAscii <> 8 Then
                If (KeyAscii < vbKey0 Or KeyAscii > vbKey9) Then
                    KeyAscii = 0
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtNrFoneFax_Leave()

        Try

            If Not supValidaCampo(txtNrFoneFax) Then
                Exit Sub
            End If

            ' An empty fax is stored as "0", and any other text is passed through
            ' EditaTelefoneFax.
            If txtNrFoneFax.Text = "" Then
                txtNrFoneFax.Text = "0"
            Else
                txtNrFoneFax.Text = EditaTelefoneFax(txtNrFoneFax.Text)
            End If


            'Soma 3 Palavras "NNNNNNNNNNN"
            If VB6Methods.Len6(txtNrFoneFax.Text) > 11 And InStr(txtNrFoneFax.Text, "-") = 0 Then
                ' Text longer than 11 characters with no hyphen sends focus back; for example, 12
                ' digits with no "-" fail, while any text that contains a hyphen passes.
                supVoltaCampo(txtNrFoneFax)
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtNrIdentidade_Leave()

        Try

            If Not supValidaCampo(txtNrIdentidade) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtNrInscricaoEstadual_KeyPress(ByRef KeyAscii As Short)

        Try

            'só aceita número
            If KeyAscii <> 8 Then
                If (KeyAscii < vbKey0 Or KeyAscii > vbKey9) Then
                    KeyAscii = 0
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtNrInscricaoEstadual_Leave()

        Try

            If Not supValidaCampo(txtNrInscricaoEstadual) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Unlike the fax field, entering the phone field removes the mask but does not switch tabs.
    ''' </summary>
    Public Sub txtNrTelefone_Enter()

        Try

            'Tira a máscara para edição
            txtNrTelefone.Text = TiraMascaraFone(txtNrTelefone.Text)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtNrTelefone_KeyPress(ByRef KeyAscii As Short)

        Try

            'só aceita número
            If KeyAscii <> 8 Then
                If (KeyAscii < vbKey0 Or KeyAscii > vbKey9) Then
                    KeyAscii = 0
                End If
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtNrTelefone_Leave()

        Try

            If Not supValidaCampo(txtNrTelefone) Then
                Exit Sub
            End If

            ' The same rule as for the fax applies: empty becomes "0", and anything else goes
            ' through EditaTelefoneFax.
            If txtNrTelefone.Text = "" Then
                txtNrTelefone.Text = "0"
            Else
                txtNrTelefone.Text = EditaTelefoneFax(txtNrTelefone.Text)
            End If

            'Soma 3 Palavras "NNNNNNNNNNN"
            If VB6Methods.Len6(txtNrTelefone.Text) > 11 And InStr(txtNrTelefone.Text, "-") = 0 Then
                ' Focus returns when the result is longer than 11 characters and contains no
                ' hyphen.
                supVoltaCampo(txtNrTelefone)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub txtSgEstadoIdentidade_Leave()

        Try

            If Not supValidaCampo(txtSgEstadoIdentidade) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
