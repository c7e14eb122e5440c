' Event handlers for the address and representative fields of the representative registration
' form. The Leave handlers check the typed code, look up its name and lock the field once it is
' valid. The ButtonClick handlers open a lookup through funConsultaTabela, which returns its
' choice in the shared glbItemSelect; the handler then fills the fields and tabs onward. Each
' lookup needs glbSQL and glbMensagemConsulta set before it is called. Street validation needs
' country, state and municipality already filled, and chooses between the registered-street panel
' and a free-text "extra" address panel.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class clrCadastroRepresentante
	Inherits SULibrary.SUControlador

#Region "Controles"

#End Region

#Region "Eventos"
    ''' <summary>
    ''' Exits early if focus is still on the street field, if the field fails validation, or if
    ''' focus went to picLimpa.
    ''' </summary>
    Public Sub mskcdLogradouro_Leave()
        On Error GoTo Rotina_Erro

        If Form.ActiveControl6 Is mskcdLogradouro Then Exit Sub
        If Not supValidaCampo(mskcdLogradouro) Then Exit Sub
        If Form.ActiveControl6 Is picLimpa Then Exit Sub

        ' Street codes are scoped by country, state and municipality, so if any of them is empty
        ' nothing happens.
        If Not supCampoPreenchido(mskcdPais) Then Exit Sub
        If Not supCampoPreenchido(mskcdUF) Then Exit Sub
        If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub

        ' Val gives 0 for empty or non-numeric text, so "" or "abc" both switch to the free-text
        ' address panel.
        If Val(mskcdLogradouro.Text) = 0 Then
            panLocalExtra.Visible = True
            panLocalExtra.Enabled = True
            panLogradouro.Visible = False
            panLogradouro.Enabled = False

            ' Either way focus goes to the extra street description; only when all three text
            ' fields are empty are they cleared, along with the extra CEP.
            If String.IsNullOrEmpty(mskdsLogradouroExtra.Text) And String.IsNullOrEmpty(msknrImovelExtra.Text) And String.IsNullOrEmpty(mskdsBairroExtra.Text) Then
                mskdsLogradouroExtra.Clear()
                msknrImovelExtra.Clear()
                mskdsBairroExtra.Clear()
                mskcdCepExtra.Clear()
                supVoltaCampo(mskdsLogradouroExtra)
                Exit Sub
            Else
                supVoltaCampo(mskdsLogradouroExtra)
                Exit Sub
            End If
        Else
            ' A negative value such as "-5" matches neither branch and leaves both panels as they
            ' are.
            If Val(mskcdLogradouro.Text) > 0 Then
                panLocalExtra.Visible = False
                panLocalExtra.Enabled = False
                panLogradouro.Visible = True
                panLogradouro.Enabled = True
                mskdsLogradouroExtra.Clear()
                msknrImovelExtra.Clear()
                mskdsBairroExtra.Clear()
                mskcdCepExtra.Clear()

                ' Every key passes through Val, so only numbers reach the SQL text.
                glbSQL = "Select nmLogradouro from Logradouro where cdPais = " & Val(mskcdPais.Text)
                glbSQL = glbSQL & " AND cdUF = " & Val(mskcdUF.Text)
                glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
                glbSQL = glbSQL & " AND cdLogradouro = " & Val(mskcdLogradouro.Text)

                ' If the recordset cannot be created, the handler leaves without changing any
                ' field.
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, snpLogradouro) <> True Then Exit Sub
                ' When the street exists, its name goes to both the field description and
                ' loclblLogradouro before its segments are queried.
                If Not snpLogradouro.EOF Then
                    mskcdLogradouro.Description = snpLogradouro("nmLogradouro").Value
                    loclblLogradouro = snpLogradouro("nmLogradouro").Value

                    snpLogradouro.Close()
                    glbSQL = "Select NrSegmento,DsSegmento, cdTipoLogradouro, CdBairro, cdCep from PosicaoLogradouro where cdPais = " & Val(mskcdPais.Text)
                    glbSQL = glbSQL & " AND cdUf = " & Val(mskcdUF.Text) & " AND cdmunicipio = " & Val(mskcdMunicipio.Text)
                    glbSQL = glbSQL & " AND cdLogradouro = " & Val(mskcdLogradouro.Text) & " order by nrSegmento"

                    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, snpPosicaoLogradouro) <> True Then Exit Sub
                    ' No segment rows: warns, returns focus to the street on tab 1 and clears the
                    ' segment, number, district and CEP displays.
                    If snpPosicaoLogradouro.EOF Then
                        supSMsgBox("Não existe segmento para este logradouro.", vbExclamation + vbOKOnly)
                        supVoltaCampoComSSTab(tabPrincipal, mskcdLogradouro, 1)
                        msknrSegmento.Clear()
                        msknrImovel.Clear()
                        lbldsSegmento.Caption = ""
                        lblnmBairro.Caption = ""
                        lblCep.Caption = ""
                        snpPosicaoLogradouro.Close()
                    ElseIf Val(msknrSegmento.Text) = 0 Then
                        glbItemSelect = mskcdLogradouro.Text
                        glbSQL = "SELECT PosicaoLogradouro.cdCEP, PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, Bairro.nmBairro"
                        glbSQL = glbSQL & " From PosicaoLogradouro, Bairro"
                        glbSQL = glbSQL & " Where PosicaoLogradouro.cdPais = Bairro.cdPais"
                        glbSQL = glbSQL & " AND PosicaoLogradouro.cdUF = Bairro.cdUF"
                        glbSQL = glbSQL & " AND PosicaoLogradouro.cdMunicipio = Bairro.cdMunicipio"
                        glbSQL = glbSQL & " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"
                        glbSQL = glbSQL & " AND PosicaoLogradouro.cdPais =  " & Val(mskcdPais.Text)
                        glbSQL = glbSQL & " AND PosicaoLogradouro.cdUF = " & Val(mskcdUF.Text)
                        glbSQL = glbSQL & " AND PosicaoLogradouro.cdMunicipio =  " & Val(mskcdMunicipio.Text)
                        glbSQL = glbSQL & " AND PosicaoLogradouro.cdLogradouro = " & Val(mskcdLogradouro.Text)
                        glbSQL = glbSQL & " ORDER BY PosicaoLogradouro.DsSegmento"
                        glbMensagemConsulta = "Não há Descrições de Segmento cadastradas para este Logradouro!"

                        funConsultaTabela(17, "", False)

                        ' A non-empty glbItemSelect after the lookup is taken as the chosen
                        ' segment; it is written to the field, which gets focus before TAB moves
                        ' on.
                        If glbItemSelect <> "" Then
                            msknrSegmento.Text = glbItemSelect
                            supVoltaCampoComSSTab(tabPrincipal, msknrSegmento, 1)
                            SendKeys("{TAB}", False)
                        End If
                    Else
                        ' A segment is already filled, so focus simply goes back to it.
                        supVoltaCampoComSSTab(tabPrincipal, msknrSegmento, 1)
                    End If
                Else
                    ' Street not found: the standard panel is restored, the street and segment
                    ' fields are cleared and focus returns to the street on tab 1.
                    panLocalExtra.Visible = False
                    panLocalExtra.Enabled = False
                    panLogradouro.Visible = True
                    panLogradouro.Enabled = True

                    supSMsgBox("Logradouro não cadastrado.", vbExclamation + vbOKOnly)
                    mskcdLogradouro.Clear()
                    msknrSegmento.Clear()
                    msknrImovel.Clear()
                    lbldsSegmento.Caption = ""
                    lblnmBairro.Caption = ""
                    lblCep.Caption = ""
                    supVoltaCampoComSSTab(tabPrincipal, mskcdLogradouro, 1)
                End If
            End If
        End If
        Exit Sub

' Restores the mouse pointer. A supVerificaErro result of 1 retries the failing statement with
' Resume, 2 clears the whole form, and any other result just leaves the handler.
Rotina_Erro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(Form)

        End Select
    End Sub

    ''' <summary>
    ''' Lists the municipalities of the country and state already entered, once funConsisteUF
    ''' accepts them.
    ''' </summary>
    Public Sub mskcdMunicipio_ButtonClick()

        Try
            If Not funConsisteUF(mskcdPais, mskcdUF) Then Exit Sub

            glbSQL = "SELECT cdPais, cdUF, cdMunicipio, nmMunicipio, sgMunicipio FROM Municipio "
            glbSQL = glbSQL & " WHERE cdPais = " & Val(mskcdPais.Text) & " and cdUF = " & Val(mskcdUF.Text)
            glbSQL = glbSQL & " ORDER BY nmMunicipio"
            glbMensagemConsulta = "Não há Municípios cadastrados para esta Unidade da Federação!"

            funConsultaTabela(14, "", False)

            If glbItemSelect <> "" Then
                ' supRetiraRetorno is called three times, in the same order as the first three
                ' SELECT columns: country, state, municipality.
                mskcdPais.Text = supRetiraRetorno()
                mskcdUF.Text = supRetiraRetorno()
                mskcdMunicipio.Text = supRetiraRetorno()
                ' Resets the shared selection so later handlers do not reuse it.
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Empty or invalid input exits before the conversions. CShort/CInt throw on non-numeric or
    ''' oversized text, for example a country of "40000", and those errors end up in the Catch.
    ''' </summary>
    Public Sub mskcdMunicipio_Leave()
        Try
            If Not supValidaCampo(mskcdMunicipio) Then Exit Sub
            If Form.ActiveControl6 Is picLimpa Then Exit Sub

            If Not funConsisteUF(mskcdPais, mskcdUF) Then Exit Sub

            If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub

            ' An empty description from the lookup is the signal that the municipality is not
            ' registered.
            mskcdMunicipio.Description = funProcuraNmMunicipio(CShort(mskcdPais.Text), CShort(mskcdUF.Text), CInt(mskcdMunicipio.Text))

            If mskcdMunicipio.Description = "" Then
                supSMsgBox("Município não cadastrado.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdMunicipio)
                mskcdMunicipio.Clear()
            Else
                ' A resolved municipality is locked so it cannot be changed by mistake.
                mskcdMunicipio.Enabled = False
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Country lookup 10 returns a single value, which supRetiraRetorno moves into the country
    ''' field.
    ''' </summary>
    Public Sub mskcdPais_ButtonClick()
        Try
            funConsultaTabela(10, "", False)

            If glbItemSelect <> "" Then
                mskcdPais.Text = supRetiraRetorno()
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Public Sub mskcdPais_Leave()

        Try
            If Not supValidaCampo(mskcdPais) Then Exit Sub
            If Form.ActiveControl6 Is picLimpa Then Exit Sub
            If Not supCampoPreenchido(mskcdPais) Then Exit Sub

            ' The description is set before funConsistePais runs; the field is locked only when
            ' that check passes.
            mskcdPais.Description = funProcuraPais(Val(mskcdPais.Text))

            If Not funConsistePais(mskcdPais) Then Exit Sub

            mskcdPais.Enabled = False
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Representative lookup 88 copies glbItemSelect directly into the code field, then resets it.
    ''' </summary>
    Public Sub mskcdRepresentante_ButtonClick()
        Try
            funConsultaTabela(88, "", False)

            If glbItemSelect <> "" Then
                mskcdRepresentante.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

#End Region

End Class
