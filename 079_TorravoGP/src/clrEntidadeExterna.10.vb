' Field-exit handlers for the external-entity form, plus one keystroke filter and one next-code
' helper. Most handlers follow the same order: supValidaCampo first, then blanks become "0" or a
' description is fetched through a lookup helper, and an empty description shows a message and
' hands the control to supVoltaCampo. The entity code handler loads the row into the shared
' SnpEntidade recordset, or sets LocInclui when no row exists. txtCdMunicipio_Enter fills
' loccdPaisLogradouro and loccdUFLogradouro from snpEmpresa, and the bairro and logradouro lookups
' read those two fields. cboTpInscricao.ListIndex decides both the document check and the table
' the category is looked up in.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN


Partial Public Class clrEntidadeExterna
    Inherits SUControlador



    Public Sub mskcdAgenteNocivo_Leave()
        Try
            ' A blank code becomes "0" with an empty description before supValidaCampo runs, so
            ' the validator and the lookup below see "0" rather than an empty string.
            If mskcdAgenteNocivo.Text = "" Then
                mskcdAgenteNocivo.Text = "0"
                mskcdAgenteNocivo.Description = ""
            End If

            If Not supValidaCampo(mskcdAgenteNocivo) Then
                Exit Sub
            End If

            If Not mskcdAgenteNocivo.Text = "" Then
                ' BuscaDescricao gets the table, the typed code, the key column and the
                ' description column. An empty result is the only signal that the code is not
                ' registered.
                mskcdAgenteNocivo.Description = BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "dsAgenteNocivo", "")

                If mskcdAgenteNocivo.Description = "" Then
                    supSMsgBox("Código Agente Nocivo não cadastrado.", vbOKOnly + vbExclamation)
                    supVoltaCampo(mskcdAgenteNocivo)
                    Exit Sub
                End If
            End If

            Exit Sub

        Catch ex As Exception
            ' Errors go to supTrataErro with the VB Err object, not with ex. Every Try in this
            ' class follows this pattern.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MskCdBairro_Leave()
        Try
            If Not supValidaCampo(MskCdBairro) Then
                Exit Sub
            End If

            ' The bairro key is country and UF from the shared fields set in txtCdMunicipio_Enter,
            ' plus municipality and bairro codes. Val turns a blank or non-numeric text into 0.
            MskCdBairro.Description = ProcuraBairro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdMunicipio.Text), Val(MskCdBairro.Text))

            If MskCdBairro.Description = "" Then
                supSMsgBox("Bairro não cadastrado.", vbExclamation)
                supVoltaCampo(MskCdBairro)
                Exit Sub
            End If

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdCategoria_Leave()
        Try

            ' The description is cleared first, so an early exit below never leaves text from a
            ' previous lookup on screen.
            mskcdCategoria.Description = ""

            ' When txtnmEntidade is not filled, the check stops here and the category stays
            ' undescribed.
            If Not supCampoPreenchido(txtnmEntidade) Then
                Exit Sub
            End If

            If Not supValidaCampo(mskcdCategoria) Then Exit Sub

            ' ListIndex 0 or 2 reads the PagamentoGps table; any other index reads
            ' CategoriaTrabalhador, cut to its first 60 characters. For example, ListIndex 1 with
            ' code "13" looks up category 13.
            If cboTpInscricao.ListIndex = 0 Or cboTpInscricao.ListIndex = 2 Then

                mskcdCategoria.Description = BuscaDescricao("PagamentoGps", mskcdCategoria.Text, "cdPagamentoGps", "dsPagamentoGps", "")

            Else

                mskcdCategoria.Description = Mid$(BuscaDescricao("CategoriaTrabalhador", mskcdCategoria.Text, "cdCategoria", "dsCategoria", ""), 1, 60)

            End If

            If mskcdCategoria.Description = "" Then

                ' A non-zero code with no description is reported as unregistered, with a message
                ' that matches the table used. A zero code is accepted only when txtnrCampo1 is
                ' non-zero. For example, category "0" with txtnrCampo1 "0" gives the
                ' mandatory-field message.
                If Val(mskcdCategoria.Text) <> 0 Then

                    If cboTpInscricao.ListIndex = 0 Or cboTpInscricao.ListIndex = 2 Then
                        supSMsgBox("Código Pagamento Gps não cadastrado.", vbExclamation)
                    Else
                        supSMsgBox("Categoria do Trabalhador não cadastrada.", vbExclamation)
                    End If

                    supVoltaCampo(mskcdCategoria)
                Else
                    If Val(txtnrCampo1.Text) = 0 Then
                        supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
                        supVoltaCampo(mskcdCategoria)
                    End If
                End If

            End If

            ' Restores the default mouse pointer once the lookups are done.
            Screen6.MousePointer = MousePointerConstants.vbDefault

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdCategoriaTrabalhadorESocial_Leave()

        ' This handler has no Try block, so an exception from the lookup goes to the caller
        ' instead of supTrataErro.
        If Not supValidaCampo(mskcdCategoriaTrabalhadorESocial) Then Exit Sub
        If mskcdCategoriaTrabalhadorESocial.Text = "" AndAlso Not supCampoPreenchido(mskcdCategoriaTrabalhadorESocial) Then Exit Sub

        mskcdCategoriaTrabalhadorESocial.Description = ""

        ' A zero code is accepted with an empty description and no message. Only non-zero codes
        ' are checked against glfClsSocialValida.
        If Val(mskcdCategoriaTrabalhadorESocial.Text) = 0 Then Exit Sub

        mskcdCategoriaTrabalhadorESocial.Description = glfClsSocialValida.BuscaCategoriaTrabalhador(mskcdCategoriaTrabalhadorESocial.Text)

        If mskcdCategoriaTrabalhadorESocial.Description = "" Then
            ' An empty description here means the category is not allowed for eSocial, not merely
            ' that it is missing.
            supSMsgBox("Categoria do trabalhador eSocial não permitida.", vbOKOnly + vbExclamation)
            supVoltaCampo(mskcdCategoriaTrabalhadorESocial)
            Exit Sub
        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    Public Sub mskcdCep_Leave()
        Try

            If Not supValidaCampo(mskCdCep) Then
                Exit Sub
            End If

            ' Only normalizes a blank CEP to "0"; nothing is looked up.
            If mskCdCep.Text = "" Then
                mskCdCep.Text = "0"
            End If

            'sem validacao do cep
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdEntidade_Leave()
        Try
            ' Leaving toward any of the four navigation buttons skips validation, so moving
            ' between records does not trigger a load or the mandatory check.
            If Me.Form.ActiveControl6 Is cmdProximaEntidade Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdEntidadeAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiraEntidade Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimaEntidade Then Exit Sub

            If Not supValidaCampo(mskCdEntidade) Then Exit Sub

            ' The range check comes before the blank check. Val("") is 0, so a blank code passes
            ' this test and is caught just below. The 48 passed to supSMsgBox is the numeric value
            ' of vbExclamation.
            If Val(mskCdEntidade.Text) > 32699 Then
                supSMsgBox("Limite Código Entidade é 32699.", 48)
                supVoltaCampo(mskCdEntidade)
                Exit Sub
            End If

            If mskCdEntidade.Text = "" Then
                supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskCdEntidade)
                Exit Sub
            End If

            ' Resets the person code and turns on the person-query flag before the entity is
            ' loaded.
            Loccdpessoa = 0
            locinConsultaPessoa = True

            ' The code is spliced into the SQL through Val, so only a number reaches the WHERE
            ' clause. The LEFT JOIN keeps entities that have no street type.
            If Not supCreateRecordset(" SELECT * " & _
                                  " FROM   entidadeexterna AS A" & _
                                  " LEFT JOIN tipologradouro AS B" & _
                                  " ON B.cdtipologradouro = A.cdtipologradouro" & _
                                  " WHERE  A.cdentidade = " & Val(mskCdEntidade.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.msTipoPesquisa, glbPlataforma, SnpEntidade) Then Exit Sub

            ' When a row is found, SnpEntidade stays open for MostraDados and the inscription type
            ' is locked. The SEFIP checkbox is locked only while the rural-producer box is
            ' checked.
            If Not SnpEntidade.EOF Then
                MostraDados(False)
                cboTpInscricao.Enabled = False
                If ChkinProdutorRural.Value = 1 Then
                    chkinConsideraSefip.Enabled = False
                Else
                    chkinConsideraSefip.Enabled = True
                End If
            Else
                ' With no row, the recordset is closed, the inscription type is unlocked and
                ' LocInclui marks the record as new.
                SnpEntidade.Close()
                cboTpInscricao.Enabled = True
                LocInclui = True
            End If

            ' HabilitaBotoes runs in both branches, after the found or new state is set.
            HabilitaBotoes()

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtDtNascimento_Leave()
        Try
            ' Checks run in this order: supValidaCampo, filled, ValidaData, then non-blank. Each
            ' can end the handler, so IsDate6 only sees non-empty text.
            If Not supValidaCampo(txtDtNascimento) Then Exit Sub

            If Not supCampoPreenchido(txtDtNascimento) Then Exit Sub

            If Not ValidaData(txtDtNascimento) Then Exit Sub

            If txtDtNascimento.Text = "" Then Exit Sub

            If Not IsDate6(txtDtNascimento.Text) Then
                supSMsgBox("Data inválida " & txtDtNascimento.Text & ".", vbExclamation)
                supVoltaCampo(txtDtNascimento)
            Else
                ' A birth date later than the current date is rejected. For example, tomorrow's
                ' date returns the user to the field.
                If CDate6(txtDtNascimento.Text) > CDate6(VB.Now) Then
                    supSMsgBox("Data de Nascimento maior que a Data Atual.", vbExclamation)
                    supVoltaCampo(txtDtNascimento)
                End If
            End If

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdLogradouro_Leave()
        Dim xCidade As String, sSqlEntidade As String
        Dim SnpTipoLocal As DAORecordset
        Try

            If Not supValidaCampo(mskCdLogradouro) Then Exit Sub
            ' A blank street code becomes "0" and also clears street type and address, so old
            ' street data is not kept with code 0.
            If mskCdLogradouro.Text = "" Then
                mskCdLogradouro.Text = "0"
                mskCdTipoLogradouro.Text = ""
                txtdsEndereco.Text = ""
            End If

            xCidade = ""

            If Val(mskCdLogradouro.Text) > 0 Then

                ' ProcuraLogradouro returns the street name, held in xCidade and used later to
                ' build txtdsEndereco. An empty string means the street does not exist in this
                ' country, UF and municipality.
                xCidade = ProcuraLogradouro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdMunicipio.Text), mskCdLogradouro.Text)
                If xCidade = "" Then
                    supSMsgBox("Logradouro não cadastrado.", vbExclamation)
                    supVoltaCampo(mskCdLogradouro)
                    Exit Sub
                Else

                    sSqlEntidade = "SELECT * FROM PosicaoLogradouro WHERE "
                    sSqlEntidade = sSqlEntidade & "CdPais = " & loccdPaisLogradouro & " AND cdUf = " & loccdUFLogradouro & _
                                                  " AND cdMunicipio = " & Val(txtCdMunicipio.Text) & " AND CdLogradouro = " & Val(mskCdLogradouro.Text)

                    If Not supCreateRecordset(sSqlEntidade, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.msTipoPesquisa, glbPlataforma, SnpPosicaoLograd) Then Exit Sub

                    ' No position rows leaves the other fields untouched. More than one row closes
                    ' the recordset, calls ConsultaPosicao to let the user choose and exits before
                    ' the street-type query. Exactly one row is used directly.
                    If Not SnpPosicaoLograd.EOF Then

                        If SnpPosicaoLograd.RecordCount > 1 Then
                            SnpPosicaoLograd.Close()
                            ConsultaPosicao()
                            Exit Sub
                        Else
                            LocNrSegmento = SnpPosicaoLograd("nrSegmento").Value
                            ' With a non-zero segment, bairro, CEP and the address ("<type name>
                            ' <street name>") are filled from the position row. Those fields are
                            ' locked and focus goes to the complement. A zero segment sends the
                            ' user back to the street code.
                            If LocNrSegmento <> 0 Then
                                MskCdBairro.Text = SnpPosicaoLograd("cdBairro").Value
                                MskCdBairro.Description = ProcuraBairro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdMunicipio.Text), SnpPosicaoLograd("cdBairro").Value)
                                mskCdCep.Text = SnpPosicaoLograd("cdCep").Value
                                LocNrSegmento = SnpPosicaoLograd("nrSegmento").Value
                                txtdsEndereco.Text = RTrim(ProcuraTpLogradouro(SnpPosicaoLograd("CdTipoLogradouro").Value)) & " " & RTrim(xCidade)

                                mskCdCep.Enabled = False
                                txtdsEndereco.Enabled = False
                                MskCdBairro.Enabled = False
                                supVoltaCampo(txtdsComplemento)
                            Else
                                supVoltaCampo(mskCdLogradouro)
                            End If
                        End If

                    End If

                    ' Closes the recordset after the single-row and no-row paths; the multi-row
                    ' path already closed it and exited.
                    SnpPosicaoLograd.Close()

                    ' GROUP BY reduces the joined position rows to distinct street types. Only the
                    ' first row is used, and finding none sets the type to "0". The type field is
                    ' locked either way.
                    sSqlEntidade = " SELECT A.cdtipologradouro, "
                    sSqlEntidade = sSqlEntidade & " A.nmtipologradouro,"
                    sSqlEntidade = sSqlEntidade & " A.natipologradouro"
                    sSqlEntidade = sSqlEntidade & " FROM   tipologradouro AS A"
                    sSqlEntidade = sSqlEntidade & " INNER JOIN posicaologradouro AS B"
                    sSqlEntidade = sSqlEntidade & " ON B.cdtipologradouro = A.cdtipologradouro"
                    sSqlEntidade = sSqlEntidade & " Where B.cdlogradouro = " & Val(mskCdLogradouro.Text)
                    sSqlEntidade = sSqlEntidade & " AND B.cdmunicipio = " & Val(txtCdMunicipio.Text)
                    sSqlEntidade = sSqlEntidade & " AND B.cduf = " & loccdUFLogradouro
                    sSqlEntidade = sSqlEntidade & " GROUP  BY A.cdtipologradouro,"
                    sSqlEntidade = sSqlEntidade & " A.nmtipologradouro,"
                    sSqlEntidade = sSqlEntidade & " A.natipologradouro "

                    If Not supCreateRecordset(sSqlEntidade, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.msTipoPesquisa, glbPlataforma, SnpTipoLocal) Then Exit Sub

                    If Not SnpTipoLocal.EOF Then
                        mskCdTipoLogradouro.Text = SnpTipoLocal("CdTipoLogradouro").Value
                        mskCdTipoLogradouro.Description = SnpTipoLocal("nmtipologradouro").Value
                        mskCdTipoLogradouro.Enabled = False
                    Else
                        mskCdTipoLogradouro.Text = "0"
                        mskCdTipoLogradouro.Description = ""
                        mskCdTipoLogradouro.Enabled = False
                    End If

                    SnpTipoLocal.Close()

                End If

            Else
                ' Street code 0 means manual entry: CEP, address, bairro and type are unlocked and
                ' the user starts at the type field.
                mskCdCep.Enabled = True
                txtdsEndereco.Enabled = True
                MskCdBairro.Enabled = True
                mskCdTipoLogradouro.Enabled = True
                supVoltaCampo(mskCdTipoLogradouro)
            End If

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskNrAgenciaContaCor_Leave()
        Try
            If Not supValidaCampo(mskNrAgenciaContaCor) Then
                Exit Sub
            End If

            ' A blank or zero agency is stored as "0" with no description. Otherwise
            ' LeituraAgencia looks it up together with the current bank field.
            If mskNrAgenciaContaCor.Text <> "" And Not Val(mskNrAgenciaContaCor.Text) = 0 Then

                mskNrAgenciaContaCor.Description = LeituraAgencia(mskNrBancoContaCor.Text, mskNrAgenciaContaCor.Text)

                If mskNrAgenciaContaCor.Description = "" Then
                    supSMsgBox("Agência não cadastrada.", vbExclamation)
                    supVoltaCampo(mskNrAgenciaContaCor)
                    Exit Sub
                End If

            Else
                mskNrAgenciaContaCor.Description = ""
                mskNrAgenciaContaCor.Text = "0"
            End If

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskNrBancoContaCor_Leave()
        Try
            If Not supValidaCampo(mskNrBancoContaCor) Then
                Exit Sub
            End If

            ' A registered bank unlocks the agency field and moves the user into it. A blank or
            ' zero bank becomes "0" without touching the agency.
            If mskNrBancoContaCor.Text <> "" And Not Val(mskNrBancoContaCor.Text) = 0 Then

                mskNrBancoContaCor.Description = LeituraBanco(mskNrBancoContaCor.Text)

                If mskNrBancoContaCor.Description = "" Then
                    supSMsgBox("Banco não cadastrado.", vbExclamation)
                    supVoltaCampo(mskNrBancoContaCor)
                    Exit Sub
                Else
                    mskNrAgenciaContaCor.Enabled = True
                    supVoltaCampo(mskNrAgenciaContaCor)
                End If

            Else
                mskNrBancoContaCor.Description = ""
                mskNrBancoContaCor.Text = "0"
            End If

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrCaixaPostal_Leave()
        Try

            If Not supValidaCampo(msknrCaixaPostal) Then
                Exit Sub
            End If

            If msknrCaixaPostal.Text = "" Then
                ' Blank becomes "0"; no other check is made.
                msknrCaixaPostal.Text = "0"
            End If

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskNrContaCorrente_Leave()
        Try
            If Not supValidaCampo(mskNrContaCorrente) Then Exit Sub
            ' A blank account also clears its check digit, so a digit is never left without an
            ' account.
            If mskNrContaCorrente.Text = "" Then mskDigContaCorrente.Clear()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrEndereco_Leave()
        Try
            If Not supValidaCampo(mskNrEndereco) Then
                Exit Sub
            End If

            If mskNrEndereco.Text = "" Then
                ' Blank becomes "0"; no other check is made.
                mskNrEndereco.Text = "0"
            End If

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskNrInscricao_Leave()
        Try
            If Not supValidaCampo(msknrInscricao) Then Exit Sub
            ' Leaving toward the inscription-type combo skips the checks, so the type can be
            ' changed before the number is judged.
            If Me.Form.ActiveControl6 Is cboTpInscricao Then Exit Sub

            If Trim(msknrInscricao.Text) = "" Then
                supSMsgBox("M0001 - Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(msknrInscricao)
                Exit Sub
            End If

            ' ListIndex 0 validates the number as a CNPJ and 1 as a CPF. Any other index gets only
            ' the mandatory check above.
            If cboTpInscricao.ListIndex = 0 Then
                If supValidaCampo(msknrInscricao) Then
                    If Not supValidaCGC(msknrInscricao) Then
                        supSMsgBox("Número do CNPJ inválido.", vbExclamation)
                        supVoltaCampo(msknrInscricao)
                        Exit Sub
                    End If
                End If
            ElseIf cboTpInscricao.ListIndex = 1 Then
                If supValidaCampo(msknrInscricao) Then
                    If Not supValidaCPF(msknrInscricao) Then
                        supSMsgBox("Número do CPF inválido.", vbExclamation)
                        supVoltaCampo(msknrInscricao)
                        Exit Sub
                    End If
                End If
            End If
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads every entity ordered by code, moves to the last row and proposes its code plus one.
    ''' For example, a highest code of 57 gives 58, and an empty table gives 1. The result is
    ''' written into mskCdEntidade as text.
    ''' </summary>
    Private Sub sequencia()
        If supCreateRecordset(" SELECT * " & _
                                  " FROM   entidadeexterna AS A" & _
                                  " LEFT JOIN tipologradouro AS B" & _
                                  " ON B.cdtipologradouro = A.cdtipologradouro" & _
                                  " ORDER BY A.cdEntidade ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.msTipoPesquisa, glbPlataforma, SnpEntidade) Then

            If Not SnpEntidade.EOF Then
                SnpEntidade.MoveLast(0)
                mskCdEntidade.Text = SnpEntidade("cdEntidade").Value + 1
            Else
                mskCdEntidade.Text = 1
            End If

            SnpEntidade.Close()

        End If
    End Sub

    Public Sub txtCdMunicipio_Enter()
        Try
            ' Saves the municipality on entry and switches SSTabEntidade to tab 1.
            locCodMunicipio = Val(txtCdMunicipio.Text)
            TrocaTab(SSTabEntidade, 1)

            If Not snpEmpresa.EOF Then
                ' Country and UF are taken from snpEmpresa only while they are still 0, so values
                ' already chosen are kept.
                If loccdPaisLogradouro = 0 Then
                    loccdPaisLogradouro = snpEmpresa("cdPais").Value
                End If
                If loccdUFLogradouro = 0 Then
                    loccdUFLogradouro = snpEmpresa("cdUF").Value
                End If
            End If

            ' Copies country, UF and municipality into the *Ant fields as they are when the field
            ' is entered.
            loccdPaisAnt = loccdPaisLogradouro
            loccdUFAnt = loccdUFLogradouro
            loccdCidadeAnt = Val(txtCdMunicipio.Text)
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtCdMunicipio_KeyPress(ByRef KeyAscii As Short)
        Try

            ' Only backspace (8) and the digits 0–9 (48–57) get through. Setting KeyAscii to 0
            ' discards any other key.
            Select Case KeyAscii
                Case 8, 48 To 57 'cod tecla backspace e numeros
                Case Else
                    KeyAscii = 0
            End Select
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
