' Backs a beneficiary form for this controller: it shows the stored address of the current
' snpBeneficiario row, and its Leave and Enter handlers check the codes typed into mask fields
' against lookups and database queries. A check fails when a lookup returns an empty Description
' or a query finds no row; the handler then shows a message and calls supVoltaCampo on the field.
' MoveEndereco sets LocCdPaisLogradouro, LocCdUFLogradouro and LocNrSegmento, and the bairro and
' logradouro handlers later use them as lookup keys, so they depend on those values being loaded
' first. Each handler passes exceptions to supTrataErro.
Partial Public Class clrBeneficiario
    Inherits SULibrary.SUControlador


#Region "Controls"

    ''' <summary>
    ''' Shows the country name, with the UF text appended by MoveEndereco when the stored UF is
    ''' non-zero.
    ''' </summary>
    Public WithEvents lblNmPais As SUControls.ISULabel
    Public WithEvents txtDsComplLogradouro As SUControls.ISUMask
    ''' <summary>
    ''' Text holds the bairro code and Description its looked-up name; MoveEndereco and
    ''' mskCdLogradouro_Leave disable it when the name comes from a registered logradouro.
    ''' </summary>
    Public WithEvents MskCdBairro As SUControls.ISUMask

#End Region

#Region "Methods"


    ' --------------------------------------------------------------------------------
    ' Procedure : MoveEndereco
    ' Purpose   : Apresenta endereço
    ' --------------------------------------------------------------------------------
    '
    Private Sub MoveEndereco()

        ' Country is resolved first because the UF, municipality and bairro lookups below all take
        ' LocCdPaisLogradouro as their first key; a zero country clears the caption.
        If snpBeneficiario("cdPais").Value = 0 Then
            LocCdPaisLogradouro = 0
            lblNmPais.Caption = ""
        Else
            LocCdPaisLogradouro = snpBeneficiario("cdPais").Value
            lblNmPais.Caption = ProcuraPais(LocCdPaisLogradouro)
        End If

        ' A zero UF leaves the caption as the country name alone, but LocCdUFLogradouro is still
        ' reset so later lookups do not use a previous record's UF.
        If snpBeneficiario("cdUF").Value = 0 Then
            LocCdUFLogradouro = 0
        Else
            LocCdUFLogradouro = snpBeneficiario("cdUF").Value
            SULibrary.glbItemSelect = ProcuraUF(LocCdPaisLogradouro, LocCdUFLogradouro)
            SULibrary.glbSQL = supRetiraRetorno()
            SULibrary.glbSQL = supRetiraRetorno()
            ' The value left in glbSQL after the second supRetiraRetorno call is appended after "
            ' -  " to the country name set above.
            lblNmPais.Caption = lblNmPais.Caption & "  -  " & SULibrary.glbSQL
        End If
        ' A zero municipality shows "0" with a single-space description; otherwise its name is
        ' looked up with the country and UF keys resolved just above.
        If snpBeneficiario("cdMunicipio").Value = 0 Then
            txtCdCidadeLogradouro.Text = "0"
            txtCdCidadeLogradouro.Description = " "
        Else
            txtCdCidadeLogradouro.Text = snpBeneficiario("cdMunicipio").Value
            txtCdCidadeLogradouro.Description = LeituraMunicipio(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text))
        End If

        ' Street text and complement are copied unchanged, whether or not a registered logradouro
        ' code exists.
        txtDsEndereco.Text = snpBeneficiario("DsEndereco").Value
        txtDsComplLogradouro.Text = snpBeneficiario("DsComplemento").Value

        If snpBeneficiario("NrEndereco").Value = 0 Then
            mskNrEndereco.Text = "0"
        Else
            mskNrEndereco.Text = snpBeneficiario("NrEndereco").Value
        End If

        ' The bairro lookup reads the city from txtCdCidadeLogradouro, so it must run after the
        ' municipality step has filled that field.
        If snpBeneficiario("cdBairro").Value = 0 Then
            MskCdBairro.Text = "0"
            MskCdBairro.Description = ""
        Else
            MskCdBairro.Text = snpBeneficiario("cdBairro").Value
            MskCdBairro.Description = ProcuraBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(MskCdBairro.Text))
        End If
        ' A non-zero CEP is zero-padded to eight digits with a dash, so 1310100 displays as
        ' "01310-100".
        If snpBeneficiario("cdCep").Value = 0 Then
            mskcdCep.Text = "0"
        Else
            mskcdCep.Text = VBLibrary.VB6Methods.Format6(snpBeneficiario("cdCep").Value, "00000-000", 0, 0)
        End If

        ' Code and segment are reset before the check so a record with no logradouro leaves no
        ' value from the previously shown beneficiary.
        mskCdLogradouro.Text = "0"
        LocNrSegmento = 0
        If snpBeneficiario("cdLogradouro").Value > 0 Then
            mskCdLogradouro.Text = snpBeneficiario("cdLogradouro").Value
            LocNrSegmento = snpBeneficiario("nrSegmento").Value
        End If

        ' With a registered logradouro, street, bairro and CEP come from its PosicaoLogradouro
        ' row, so they are locked as mskCdLogradouro_Leave does.
        If snpBeneficiario("cdLogradouro").Value > 0 Then
            txtDsEndereco.Enabled = False
            MskCdBairro.Enabled = False
            mskcdCep.Enabled = False
        End If

    End Sub


    ' --------------------------------------------------------------------------------
    ' Procedure : MskCdBairro_Leave
    ' Purpose   : Leitura Bairro
    ' --------------------------------------------------------------------------------
    '
    Public Sub MskCdBairro_Leave()

        Try

            ' Exits quietly when supValidaCampo or supCampoPreenchido rejects the field, so the
            ' lookup below runs only on an accepted, filled code.
            If Not supValidaCampo(MskCdBairro) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(MskCdBairro) Then
                Exit Sub
            End If
            ' Uses the country and UF kept by MoveEndereco and the current city text; an empty
            ' result means the bairro is not registered for that city.
            MskCdBairro.Description = ProcuraBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), Val(MskCdBairro.Text))
            If MskCdBairro.Description = "" Then
                supSMsgBox("Bairro não cadastrado.", MsgBoxStyleDefinitions.Exclamation)
                supVoltaCampo(MskCdBairro)
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskCdBeneficiario_Leave()

        Try

            ' Moving focus to a navigation button or to the matrícula or contract fields skips the
            ' check, so the user can leave without the mandatory-field message.
            If Form.ActiveControl6 Is cmdPrimeiroBeneficiario Then Exit Sub
            If Form.ActiveControl6 Is cmdBeneficiarioAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdProximoBeneficiario Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoBeneficiario Then Exit Sub
            If Form.ActiveControl6 Is txtCdMatricula Then Exit Sub
            If Form.ActiveControl6 Is mskSqContrato Then Exit Sub

            ' Val normalizes the text, so "007" becomes "7" and non-numeric input becomes "0",
            ' which the zero check below then rejects.
            mskCdBeneficiario.Text = Val(mskCdBeneficiario.Text)
            If Not supValidaCampo(mskCdBeneficiario) Then
                Exit Sub
            End If

            If (mskCdBeneficiario.Text = "") Or (Val(mskCdBeneficiario.Text) = 0) Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyleDefinitions.Exclamation)
                supVoltaCampo(mskCdBeneficiario)
                Exit Sub
            Else
                ' Leitura runs only for a non-zero code.
                Leitura()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdGrauDependencia_Leave()

        Try

            If Not supValidaCampo(mskcdGrauDependencia) Then
                Exit Sub
            End If

            ' The relationship code is mandatory only once a beneficiary code greater than zero is
            ' entered.
            If (Val(mskcdGrauDependencia.Text) = 0) And (Val(mskCdBeneficiario.Text) > 0) Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyleDefinitions.Exclamation)
                supVoltaCampo(mskcdGrauDependencia)
                Exit Sub
            End If
            ' LeituraGrauDependencia is expected to fill Description; an empty Description
            ' afterwards means the code was not found.
            If mskcdGrauDependencia.Text <> "" And Val(mskcdGrauDependencia.Text) <> 0 Then
                LeituraGrauDependencia()
                If mskcdGrauDependencia.Description = "" Then
                    supSMsgBox("Relação de Dependência não cadastrado.", MsgBoxStyleDefinitions.Exclamation)
                    supVoltaCampo(mskcdGrauDependencia)
                End If
            Else
                ' A blank or zero code is normalized to "0" with no description.
                mskcdGrauDependencia.Description = ""
                mskcdGrauDependencia.Text = "0"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ' --------------------------------------------------------------------------------
    ' Procedure : MskCdIdadeLimite_Enter
    ' Purpose   : Habilita Entrada Data Limite Dependencia de Plano
    ' --------------------------------------------------------------------------------
    '
    Public Sub MskCdIdadeLimite_Enter()

        Try

            ' The limit date is enabled each time the age field gains focus; the Leave handler may
            ' disable it again.
            MskDtLimite.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ' --------------------------------------------------------------------------------
    ' Procedure : MskCdIdadeLimite_Leave
    ' Purpose   : Idade Limite para Dependente Plano Oficial
    ' --------------------------------------------------------------------------------
    '
    Public Sub MskCdIdadeLimite_Leave()

        Try

            ' Both values go through Val, so a birth date such as "15/03/1980" counts as 15 and is
            ' non-zero; when either is zero the age defaults to "99" and the date stays enabled.
            If Val(MskCdIdadeLimite.Text) > 0 And Val(mskDtNascimento.Text) > 0 Then
                MskDtLimite.Enabled = False
            Else
                MskCdIdadeLimite.Text = "99"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ' --------------------------------------------------------------------------------
    ' Procedure : mskCdLogradouro_Leave
    ' Purpose   : Leitura Posicao
    ' --------------------------------------------------------------------------------
    '
    Public Sub mskCdLogradouro_Leave()

        Dim LocDsEndereco As String = ""

        Try

            LocDsEndereco = ""

            If Not supValidaCampo(mskCdLogradouro) Then
                Exit Sub
            End If

            ' An empty code is treated as zero, meaning no registered logradouro.
            If mskCdLogradouro.Text = "" Then
                mskCdLogradouro.Text = "0"
            End If

            ' Zero unlocks and clears the fields a registered logradouro had filled, but only if
            ' they were locked, so free-typed address text is kept.
            If Val(mskCdLogradouro.Text) = 0 Then
                If txtDsEndereco.Enabled = False Then
                    txtDsEndereco.Enabled = True
                    MskCdBairro.Enabled = True
                    mskcdCep.Enabled = True
                    txtDsEndereco.Clear()
                    MskCdBairro.Clear()
                    MskCdBairro.Description = ""
                    mskcdCep.Clear()
                    supVoltaCampo(txtDsEndereco)
                End If
            Else
                ' An empty description from ProcuraLogradouro means the code does not exist for
                ' the current country, UF and city.
                LocDsEndereco = ProcuraLogradouro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), mskCdLogradouro.Text)
                txtDsEndereco.Text = RTrim(LocDsEndereco)
                If LocDsEndereco = "" Then
                    supSMsgBox("Logradouro não cadastrado.", MsgBoxStyleDefinitions.Exclamation)
                    supVoltaCampo(mskCdLogradouro)
                Else

                    ' Loads every segment row of this logradouro in the current city; a failed
                    ' open leaves the handler without touching the fields.
                    If Not supCreateRecordset("select * from PosicaoLogradouro Where " & _
                                  "CdPais = " & LocCdPaisLogradouro & " and " & _
                                  "cdUf = " & LocCdUFLogradouro & " And " & _
                                  "cdMunicipio = " & Val(txtCdCidadeLogradouro.Text) & " And " & _
                                  "CdLogradouro = " & Val(mskCdLogradouro.Text), _
                                   0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, _
                                   glbPlataforma, SnpPosicaoLograd) Then


                        Exit Sub
                    End If
                    If Not SnpPosicaoLograd.EOF Then
                        ' The move to the last row and back makes RecordCount reflect all rows,
                        ' since a DAO recordset counts only the rows it has reached.
                        SnpPosicaoLograd.MoveLast()
                        SnpPosicaoLograd.MoveFirst()

                        ' With several segments, ConsultaPosicao offers a choice through
                        ' glbItemSelect; a non-empty choice reopens the set filtered to that
                        ' nrSegmento, while an empty one keeps the first row.
                        If SnpPosicaoLograd.RecordCount > 1 Then
                            ConsultaPosicao()
                            If glbItemSelect <> "" Then
                                SnpPosicaoLograd.Close()
                                If Not supCreateRecordset("select * from PosicaoLogradouro Where " & _
                                  "CdPais = " & LocCdPaisLogradouro & " and " & _
                                  "cdUf = " & LocCdUFLogradouro & " And " & _
                               "cdMunicipio = " & Val(txtCdCidadeLogradouro.Text) & " And " & _
                               "CdLogradouro = " & Val(mskCdLogradouro.Text) & " AND " & _
                                      "nrSegmento = " & glbItemSelect, _
                                       0, _
                                     glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, _
                                    glbPlataforma, SnpPosicaoLograd) Then

                                    Exit Sub
                                End If
                            End If
                        Else
                            ' A single row is taken as the segment directly.
                            LocNrSegmento = SnpPosicaoLograd("nrSegmento").Value
                        End If

                        ' The chosen row fills bairro, CEP and segment, and the street text gets
                        ' the type name in front, so type "Rua" and name "das Flores" give "Rua
                        ' das Flores".
                        If Not SnpPosicaoLograd.EOF Then
                            MskCdBairro.Text = SnpPosicaoLograd("cdBairro").Value
                            MskCdBairro.Description = ProcuraBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(txtCdCidadeLogradouro.Text), SnpPosicaoLograd("cdBairro").Value)
                            mskcdCep.Text = SnpPosicaoLograd("cdCep").Value
                            LocNrSegmento = SnpPosicaoLograd("NrSegmento").Value
                            txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(SnpPosicaoLograd("CdTipoLogradouro").Value)) & " " & RTrim(LocDsEndereco)
                            ' Fields filled from the registered row are locked and focus moves to
                            ' the complement, matching what MoveEndereco does for a stored
                            ' logradouro.
                            txtDsEndereco.Enabled = False
                            MskCdBairro.Enabled = False
                            mskcdCep.Enabled = False
                            supVoltaCampo(txtDsComplLogradouro)
                        Else
                            supVoltaCampo(mskCdLogradouro)
                        End If
                    End If
                    SnpPosicaoLograd.Close()
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ' --------------------------------------------------------------------------------
    ' Procedure : mskcdTexto_Leave
    ' Purpose   : Leitura Textos
    ' --------------------------------------------------------------------------------
    '
    Public Sub mskcdTexto_Leave()

        Try
            ' DoEvents6 lets pending UI messages run before the field is validated.
            VBLibrary.VB6Methods.DoEvents6()
            If Not supValidaCampo(mskcdTexto) Then
                Exit Sub

            End If
            ' Clearing first means a zero or blank code ends with no description.
            mskcdTexto.Description = ""
            If Val(mskcdTexto.Text) > 0 Then

                ' No recordset argument is passed, so the result is read from glbSnapShot.
                If Not supCreateRecordset("SELECT * FROM  texto where " & _
                  "CdTexto = " & Val(mskcdTexto.Text), _
                   0, _
                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, _
                   glbPlataforma) Then


                    Exit Sub
                End If

                If glbSnapShot.EOF Then
                    supSMsgBox("Texto não cadastrado.", MsgBoxStyleDefinitions.Exclamation)
                    supVoltaCampo(mskcdTexto)
                Else
                    mskcdTexto.Description = glbSnapShot("NmTexto").Value
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Runs on every exit from the Try block, including the early Exit Sub branches.
            glbSnapShot.Close()
        End Try

    End Sub


    ' --------------------------------------------------------------------------------
    ' Procedure : mskcdTipoContaCorrente_Leave
    ' Purpose   : Leitura Tipo Conta Corrente
    ' --------------------------------------------------------------------------------
    '
    Public Sub mskcdTipoContaCorrente_Leave()

        Try

            If Not supValidaCampo(mskcdTipoContaCorrente) Then
                Exit Sub
            End If

            ' The account type is optional: blank or zero just clears the description.
            If (mskcdTipoContaCorrente.Text = "") Or (Val(mskcdTipoContaCorrente.Text) = 0) Then
                mskcdTipoContaCorrente.Description = ""
                Exit Sub
            Else
                mskcdTipoContaCorrente.Description = LeituraTipoContaCorrente(mskcdTipoContaCorrente.Text)
                If mskcdTipoContaCorrente.Description = "" Then
                    supSMsgBox("Tipo de conta corrente inválido.", MsgBoxStyleDefinitions.Exclamation)
                    supVoltaCampo(mskcdTipoContaCorrente)
                Else
                    ' When a DOC/OP type is set, the two types must differ, so entering 2 in both
                    ' is rejected and focus returns here.
                    If Val(mskcdTipoContaDOCOP.Text) > 0 Then
                        If Val(mskcdTipoContaCorrente.Text) = Val(mskcdTipoContaDOCOP.Text) Then
                            supSMsgBox("Tipo de conta corrente deve ser diferente do Tipo de conta DOC/OP.", MsgBoxStyleDefinitions.Exclamation)
                            supVoltaCampo(mskcdTipoContaCorrente)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskCdVerba_Leave()

        Dim SnpVerba As VBLibrary.DAORecordset, snpBeneficiarioLocalTransf As VBLibrary.DAORecordset

        Try

            If Form.ActiveControl6 Is cmdPrimeiroBeneficiario Then Exit Sub
            If Form.ActiveControl6 Is cmdBeneficiarioAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdProximoBeneficiario Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoBeneficiario Then Exit Sub
            If Not supValidaCampo(mskCdVerba) Then
                Exit Sub
            End If
            ' When glfBeneficiarioDirf_31122499 is True, the whole verba check is skipped.
            If Not glfBeneficiarioDirf_31122499 Then
                If Not supCampoPreenchido(mskCdVerba) Then
                    Exit Sub
                End If
                If (mskCdVerba.Text = "") Or Val(mskCdVerba.Text) = 0 Then
                    Exit Sub
                End If
                If Not supValidaCampo(mskCdVerba) Then
                    Exit Sub
                End If
                If Not supCampoPreenchido(mskCdVerba) Then
                    Exit Sub
                End If
                ' The verba must exist in the Verba table; its DsAbreviada becomes the field
                ' description.
                If Not supCreateRecordset("Select * from Verba where " & _
                                 " CdVerba = " & Val(mskCdVerba.Text), _
                                  0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, _
                                  glbPlataforma, SnpVerba) Then


                    Exit Sub
                End If
                If SnpVerba.EOF Then
                    supSMsgBox("Verba inexistente.", MsgBoxStyleDefinitions.Exclamation)
                    SnpVerba.Close()
                    supVoltaCampo(mskCdVerba)
                    Exit Sub
                End If
                mskCdVerba.Description = SnpVerba("DsAbreviada").Value
                SnpVerba.Close()


                ' Searches beneficiaries of the same selected employee and contract that already
                ' use this verba.
                If Not supCreateRecordset("SELECT * FROM  Beneficiario where" & _
                                    " cdmatricula = " & Val(SelecaoFuncionario.Matricula) & " AND SqContrato = " & SelecaoFuncionario.Contrato & _
                                    " AND cdVerba = " & Val(mskCdVerba.Text), _
                                     0, _
                                     glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseODBCCursor, _
                                     glbPlataforma, snpBeneficiarioLocalTransf) Then


                    Exit Sub
                End If

                If Not snpBeneficiarioLocalTransf.EOF Then
                    ' Only the first matching row is compared; the verba is refused when it
                    ' belongs to a beneficiary other than the one being edited.
                    If snpBeneficiarioLocalTransf("cdBeneficiario").Value <> Val(mskCdBeneficiario.Text) Then
                        supSMsgBox("Funcionário já possui esta verba para o beneficiário: " & vbCr & snpBeneficiarioLocalTransf("cdBeneficiario").Value & " - " & snpBeneficiarioLocalTransf("nmBeneficiario").Value & ".", MsgBoxStyleDefinitions.Critical)
                        supVoltaCampo(mskCdVerba)
                        Exit Sub
                    End If

                End If
                snpBeneficiarioLocalTransf.Close()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

End Class
