' Field-level event handlers for a branch registration screen, where each Leave handler first runs
' the control through supValidaCampo and stops if that fails. Blank codes are then set to "0", and
' a description is looked up for the indicator, bank, agency, street or municipality; a failed
' lookup shows a message and sends focus back with supVoltaCampo. The address fields share state:
' the municipality handlers store country and UF codes in LocCdPaisLogradouro and
' LocCdUFLogradouro, and the street lookup queries PosicaoLogradouro with them. Lookup dialogs
' exchange values through the globals glbParametro and glbItemSelect. Every handler passes
' exceptions to supTrataErro.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrFilial
    Inherits SUControlador


    Sub mskcdIndicadorSlr_Leave()
        Try
            If Not supValidaCampo(mskcdIndicadorSlr) Then Exit Sub

            ' A code whose Val is 0 ends the check without a lookup, so zero stands for no salary
            ' indicator.
            If Val(mskcdIndicadorSlr.Text) = 0 Then
                Exit Sub
            End If
            If mskcdIndicadorSlr.Text = "" Then
                mskcdIndicadorSlr.Text = "0"
                mskcdIndicadorSlr.Description = ""
                Exit Sub
            End If

            ' BuscaIndicador returns the indicator's description, and an empty result is treated
            ' as an unknown code.
            mskcdIndicadorSlr.Description = Me.BuscaIndicador(mskcdIndicadorSlr.Text)
            If mskcdIndicadorSlr.Description = "" Then
                supSMsgBox("Indicador Econômico para Salário, Inválido.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdIndicadorSlr)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills or unlocks the address, neighbourhood and CEP fields from the street code. It relies
    ''' on LocCdPaisLogradouro, LocCdUFLogradouro and txtCdMunicipio being set by the municipality
    ''' handlers first.
    ''' </summary>
    Sub mskCdLogradouro_Leave()
        Dim locNMLograd As String = ""
        Try
            If Not supValidaCampo(mskCdLogradouro) Then Exit Sub

            ' A blank code is set to "0" so that it takes the free-typed address branch below.
            If mskCdLogradouro.Text = "" Then
                mskCdLogradouro.Text = "0"
            End If

            If Val(mskCdLogradouro.Text) = 0 Then
                ' The address fields are cleared and unlocked only when an earlier street lookup
                ' locked them, so text typed by hand is not erased on every exit.
                If txtDsEndereco.Enabled = False Then
                    txtDsEndereco.Enabled = True
                    MskCdBairro.Enabled = True
                    mskCdCep.Enabled = True
                    txtDsEndereco.Clear()
                    MskCdBairro.Clear()
                    MskCdBairro.Description = ""
                    mskCdCep.Clear()
                    supVoltaCampo(txtDsEndereco)
                End If
            Else
                'Buscar se existe em PosicaoLogradouro.
                locNMLograd = modGPLIB.ProcuraLogradouro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdMunicipio.Text), mskCdLogradouro.Text)
                ' ProcuraLogradouro returns the street name for country, UF, municipality and
                ' code, and an empty name means the street is not registered.
                If locNMLograd = "" Then
                    supSMsgBox("Logradouro não Cadastrado.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskCdLogradouro)
                    Exit Sub
                End If

                ' The codes are joined straight into the SQL text. If the snapshot cannot be
                ' opened, the handler exits without a message and leaves the fields as they were.
                If Not supCreateRecordset("Select * from PosicaoLogradouro where " & "CdPais = " & LocCdPaisLogradouro & " And " &
                               "CdUF = " & LocCdUFLogradouro & " And " & "CdMunicipio = " & Val(txtCdMunicipio.Text) &
                               " And " & "CdLogradouro = " & Val(mskCdLogradouro.Text),
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tdOpenSnapshot, glbPlataforma, SnpPosicaoLograd) Then

                    Exit Sub
                End If

                If SnpPosicaoLograd.EOF = False Then

                    'Verifica se o logradouro tem segmento com mais
                    'de 1 ocorrencia, neste caso mostra a tela para
                    'escolher uma posicao, caso tenha mais de uma ocorrencia.
                    If SnpPosicaoLograd.RecordCount > 1 Then
                        SnpPosicaoLograd.Close()
                        ConsultaPosicao()
                        Exit Sub
                    End If
                    'Fim do tratamento de segmento com mais de 1 ocorrencia.

                    LocNrSegmento = SnpPosicaoLograd("nrSegmento").Value
                    ' A nonzero segment copies neighbourhood, CEP and address from the single row
                    ' and locks them, so they stay consistent with the street code. A zero segment
                    ' only returns focus to the street code.
                    If LocNrSegmento <> 0 Then
                        MskCdBairro.Text = SnpPosicaoLograd("cdBairro").Value
                        MskCdBairro.Description = modGPLIB.ProcuraBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdMunicipio.Text), SnpPosicaoLograd("cdBairro").Value)
                        mskCdCep.Text = SnpPosicaoLograd("cdCep").Value
                        LocNrSegmento = SnpPosicaoLograd("nrSegmento").Value
                        ' The address is built from the trimmed street-type description, one space
                        ' and the trimmed name; for example "AV   " and "CENTRAL  " give "AV
                        ' CENTRAL".
                        txtDsEndereco.Text = RTrim(modGPLIB.ProcuraTpLogradouro(SnpPosicaoLograd("cdTipoLogradouro").Value)) & " " & RTrim(locNMLograd)

                        txtDsEndereco.Enabled = False
                        MskCdBairro.Enabled = False
                        mskCdCep.Enabled = False

                        supVoltaCampo(txtdsComplemento)
                    Else
                        supVoltaCampo(mskCdLogradouro)
                    End If
                End If
                ' Closes the snapshot for the empty and single-row cases; the multi-row case
                ' closed it earlier.
                SnpPosicaoLograd.Close()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the current bank code in glbParametro before opening the agency dialog. A non-empty
    ''' glbItemSelect is taken as the chosen agency, its description is read for that bank, and
    ''' focus moves on to the account number.
    ''' </summary>
    Sub mskNrAgenciaContaCor_ButtonClick()
        Try
            glbParametro = mskNrBancoContaCor.Text
            modGPLIB.ConsultaTabela("Agência", "")
            If glbItemSelect <> "" Then
                mskNrAgenciaContaCor.Text = glbItemSelect
                mskNrAgenciaContaCor.Description = Me.LeituraAgencia(mskNrBancoContaCor.Text, mskNrAgenciaContaCor.Text)
                supVoltaCampo(txtnrContaCorrente)
            Else
                supVoltaCampo(mskNrAgenciaContaCor)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' F2 sends focus back to this same field through supVoltaCampo.
    ''' </summary>
    Sub mskNrAgenciaContaCor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If (KeyCode = vbKeyF2) Then
                supVoltaCampo(mskNrAgenciaContaCor)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskNrAgenciaContaCor_Leave()
        Try
            If Not supValidaCampo(mskNrAgenciaContaCor) Then Exit Sub
            ' "And" evaluates both sides. A blank or zero agency clears the description and stores
            ' "0"; any other value is checked together with the bank code currently in the bank
            ' field.
            If mskNrAgenciaContaCor.Text <> "" And Val(mskNrAgenciaContaCor.Text) <> 0 Then
                mskNrAgenciaContaCor.Description = Me.LeituraAgencia(mskNrBancoContaCor.Text, mskNrAgenciaContaCor.Text)
                If mskNrAgenciaContaCor.Description = "" Then
                    supSMsgBox("Agência não cadastrada.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskNrAgenciaContaCor)
                    Exit Sub
                End If
            Else
                mskNrAgenciaContaCor.Description = ""
                mskNrAgenciaContaCor.Text = "0"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the current-account agency button, but with the FGTS bank field. Focus returns
    ''' to the agency field in both branches.
    ''' </summary>
    Sub mskNrAgenciaContaFGTS_ButtonClick()
        Try
            glbParametro = mskNrBancoContaFGTS.Text
            modGPLIB.ConsultaTabela("Agência", "")
            If glbItemSelect <> "" Then
                mskNrAgenciaContaFGTS.Text = glbItemSelect
                mskNrAgenciaContaFGTS.Description = Me.LeituraAgencia(mskNrBancoContaFGTS.Text, mskNrAgenciaContaFGTS.Text)
                supVoltaCampo(mskNrAgenciaContaFGTS)
            Else
                supVoltaCampo(mskNrAgenciaContaFGTS)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskNrAgenciaContaFGTS_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If (KeyCode = vbKeyF2) Then
                supVoltaCampo(mskNrAgenciaContaFGTS)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the FGTS agency against the FGTS bank field. A blank or zero agency becomes "0" with
    ''' no description.
    ''' </summary>
    Sub mskNrAgenciaContaFGTS_Leave()
        Try
            If Not supValidaCampo(mskNrAgenciaContaFGTS) Then Exit Sub
            If mskNrAgenciaContaFGTS.Text <> "" And Val(mskNrAgenciaContaFGTS.Text) <> 0 Then
                mskNrAgenciaContaFGTS.Description = Me.LeituraAgencia(mskNrBancoContaFGTS.Text, mskNrAgenciaContaFGTS.Text)

                If mskNrAgenciaContaFGTS.Description = "" Then
                    supSMsgBox("Agência não cadastrada.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskNrAgenciaContaFGTS)
                    Exit Sub
                End If
            Else
                mskNrAgenciaContaFGTS.Description = ""
                mskNrAgenciaContaFGTS.Text = "0"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskNrBancoContaCor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If (KeyCode = vbKeyF2) Then
                supVoltaCampo(mskNrBancoContaCor)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A blank or zero bank is stored as "0" with an empty description. Any other code must have a
    ''' description from LeituraBanco, or focus returns with a message.
    ''' </summary>
    Sub mskNrBancoContaCor_Leave()
        Try
            If Not supValidaCampo(mskNrBancoContaCor) Then Exit Sub
            If mskNrBancoContaCor.Text <> "" And Val(mskNrBancoContaCor.Text) <> 0 Then
                mskNrBancoContaCor.Description = Me.LeituraBanco(mskNrBancoContaCor.Text)
                If mskNrBancoContaCor.Description = "" Then
                    supSMsgBox("Banco não cadastrado.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskNrBancoContaCor)
                    Exit Sub
                End If
            Else
                mskNrBancoContaCor.Description = ""
                mskNrBancoContaCor.Text = "0"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Bank lookup for the FGTS account. After a selection the description is filled and focus
    ''' moves to the FGTS agency field, which depends on this bank.
    ''' </summary>
    Sub mskNrBancoContaFGTS_ButtonClick()
        Try
            modGPLIB.ConsultaTabela("Banco", "")
            If glbItemSelect <> "" Then
                mskNrBancoContaFGTS.Text = glbItemSelect
                mskNrBancoContaFGTS.Description = Me.LeituraBanco(mskNrBancoContaFGTS.Text)
                supVoltaCampo(mskNrAgenciaContaFGTS)
            Else
                supVoltaCampo(mskNrBancoContaFGTS)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskNrBancoContaFGTS_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If (KeyCode = vbKeyF2) Then
                supVoltaCampo(mskNrBancoContaFGTS)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskNrBancoContaFGTS_Leave()
        Try
            If Not supValidaCampo(mskNrBancoContaFGTS) Then Exit Sub
            If mskNrBancoContaFGTS.Text <> "" And Val(mskNrBancoContaFGTS.Text) <> 0 Then
                mskNrBancoContaFGTS.Description = Me.LeituraBanco(mskNrBancoContaFGTS.Text)
                If mskNrBancoContaFGTS.Description = "" Then
                    supSMsgBox("Banco não cadastrado.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskNrBancoContaFGTS)
                    Exit Sub
                End If
            Else
                mskNrBancoContaFGTS.Description = ""
                mskNrBancoContaFGTS.Text = "0"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The only rule here is that a blank mailbox number becomes "0".
    ''' </summary>
    Sub msknrCaixaPostal_Leave()
        Try
            If Not supValidaCampo(msknrCaixaPostal) Then Exit Sub

            If msknrCaixaPostal.Text = "" Then
                msknrCaixaPostal.Text = "0"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A blank street number is stored as "0".
    ''' </summary>
    Sub mskNrEndereco_Leave()
        Try
            If Not supValidaCampo(mskNrEndereco) Then Exit Sub

            If mskNrEndereco.Text = "" Then
                mskNrEndereco.Text = "0"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only ASCII 48–57, the digits 0–9, get through. Every other key, control keys included, is
    ''' cancelled by setting KeyAscii to 0.
    ''' </summary>
    Sub mskNrInscricao_KeyPress(ByRef KeyAscii As Short)
        Try
            If Not ((KeyAscii >= 48 And KeyAscii <= 57)) Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the branch registration number against the company's registration type in snpEmpresa.
    ''' Type 1 is checked as a CNPJ, type 4 as a CPF, and other types pass unchecked.
    ''' </summary>
    Sub msknrInscricao_Leave()
        Dim locCGC As Double
        Dim locString As String = ""

        Try
            If Not supValidaCampo(mskNrInscricao) Then Exit Sub
            If Not supCampoPreenchido(mskNrInscricao) Then Exit Sub

            If snpEmpresa("tpInscricao").Value = 1 Then
                'CNPJ Filial
                locString = mskNrInscricao.Text

                ' The company number is zero-padded to 14 digits so that its first 8 characters
                ' are always the company root.
                locStringCGC = VB6Methods.Format6(snpEmpresa("nrInscricao").Value, "00000000000000", 0, 0)

                ' The first 8 digits of the company number and the branch text padded to 6 digits
                ' are combined into locCGC, which ValidaCGC then checks.
                locCGC = VB6Methods.Format6(Mid(locStringCGC, 1, 8), "00000000", 0, 0) +
                         VB6Methods.Format6(locString, "000000", 0, 0)

                If supValidaCampo(mskNrInscricao) Then
                    If Not modGPLIB.ValidaCGC(locCGC) Then
                        supSMsgBox("Número CGC não está correto.", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskNrInscricao)
                        Exit Sub
                    End If
                End If
            End If

            If snpEmpresa("tpInscricao").Value = 4 Then 'CPF
                If supValidaCampo(mskNrInscricao) Then
                    ' For CPF companies the branch field itself is checked by supValidaCPF, with
                    ' no company root involved.
                    If Not supValidaCPF(mskNrInscricao) Then
                        supSMsgBox("Número CPF não está correto.", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskNrInscricao)
                        Exit Sub
                    End If
                End If
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub msknrMesDataBaseReajuste_Leave()
        Try
            If Not supValidaCampo(msknrMesDataBaseReajuste) Then Exit Sub

            ' Only the upper bound is checked, so any value up to 12, zero included, is accepted.
            If Val(msknrMesDataBaseReajuste.Text) > 12 Then
                supSMsgBox("Mês não pode ser Maior que 12.", vbExclamation + vbOKOnly)
                supVoltaCampo(msknrMesDataBaseReajuste)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current country, UF and municipality so that the Leave handler can tell whether
    ''' anything changed, then switches ocxTab to tab 1.
    ''' </summary>
    Sub txtCdMunicipio_Enter()
        Try
            loccdPaisAnt = LocCdPaisLogradouro
            loccdUFAnt = LocCdUFLogradouro
            locCdMunicipioAnt = Val(txtCdMunicipio.Text)

            TrocaTab(ocxTab, 1)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtCdMunicipio_KeyPress(ByRef KeyAscii As Short)
        Try
            If Not ((KeyAscii >= 48 And KeyAscii <= 57)) Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtCdMunicipio_Leave()
        Try
            If Not supValidaCampo(txtCdMunicipio) Then Exit Sub
            If Not supCampoPreenchido(txtCdMunicipio) Then Exit Sub

            ' An unchanged location skips the lookup, so leaving the field without editing keeps
            ' the current description and labels.
            If loccdPaisAnt = LocCdPaisLogradouro And loccdUFAnt = LocCdUFLogradouro And locCdMunicipioAnt = Val(txtCdMunicipio.Text) Then Exit Sub

            ' ConsultaCidade's result goes into glbItemSelect, and an empty result means no
            ' municipality matched the typed code.
            glbItemSelect = modGPLIB.ConsultaCidade(txtCdMunicipio.Text)

            If glbItemSelect = "" Then
                supSMsgBox("Indique qual Município que deseja.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtCdMunicipio)
                Exit Sub
            Else
                ' supRetiraRetorno is called repeatedly and its results are taken in a fixed
                ' order: municipality code, description, UF, then country. Reordering these lines
                ' would put the wrong parts in each field.
                txtCdMunicipio.Text = supRetiraRetorno
                txtCdMunicipio.Description = supRetiraRetorno
                LocCdUFLogradouro = supRetiraRetorno
                LocCdPaisLogradouro = supRetiraRetorno

                lblNmPais.Caption = modGPLIB.ProcuraPais(LocCdPaisLogradouro)
                ' ProcuraUF's result is then read the same way. The first part becomes
                ' ufFilialAtual and the second is added to the country label, giving text such as
                ' "country  -  value".
                glbItemSelect = modComum.ProcuraUF(LocCdPaisLogradouro, LocCdUFLogradouro)

                glbSQL = supRetiraRetorno()
                ufFilialAtual = glbSQL
                glbSQL = supRetiraRetorno()
                lblNmPais.Caption += "  -  " & glbSQL
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtdsComplemento_Leave()
        Try
            ' The complement goes through field validation only and is not required to be filled.
            supValidaCampo(txtdsComplemento)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtdsEndereco_Leave()
        Try
            If Not supValidaCampo(txtDsEndereco) Then Exit Sub
            ' Required field: it must pass validation and be filled.
            If Not supCampoPreenchido(txtDsEndereco) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtEmail_Leave()
        Try
            If Not supValidaCampo(txtEmail) Then Exit Sub
            ' An invalid e-mail switches ocxTab to tab 1 before returning focus, so the field is
            ' on the visible tab.
            If Not supValidaEmail(txtEmail.Text) Then
                supSMsgBox("Email inválido.", vbExclamation + vbOKOnly)
                TrocaTab(ocxTab, 1)
                supVoltaCampo(txtEmail)

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtNaFilial_Leave()
        Try
            If Not supValidaCampo(txtNaFilial) Then Exit Sub
            ' Required field checked by supValidaCampo and then supCampoPreenchido.
            If Not supCampoPreenchido(txtNaFilial) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub txtNmFilial_Leave()
        Try
            If Not supValidaCampo(txtNmFilial) Then Exit Sub
            ' The branch name must pass validation and be filled.
            If Not supCampoPreenchido(txtNmFilial) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
