' Validates the address fields of the form as the user leaves them, and opens lookup screens for
' country, state (UF) and municipality. Entry runs from country to UF, then municipality, then
' street code. Each Leave handler checks that the earlier fields are filled, looks up the code's
' description in the database, and disables the field once the code resolves. The queries pass
' through the shared globals glbSQL, glbMensagemConsulta and glbItemSelect, which the
' funConsultaTabela lookups read and write. A zero street code switches the form from
' panLogradouro to the free-text panLocalExtra.
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum
Imports VisualBasic6_Support

Partial Public Class frmIntegrante
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Resolves the street code in one of two modes. Zero or blank shows the free-text panel. A
    ''' positive code loads the street name, then its segments, and fills segment, CEP, type and
    ''' neighbourhood. When there is one segment, the fields are filled directly. When there are
    ''' several, the user picks one from a lookup. Any error shows a translated message and resets
    ''' the mouse pointer.
    ''' </summary>
    Private Sub mskcdLogradouro_Leave() Handles mskcdLogradouro.Leave
    '------------------------------------------------------------------------------
    ' Esta rotina procura e exibe o Nome do Logradouro no campo Descrição
    '------------------------------------------------------------------------------
         Dim recLogra As DAORecordset
         Dim recSegmen As DAORecordset
         Dim recTipo As DAORecordset

         Try

          ' Verifica se o Pais e Uf foram preenchidos
          If Not supValidaCampo(mskcdLogradouro) Then Exit Sub
          ' Moving focus to the clear-address button skips all validation, so the user can always
          ' clear a half-filled address.
          If ActiveControl6 Is cmdLimpaEndereco Then
              Exit Sub
          End If
          ' For these two glbUF values, country, UF and municipality must be filled even before a
          ' free-text address is used.
          If modXLIB.glbUF.Value = "MG" Or modXLIB.glbUF.Value = "RS" Then
             If Not supCampoPreenchido(mskcdPais) Then Exit Sub
             If Not supCampoPreenchido(mskcdUF) Then Exit Sub
             If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub
          End If

          ' Val returns 0 for blank or non-numeric text, so "", "0" and "abc" all select free-text
          ' mode.
          If Val(mskcdLogradouro.Text) = 0 Then
             
             panLocalExtra.Visible = True
             panLocalExtra.Enabled = True

             panLogradouro.Visible = False
             panLogradouro.Enabled = False
               ' Both branches put focus in the free-text street field. Only when the three
               ' free-text fields are all empty are the CEP field and the street description also
               ' cleared.
               If mskdsLogradouroExtra.Text = "" And msknrImovelExtra.Text = "" And mskdsBairroExtra.Text = "" Then
                      mskdsLogradouroExtra.Text = ""
                      msknrImovelExtra.Text = ""
                      mskdsBairroExtra.Text = ""
                      mskcdCepExtra.Text = ""
                      mskcdLogradouro.Description = ""
                      supVoltaCampo(mskdsLogradouroExtra)
                    Exit Sub
               End If
               supVoltaCampo(mskdsLogradouroExtra)
             Exit Sub


          ElseIf Val(mskcdLogradouro.Text) > 0 Then

                ' In coded mode, country, UF and municipality are required whatever glbUF holds,
                ' because all three form part of the street key.
                If Not supCampoPreenchido(mskcdPais) Then Exit Sub
                If Not supCampoPreenchido(mskcdUF) Then Exit Sub
                If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub
                ' Clearing the free-text fields first means only one of the two address forms
                ' carries data.
                mskdsLogradouroExtra.Text = ""
                msknrImovelExtra.Text = ""
                mskdsBairroExtra.Text = ""
                mskcdCepExtra.Text = ""
                mskcdLogradouro.Description = ""
                ' Every code is concatenated through Val, so the SQL receives numbers only, e.g. a
                ' UF text of "31" becomes 31.
                glbSQL = "Select nmLogradouro from Logradouro where cdPais = " & Val(mskcdPais.Text)
                glbSQL = glbSQL & " AND cdUF = " & Val(mskcdUF.Text)
                glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
                glbSQL = glbSQL & " AND cdLogradouro = " & Val(mskcdLogradouro.Text)
                If Not supCreateRecordset(glbSQL, 0,
                                   glbDatabase,
                                   glbDataBaseODBC,
                                   2, glbPlataforma,
                                   recLogra) Then
                   Exit Sub
                End If

                ' EOF here means no street matches the four-part key, which leads to the "not
                ' registered" branch below.
                If Not recLogra.EOF Then
                   mskcdLogradouro.Description = recLogra("nmLogradouro").Value
                   ' The bare name is kept so it can be prefixed with the street-type abbreviation
                   ' once the segment is known.
                   loclblLogradouro = recLogra("nmLogradouro").Value

                   recLogra.Close()

                   ' Segments are ordered by nrSegmento. They are fetched only after the street
                   ' record is closed.
                   glbSQL = "Select NrSegmento,DsSegmento, cdTipoLogradouro, CdBairro, cdCep from "
                   glbSQL = glbSQL & "PosicaoLogradouro where cdPais = "
                   glbSQL = glbSQL & Val(mskcdPais.Text)
                   glbSQL = glbSQL & " AND cdUf = " & Val(mskcdUF.Text) & " AND cdmunicipio = " & Val(mskcdMunicipio.Text)
                   glbSQL = glbSQL & " AND cdLogradouro = " & Val(mskcdLogradouro.Text)
                   glbSQL = glbSQL & " order by nrSegmento"
                   If Not supCreateRecordset(glbSQL, 0,
                                      glbDatabase,
                                      glbDataBaseODBC,
                                      2, glbPlataforma,
                                      recSegmen) Then
                      Exit Sub
                   End If

                   ' A street with no segment cannot be used. The segment, number, neighbourhood
                   ' and CEP are cleared and focus returns to the street code.
                   If recSegmen.EOF Then
                      supSMsgBox("Não existe segmento para este logradouro.", vbExclamation)
                      supVoltaCampo(mskcdLogradouro)
                      msknrSegmento.Text = ""
                      msknrImovel.Text = ""
                      lbldsSegmento.Caption = ""
                      lblnmBairro.Caption = ""
                      lblCep.Caption = ""
                      recSegmen.Close()
                      Exit Sub
                   End If

                   ' Exactly one segment means no choice is needed, so every dependent field is
                   ' filled from that row.
                   If recSegmen.RecordCount = 1 Then
                      msknrSegmento.Text = recSegmen("nrSegmento").Value
                      lbldsSegmento.Caption = If(recSegmen("DsSegmento").Value <> "",
                     Trim(recSegmen("DsSegmento").Value), "")

                      ' The mask pads the CEP to eight digits with a hyphen after the fifth, so
                      ' 1234567 would show as 01234-567.
                      lblCep.Caption = Format6(recSegmen("cdCep").Value, "0####-###", 0, 0)
                      glbSQL = "Select naTipoLogradouro from TipoLogradouro where cdTipoLogradouro = " & _
                            recSegmen("CdTipoLogradouro").Value
                      If Not supCreateRecordset(glbSQL, 0,
                                            glbDatabase,
                                            glbDataBaseODBC,
                                            2, glbPlataforma,
                                            recTipo) Then
                         Exit Sub
                      End If
                      ' An unknown type code leaves the prefix empty, so the description then
                      ' starts with a space before the street name.
                      loclblTpLogradouro = If(recTipo.EOF, "", recTipo("naTipoLogradouro").Value)
                      mskcdLogradouro.Description = loclblTpLogradouro & " " & loclblLogradouro

                      ' The neighbourhood is looked up by the country, UF and municipality texts
                      ' plus the segment's cdBairro. An empty result is replaced with a visible
                      ' placeholder.
                      lblnmBairro.Caption = funProcuranmBairro(mskcdPais.Text, mskcdUF.Text, mskcdMunicipio.Text,
                                                               Val(recSegmen("cdBairro").Value))

                      If lblnmBairro.Caption = "" Then
                         lblnmBairro.Caption = "Bairro não cadastrado"
                      End If

                      recSegmen.Close()
                      supVoltaCampo(msknrSegmento)

                   ElseIf recSegmen.RecordCount > 1 Then
                      ' With several segments, the lookup opens only if no segment number is typed
                      ' yet. An existing number is kept, and focus just moves to it.
                      If Val(msknrSegmento.Text) = 0 Then
                         ' funConsultaTabela works from these globals: glbSQL lists the segments
                         ' joined to their neighbourhood, and glbMensagemConsulta is the text for
                         ' an empty result. Afterwards, a non-empty glbItemSelect is taken as the
                         ' chosen segment.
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
                         modXLIB.funConsultaTabela(17, "", False)
                         If glbItemSelect <> "" Then
                            msknrSegmento.Text = glbItemSelect
                            supVoltaCampo(msknrSegmento)
                            ' Sends TAB after the selection so focus moves past the segment field,
                            ' as if the user had typed it.
                            modRotinas.SendKeys("{TAB}", False)
                         End If
                      Else
                         supVoltaCampo(msknrSegmento)
                      End If

                   Else
                      supVoltaCampo(msknrSegmento)
                   End If
                Else
                   ' Unknown street: every street-dependent field is cleared so no stale segment,
                   ' CEP or neighbourhood stays with a rejected code.
                   supSMsgBox("Logradouro não cadastrado.", vbExclamation)
                    mskcdLogradouro.Description = ""
                    mskcdLogradouro.Text = ""
                    msknrSegmento.Text = ""
                    msknrImovel.Text = ""
                    lbldsSegmento.Caption = ""
                    lblnmBairro.Caption = ""
                    lblCep.Caption = ""

                    supVoltaCampo(mskcdLogradouro)
                End If

                ' Queued with BeginInvoke so the panel switch runs after this Leave event ends. It
                ' is reached for any positive code, but the early Exit Sub paths (failed queries,
                ' no segment) skip it.
                BeginInvoke(Sub()

                                panLocalExtra.Visible = False
                                panLocalExtra.Enabled = False
                                panLogradouro.Visible = True
                                panLogradouro.Enabled = True
                            End Sub)
          End If

       Catch exError As Exception
          ' Restores the default cursor in case a failure happened while a busy cursor was shown.
          Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the municipality lookup for the chosen country and UF. Both must be filled, and when
    ''' both are non-zero they are first checked against each other.
    ''' </summary>
    Private Sub mskcdMunicipio_ButtonClick() Handles mskcdMunicipio.ButtonClick
    '------------------------------------------------------------------------------
    ' Esta rotina imprime uma tela de consulta dos Países, UF e Municípios cadastrados.
    '------------------------------------------------------------------------------
        Try
            If Not supCampoPreenchido(mskcdPais) Then Exit Sub
            If Not supCampoPreenchido(mskcdUF) Then Exit Sub
            If Val(mskcdUF.Text) <> 0 And Val(mskcdPais.Text) <> 0 Then
                If Not funConsisteUF(mskcdPais, mskcdUF) Then Exit Sub
            End If

            ' The first three selected columns are country, UF and municipality, in the order the
            ' results are read back below.
            glbSQL = "SELECT cdPais, cdUF, cdMunicipio, nmMunicipio, sgMunicipio FROM Municipio "
            glbSQL = glbSQL & " WHERE cdPais = " & Val(mskcdPais.Text) & " and cdUF = " & Val(mskcdUF.Text)
            glbSQL = glbSQL & " ORDER BY nmMunicipio"
            glbMensagemConsulta = "Não há Municípios cadastrados para esta Unidade da Federação!"
            ' Lookup 11 reads glbSQL and glbMensagemConsulta, and leaves any choice in
            ' glbItemSelect.
            modLCLIB.funConsultaTabela(11)
            If glbItemSelect <> "" Then
                ' Each supRetiraRetorno call takes the next value from the selection, so these
                ' three assignments must stay in the column order of the SELECT.
                mskcdPais.Text = supRetiraRetorno()
                mskcdUF.Text = supRetiraRetorno()
                mskcdMunicipio.Text = supRetiraRetorno()
                ' Resets the shared selection so a later lookup or handler does not reuse this
                ' row.
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the municipality name from country, UF and municipality codes. A resolved code
    ''' locks the field, and an unknown one is cleared with focus sent back.
    ''' </summary>
    Private Sub mskcdMunicipio_Leave() Handles mskcdMunicipio.Leave
    '------------------------------------------------------------------------------
    ' Esta rotina procura e exibe o Nome do Município no campo Descrição
    '------------------------------------------------------------------------------
        Try
            ' Verifica se o Pais e Uf foram preenchidos
            If Not supValidaCampo(mskcdMunicipio) Then Exit Sub
            If ActiveControl6 Is cmdLimpaEndereco Then
                Exit Sub
            End If
            ' The country/UF pair is checked only when both codes are non-zero, so a blank UF does
            ' not raise a mismatch here.
            If Val(mskcdPais.Text) <> 0 And Val(mskcdUF.Text) <> 0 Then
                If Not funConsisteUF(mskcdPais, mskcdUF) Then Exit Sub
            End If

            If modXLIB.glbUF.Value = "MG" Or modXLIB.glbUF.Value = "RS" Then
                If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub
            End If

            ' A zero or blank code is allowed to pass without a lookup unless the glbUF rule above
            ' made it required.
            If Val(mskcdMunicipio.Text) <> 0 Then
                If Not supCampoPreenchido(mskcdPais) Then Exit Sub
                If Not supCampoPreenchido(mskcdUF) Then Exit Sub
                mskcdMunicipio.Description = funProcuraNmMunicipio(mskcdPais.Text, mskcdUF.Text, mskcdMunicipio.Text)

                If Trim(mskcdMunicipio.Description) = "" Then
                    supSMsgBox("Município não cadastrado.", vbExclamation)
                    supVoltaCampo(mskcdMunicipio)
                    mskcdMunicipio.Text = ""
                    Exit Sub
                Else
                    ' Disabling the field once the name resolves keeps the code fixed for the
                    ' street lookups that depend on it.
                    mskcdMunicipio.Enabled = False
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Country lookup 8 builds its own query, so no glbSQL is set here. The selected value is
    ''' copied straight into the country code.
    ''' </summary>
    Private Sub mskcdPais_ButtonClick() Handles mskcdPais.ButtonClick
    '------------------------------------------------------------------------------
    ' Esta rotina imprime uma tela de consulta dos Países cadastrados.
    '------------------------------------------------------------------------------
        Try
            modLCLIB.funConsultaTabela(8)
            If glbItemSelect <> "" Then
                mskcdPais.Text = glbItemSelect
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the country name. A known country disables the field, and an unknown one is cleared
    ''' with focus returned.
    ''' </summary>
    Private Sub mskcdPais_Leave() Handles mskcdPais.Leave
    '------------------------------------------------------------------------------
    ' Esta rotina procura e exibe o Nome do País no campo Descrição
    '------------------------------------------------------------------------------
        Try
            If Not supValidaCampo(mskcdPais) Then Exit Sub
            If ActiveControl6 Is cmdLimpaEndereco Then
                Exit Sub
            End If
            If modXLIB.glbUF.Value = "MG" Or modXLIB.glbUF.Value = "RS" Then
                If Not supCampoPreenchido(mskcdPais) Then Exit Sub
            End If

            ' funProcuraPais receives the numeric value. An empty or all-blank description is the
            ' sign that no country was found.
            If Val(mskcdPais.Text) <> 0 Then
                mskcdPais.Description = funProcuraPais(Val(mskcdPais.Text))
                If Trim(mskcdPais.Description) = "" Then
                    supSMsgBox("País não cadastrado.", vbExclamation)
                    supVoltaCampo(mskcdPais)
                    mskcdPais.Text = ""
                    Exit Sub
                Else
                    mskcdPais.Enabled = False
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The UF lookup needs a country that passes funConsistePais, since the query filters UFs by
    ''' that country.
    ''' </summary>
    Private Sub mskcdUF_ButtonClick() Handles mskcdUF.ButtonClick
    '------------------------------------------------------------------------------
    ' Esta rotina imprime uma tela de consulta das Unidades da Federação cadastradas.
    '------------------------------------------------------------------------------
        Try
            If Not funConsistePais(mskcdPais) Then Exit Sub
            glbSQL = "SELECT cdPais, cdUF, nmUF, sgUF FROM UnidadeFederacao WHERE cdPais = " & Val(mskcdPais.Text)
            glbSQL = glbSQL & " ORDER BY UnidadeFederacao.nmUF"
            glbMensagemConsulta = "Não há Unidades da Federação cadastradas para este País."
            modLCLIB.funConsultaTabela(9)
            If glbItemSelect <> "" Then
                ' The selection comes back as country then UF, matching the first two columns of
                ' the SELECT.
                mskcdPais.Text = supRetiraRetorno()
                mskcdUF.Text = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the UF abbreviation for the current country. A valid UF locks both country and UF,
    ''' so the pair cannot change after the municipality is chosen.
    ''' </summary>
    Private Sub mskcdUF_Leave() Handles mskcdUF.Leave
    '------------------------------------------------------------------------------
    ' Esta rotina procura e exibe a Unidade da Federação no campo Descrição
    '------------------------------------------------------------------------------
        Try
            If Not supValidaCampo(mskcdUF) Then Exit Sub
            If ActiveControl6 Is cmdLimpaEndereco Then
                Exit Sub
            End If
            ' The country is re-checked only when a non-zero code is present.
            If Val(mskcdPais.Text) <> 0 Then
                If Not funConsistePais(mskcdPais) Then Exit Sub
            End If

            If modXLIB.glbUF.Value = "MG" Or modXLIB.glbUF.Value = "RS" Then
                If Not supCampoPreenchido(mskcdUF) Then Exit Sub
            End If

            If Val(mskcdUF.Text) <> 0 Then
                If Not supCampoPreenchido(mskcdPais) Then Exit Sub
                mskcdUF.Description = funProcuraSgUF(mskcdPais.Text, mskcdUF.Text)
                If Trim(mskcdUF.Description) = "" Then
                    supSMsgBox("Unidade da Federação não cadastrada.", vbExclamation)
                    mskcdUF.Text = ""
                    supVoltaCampo(mskcdUF)
                    Exit Sub
                Else
                    ' The country is locked here as well, in case it was left enabled because its
                    ' own Leave found it zero.
                    mskcdPais.Enabled = False
                    mskcdUF.Enabled = False
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The free-text neighbourhood is checked only in free-text mode (street code zero or blank).
    ''' It is required only when glbUF is MG or RS, and focus goes back to it while it is empty.
    ''' </summary>
    Private Sub mskdsBairroExtra_Leave() Handles mskdsBairroExtra.Leave
        Try
            If Not supValidaCampo(mskdsBairroExtra) Then Exit Sub
            If ActiveControl6 Is cmdLimpaEndereco Then
                Exit Sub
            End If

            If Val(mskcdLogradouro.Text) > 0 Then
                Exit Sub
            Else
                If modXLIB.glbUF.Value = "MG" Or modXLIB.glbUF.Value = "RS" Then
                    If Not supCampoPreenchido(mskdsBairroExtra) Then
                        supVoltaCampo(mskdsBairroExtra)
                    End If
                End If
            End If
        Catch exError As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the neighbourhood field: in free-text mode with glbUF MG or RS, the free-text
    ''' street name must be filled before the user can move on.
    ''' </summary>
    Private Sub mskdsLogradouroExtra_Leave() Handles mskdsLogradouroExtra.Leave
        Try
            If Not supValidaCampo(mskdsLogradouroExtra) Then Exit Sub
            If ActiveControl6 Is cmdLimpaEndereco Then
                Exit Sub
            End If
            If Val(mskcdLogradouro.Text) > 0 Then
                Exit Sub
            Else
                If modXLIB.glbUF.Value = "MG" Or modXLIB.glbUF.Value = "RS" Then
                    If Not supCampoPreenchido(mskdsLogradouroExtra) Then
                        supVoltaCampo(mskdsLogradouroExtra)
                    End If
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the field's own validation, then the filled check on the document number.
    ''' </summary>
    Private Sub msknrDocE_Leave() Handles msknrDocE.Leave
        Try

            If Not supValidaCampo(msknrDocE) Then Exit Sub
            supCampoPreenchido(msknrDocE)


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The property number is required except for the AltoJequitiba and Tapira values of
    ''' glbPrefeitura.uf.
    ''' </summary>
    Private Sub msknrImovel_Leave() Handles msknrImovel.Leave
    '------------------------------------------------------------------------------
    ' Esta rotina verifica se o campo é válido.
    '------------------------------------------------------------------------------
        Try
            'verifica se o número do imóvel foi preenchido
            If Not supValidaCampo(msknrImovel) Then Exit Sub
            If ActiveControl6 Is cmdLimpaEndereco Then
                Exit Sub
            End If
            If glbPrefeitura.uf <> enuUF.AltoJequitiba And
                             glbPrefeitura.uf <> enuUF.Tapira Then
                If Not supCampoPreenchido(msknrImovel) Then
                    Exit Sub
                End If
            End If

            ' For AltoJequitiba, a blank number is allowed. A non-blank one must be numeric and at
            ' most five characters, so "12A" and "123456" are both rejected and the field is
            ' cleared.
            If glbPrefeitura.uf = enuUF.AltoJequitiba And Trim(msknrImovel.Text) <> vbNullString Then
                If Not IsNumeric6(msknrImovel.Text) Or Len6(Trim(msknrImovel.Text)) > 5 Then
                    supSMsgBox("Conforme layout do TCE-RS este campo só pode aceitar números e conter no máximo 5 posições.", vbInformation)
                    msknrImovel.Text = ""
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Free-text property number, checked only when the street code is zero or blank. It is
    ''' required only for SaoJoaquimDeBicas.
    ''' </summary>
    Private Sub msknrImovelExtra_Leave() Handles msknrImovelExtra.Leave
        Try
            If Not supValidaCampo(msknrImovelExtra) Then Exit Sub
            If ActiveControl6 Is cmdLimpaEndereco Then
                Exit Sub
            End If

            If Val(mskcdLogradouro.Text) > 0 Then
                Exit Sub
            Else
                If (glbPrefeitura.uf = enuUF.SaoJoaquimDeBicas) Then
                    If Not supCampoPreenchido(msknrImovelExtra) Then
                        supVoltaCampo(msknrImovelExtra)
                    End If
                End If
                ' For AltoJequitiba, the same numeric, five-character rule applies as for the
                ' coded number, but here it only warns and keeps the typed text.
                If glbPrefeitura.uf = enuUF.AltoJequitiba And Trim(msknrImovelExtra.Text) <> vbNullString Then
                    If Not IsNumeric6(msknrImovelExtra.Text) Or Len6(Trim(msknrImovelExtra.Text)) > 5 Then
                        supSMsgBox("Conforme layout do TCE-RS este campo só pode aceitar números e conter no máximo 5 posições.", vbInformation)
                    End If
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
