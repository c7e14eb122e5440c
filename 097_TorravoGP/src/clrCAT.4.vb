' Handles the field events of a work accident report (CAT) form for eSocial. Most Leave handlers
' validate a typed code and look it up, either with a database query or through the shared
' glfESocialValida object. A valid code fills the field's Description; an invalid one shows a
' message and returns focus to the field through supVoltaCampo. ButtonClick handlers open lookup
' pickers, then read the chosen row from glbItemSelect with successive supRetiraRetorno calls in a
' fixed order. Some handlers enable, disable or reformat dependent fields, and funValidaCampo
' checks every required field before saving, sharing state through form-level fields such as
' glfPkSitGeradora, glfPkTpInscricao, glfCdEstadoEmitente and glfCdPaisEmitente.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SUControls
Imports System.Windows.Forms
Imports VBLibrary.VB6Methods

Partial Public Class clrCAT
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Resolves the generating-situation code in mskSitGeradora into its PKID, kept in
    ''' glfPkSitGeradora, and shows its description. A blank or "0" entry sets the key to 0 without
    ''' a message, so the field may stay empty.
    ''' </summary>
    Public Sub mskSitGeradora_Leave()
        Dim rdoGen As DAORecordset

        Try
            ' When generic field validation fails, the handler leaves at once and glfPkSitGeradora
            ' keeps its previous value.
            If supValidaCampo(mskSitGeradora) = False Then
                Exit Sub
            End If

            If Trim(mskSitGeradora.Text) = "" Or Trim(mskSitGeradora.Text) = "0" Then
                glfPkSitGeradora = 0
                Exit Sub
            End If

            ' The filter uses Val(FormattedText), so "12" becomes WHERE CD_SITUACAO_CAT = 12 and
            ' non-numeric text becomes 0. If the recordset can't be created the handler exits
            ' without a message.
            If Not supCreateRecordset("SELECT sitGer.PKID, sitGer.CD_SITUACAO_CAT, sitGer.DS_DESCRICAO" & vbNewLine &
                                  "                    FROM eSOCIAL_SITUCAO_GERADORA_CAT sitGer" & vbNewLine &
                                  "                    WHERE sitGer.CD_SITUACAO_CAT = " & Val(mskSitGeradora.FormattedText), _
                                    RDO_FORWARD_ONLY, glbDatabase, glbDataBaseODBC, _
                                    OLE_BIND_PARAM, glbPlataforma, rdoGen) Then
                Exit Sub
            End If

            ' With no matching row the user is warned and focus returns, while glfPkSitGeradora
            ' keeps whatever value it had before.
            If rdoGen.EOF = False Then
                glfPkSitGeradora = rdoGen("PKID").Value
                mskSitGeradora.Description = rdoGen("DS_DESCRICAO").Value
            Else
                supSMsgBox("Situação Geradora inválida para o eSocial", vbExclamation)
                supVoltaCampo(mskSitGeradora)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Finally also runs after the Exit Sub statements, so any recordset that was created
            ' is closed on every path.
            If (rdoGen IsNot Nothing) Then rdoGen.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared eSocial value picker for this field; the string is the title shown by the
    ''' picker.
    ''' </summary>
    Public Sub mskTpAcidente_ButtonClick()

        Try
            glfESocialValida.subBuscaValores(mskTpAcidente, "Tipo de Acidente")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts the accident type only when glfESocialValida returns an item ID above zero for the
    ''' field ID taken from the control's Tag and the typed code. The same two keys then fetch the
    ''' description.
    ''' </summary>
    Public Sub mskTpAcidente_Leave()

        Try

            If supValidaCampo(mskTpAcidente) = False Then
                Exit Sub
            End If

            ' An empty field passes here without a message; funValidaCampo enforces the field when
            ' the record is saved.
            If supCampoPreenchido(mskTpAcidente) = False Then
                Exit Sub
            End If

            If glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskTpAcidente.Tag), mskTpAcidente.FormattedText) > 0 Then
                mskTpAcidente.Description = glfESocialValida.RetornaItemDS(glfESocialValida.RetornaCampoID(mskTpAcidente.Tag), mskTpAcidente.FormattedText)
            Else
                supSMsgBox("Tipo de Acidente Inválido para o eSocial", vbExclamation)
                supVoltaCampo(mskTpAcidente)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskTpCAT_ButtonClick()

        Try
            glfESocialValida.subBuscaValores(mskTpCAT, "Tipo de CAT")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same Tag-based lookup as the accident type and additionally controls cmbObito.
    ''' </summary>
    Public Sub mskTpCAT_Leave()

        Try

            If supValidaCampo(mskTpCAT) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(mskTpCAT) = False Then
                Exit Sub
            End If

            If glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskTpCAT.Tag), mskTpCAT.FormattedText) > 0 Then
                mskTpCAT.Description = glfESocialValida.RetornaItemDS(glfESocialValida.RetornaCampoID(mskTpCAT.Tag), mskTpCAT.FormattedText)

                ' For code 3 the death combo is forced to the item whose ItemData is "95001" and
                ' is locked. Any other valid code re-enables it, but the forced selection stays
                ' until the user changes it.
                If Val(mskTpCAT.Text) = 3 Then 'Óbito
                    glfESocialValida.DefinirComboBoxIndexPorItemData(cmbObito, "95001")
                    cmbObito.Enabled = False
                Else
                    cmbObito.Enabled = True
                End If
            Else
                supSMsgBox("Tipo de CAT Inválido para o eSocial", vbExclamation)
                supVoltaCampo(mskTpCAT)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Changing the inscription type empties the number, because mskTpIncricao_Leave chooses the
    ''' number's mask and length only while the number is empty.
    ''' </summary>
    Public Sub mskTpIncricao_Change()

        Try
            mskNrInscricao.Text = ""
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the generic table lookup through glb* globals, which supConsultaTabela reads. The
    ''' title, table, column lists, widths, return list and glbSQL must all be set before the call.
    ''' The SQL limits the choice to PKID 1 and 2.
    ''' </summary>
    Public Sub mskTpIncricao_ButtonClick()

        Try
            glbTituloConsulta = ""
            glbNomeDatabase = ""

            glbConnect = glbDataBaseODBC.Connect
            glbTituloConsulta = "Tipo de Inscrição"
            glbNomeTabela = "eSocial_CampoItem"
            glbCampo = "[CD_TIPO_INSCRICAO] [DS_DESCRICAO]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "PKID CD_TIPO_INSCRICAO DS_DESCRICAO"
            glbTamanhoColunas = "10 256"
            glbSQL = "SELECT PKID, CD_TIPO_INSCRICAO, DS_DESCRICAO" & vbNewLine &
                     "                    FROM eSocial_Tipo_Inscricao" & vbNewLine &
                     "                    WHERE PKID IN(1,2)"
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ' supRetiraRetorno takes values from glbItemSelect in glbRetorno order: PKID, then
                ' code, then description. Reordering these lines would put values in the wrong
                ' place. The PKID goes into the Tag.
                mskTpIncricao.Tag = Val(supRetiraRetorno())
                mskTpIncricao.Text = supRetiraRetorno()
                mskTpIncricao.Description = supRetiraRetorno()
                supVoltaCampo(mskTpIncricao)
                ' Focus is returned to the field and TAB is sent, so the Leave handler runs on the
                ' picked value. glbItemSelect is then reset so a later check doesn't see this
                ' selection.
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the inscription type by code, stores its PKID in glfPkTpInscricao and enables the
    ''' number field.
    ''' </summary>
    Public Sub mskTpIncricao_Leave()
        Dim rdoGen As DAORecordset

        Try
            If supValidaCampo(mskTpIncricao) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(mskTpIncricao) = False Then
                Exit Sub
            End If

            If Not supCreateRecordset("SELECT PKID, CD_TIPO_INSCRICAO, DS_DESCRICAO" & vbNewLine &
                                   "                    FROM eSocial_Tipo_Inscricao" & vbNewLine &
                                   "                    WHERE CD_TIPO_INSCRICAO = " & Val(mskTpIncricao.Text), _
                                     RDO_FORWARD_ONLY, glbDatabase, glbDataBaseODBC, _
                                     OLE_BIND_PARAM, glbPlataforma, rdoGen) Then
                Exit Sub
            End If

            If rdoGen.EOF = False Then
                glfPkTpInscricao = rdoGen("PKID").Value
                mskTpIncricao.Description = rdoGen("DS_DESCRICAO").Value

                'libera para o CPF do Trabalhador
                mskNrInscricao.Enabled = True

                ' The mask is set only while the number is empty, so a number already typed keeps
                ' its format. Code 2 gives the 14-character mask 000.000.000-00, code 1 the
                ' 18-character mask 00.000.000/0000-00, and any other code free text of up to 15
                ' characters.
                If mskNrInscricao.Text = "" Then
                    If Val(mskTpIncricao.Text) = 2 Then 'CPF
                        mskNrInscricao.DataType = SUMaskDataType.Cpf
                        mskNrInscricao.Mask = "000.000.000-00"
                        mskNrInscricao.MaxLength = 14
                    ElseIf Val(mskTpIncricao.Text) = 1 Then 'CNPJ
                        mskNrInscricao.DataType = SUMaskDataType.Cpf
                        mskNrInscricao.Mask = "00.000.000/0000-00"
                        mskNrInscricao.MaxLength = 18
                    Else
                        mskNrInscricao.DataType = SUMaskDataType.Texto
                        mskNrInscricao.Mask = ""
                        mskNrInscricao.MaxLength = 15
                    End If
                End If
            Else
                supSMsgBox("Tipo de Inscrição Inválido para o eSocial", vbExclamation)
                supVoltaCampo(mskTpIncricao)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If (rdoGen IsNot Nothing) Then rdoGen.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared picker for the location type.
    ''' </summary>
    Public Sub mskTpLocal_ButtonClick()

        Try
            glfESocialValida.subBuscaValores(mskTpLocal, "Tipo de Local")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the location type and then fills or clears mskCNPJ according to the raw text of
    ''' the field.
    ''' </summary>
    Public Sub mskTpLocal_Leave()
        Dim rdoGen As DAORecordset

        Try

            If supValidaCampo(mskTpLocal) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(mskTpLocal) = False Then
                Exit Sub
            End If

            If glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskTpLocal.Tag), mskTpLocal.FormattedText) > 0 Then
                mskTpLocal.Description = glfESocialValida.RetornaItemDS(glfESocialValida.RetornaCampoID(mskTpLocal.Tag), mskTpLocal.FormattedText)
            Else
                supSMsgBox("Tipo do Local Inválido para o eSocial", vbExclamation)
                supVoltaCampo(mskTpLocal)
            End If

            'Buscar automaticamente o CNPJ das Informações da Empresa 
            If mskTpLocal.Text = "1" Then 'Empresa

                ' Reads the registered number of the current company glbCdEmpresa. If no row is
                ' found, mskCNPJ keeps its current text.
                If Not supCreateRecordset("SELECT nrInscricao" & vbNewLine &
                                      "                        FROM GPview_eSocial_Empresa" & vbNewLine &
                                      "                        WHERE cdEmpresa = " & glbCdEmpresa,
                                        RDO_FORWARD_ONLY, glbDatabase, glbDataBaseODBC,
                                        OLE_BIND_PARAM, glbPlataforma, rdoGen) Then
                    Exit Sub
                End If

                If rdoGen.EOF = False Then
                    mskCNPJ.Text = rdoGen("nrInscricao").Value
                End If
            Else
                ' Any location type other than "1" empties mskCNPJ, so a company number isn't
                ' carried over to another kind of location.
                mskCNPJ.Text = ""
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If (rdoGen IsNot Nothing) Then rdoGen.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the company's registered number for glbCdEmpresa equals parCnpj
    ''' exactly as a string. A failed query or a missing row gives False.
    ''' </summary>
    Private Function zzzCnpjEmpresa(parCnpj As String) As Boolean
        Dim rdoGen As DAORecordset

        zzzCnpjEmpresa = False

        If Not supCreateRecordset("SELECT nrInscricao" & vbNewLine &
                              "                FROM GPview_eSocial_Empresa" & vbNewLine &
                              "                WHERE cdEmpresa = " & glbCdEmpresa,
                                RDO_FORWARD_ONLY, glbDatabase, glbDataBaseODBC,
                                OLE_BIND_PARAM, glbPlataforma, rdoGen) Then
            Exit Function
        End If

        If rdoGen.EOF = False Then
            If rdoGen("nrInscricao").Value = parCnpj Then
                zzzCnpjEmpresa = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Opens the shared picker for the type of CAT issuer.
    ''' </summary>
    Public Sub mskTpRegistro_ButtonClick()
        Try
            glfESocialValida.subBuscaValores(mskTpRegistro, "Tipo de Emissor da CAT")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the registrar type and switches the inscription fields on or off, but only while
    ''' mskNrInscricao is empty. Code 1 clears and disables the type and number, and every other
    ''' valid code enables both.
    ''' </summary>
    Public Sub mskTpRegistro_Leave()
        Try

            If supValidaCampo(mskDtRegistro) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(mskTpRegistro) = False Then
                Exit Sub
            End If

            If glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskTpRegistro.Tag), mskTpRegistro.FormattedText) > 0 Then
                mskTpRegistro.Description = glfESocialValida.RetornaItemDS(glfESocialValida.RetornaCampoID(mskTpRegistro.Tag), mskTpRegistro.FormattedText)

                'Libera Tipo e Número da Inscrição
                If mskNrInscricao.Text = "" Then
                    If Val(mskTpRegistro.Text) <> 1 Then 'Empregador
                        mskTpIncricao.Enabled = True
                        mskNrInscricao.Enabled = True
                    Else
                        mskTpIncricao.Text = ""
                        mskNrInscricao.Text = ""
                        mskTpIncricao.Enabled = False
                        mskNrInscricao.Enabled = False
                        ' When focus has already reached mskDtAcidente, supVoltaCampo is called on
                        ' it again after the two fields are disabled.
                        If MyBase.Form.ActiveControl6 Is mskDtAcidente Then
                            supVoltaCampo(mskDtAcidente)
                        End If
                    End If
                End If
            Else
                supSMsgBox("Tipo de Registrador Inválido para o eSocial", vbExclamation)
                supVoltaCampo(mskTpRegistro)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Any edit to the UF text drops the state and country codes found earlier, setting both to 0
    ''' and clearing the description until the picker or Leave finds them again.
    ''' </summary>
    Public Sub mskUF_Change()

        Try
            mskUF.Description = ""
            glfCdPaisEmitente = 0
            glfCdEstadoEmitente = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The picker returns UF, description, state code and country code in that order, and the four
    ''' supRetiraRetorno calls must keep that order.
    ''' </summary>
    Public Sub mskUF_ButtonClick()

        Try
            ConsultaTabela("Unidade Federação", "")
            If glbItemSelect <> "" Then
                mskUF.Text = supRetiraRetorno()
                mskUF.Description = supRetiraRetorno()
                glfCdEstadoEmitente = supRetiraRetorno()
                glfCdPaisEmitente = Val(supRetiraRetorno())
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' ProcuraUF receives the current glfCdPaisEmitente, which is 0 after any typed edit because
    ''' mskUF_Change resets it. Its result goes into glbItemSelect and is read with the same four
    ''' calls as the picker. An empty UF only clears the description.
    ''' </summary>
    Public Sub mskUF_Leave()

        Try
            If mskUF.Text <> "" Then
                glbItemSelect = ProcuraUF(glfCdPaisEmitente, mskUF.Text)
                If glbItemSelect = "" Then
                    mskUF.Description = ""
                    supSMsgBox("UF inválida para Carteira de Identidade.", vbExclamation)
                    supVoltaCampo(mskUF)
                Else
                    mskUF.Text = supRetiraRetorno()
                    mskUF.Description = supRetiraRetorno()
                    glfCdEstadoEmitente = supRetiraRetorno()
                    glfCdPaisEmitente = Val(supRetiraRetorno())
                End If
            Else
                mskUF.Description = ""
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies only generic validation to the accident UF, with no lookup.
    ''' </summary>
    Public Sub mskUFAcidente_Leave()

        Try
            supValidaCampo(mskUFAcidente)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Save-time check that walks the required fields in form order and returns False at the first
    ''' one that isn't filled or fails a rule. It returns True only when every check passes.
    ''' </summary>
    Private Function funValidaCampo() As Boolean

        ' VERIFICA SE OS DADOS PRINCIPAIS ESTAO OK
        funValidaCampo = False

        If supCampoPreenchido(txtCdMatricula) = False Then
            Exit Function
        End If
        If supCampoPreenchido(mskSqContrato) = False Then
            Exit Function
        End If
        If supCampoPreenchido(mskNumero) = False Then
            Exit Function
        End If

        ' A nonzero reopening checkbox makes the original CAT number required.
        If ckReabertura.Value <> 0 Then
            If supCampoPreenchido(txtCatOrig) = False Then
                Exit Function
            End If
        End If

        If supCampoPreenchido(mskDtRegistro) = False Then
            Exit Function
        End If
        If supCampoPreenchido(mskTpRegistro) = False Then
            Exit Function
        End If

        ' The inscription type and number are required only for registrar codes above 0 other than
        ' 1. Code 2 needs both; code 1 or a blank field (Val gives 0) needs neither.
        If (Val(mskTpRegistro.Text) > 0 And Val(mskTpRegistro.Text) <> 1) Then
            If supCampoPreenchido(mskTpIncricao) = False Then
                Exit Function
            End If
            If supCampoPreenchido(mskNrInscricao) = False Then
                Exit Function
            End If
        End If

        If supCampoPreenchido(mskDtAcidente) = False Then
            Exit Function
        Else
            ' DateDiff counts days from Today to the accident date, so a positive result means a
            ' future date and is rejected. The second test rejects a negative difference from
            ' glfDtAdmissao: an accident five days before admission gives -5.
            If VB6VariantMethods.DateDiff6("d", Today, CDate6(mskDtAcidente.Text), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                supSMsgBox("A data deve ser igual ou menor que a competência da Folha.", vbExclamation)
                supVoltaCampo(mskDtAcidente)
                Exit Function
            ElseIf VB6VariantMethods.DateDiff6("d", glfDtAdmissao, CDate6(mskDtAcidente.Text), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                supSMsgBox("A data deve ser igual ou maior que a data de Admissão.", vbExclamation)
                supVoltaCampo(mskDtAcidente)
                Exit Function
            End If
        End If
        If supCampoPreenchido(mskTpAcidente) = False Then
            Exit Function
        End If
        ' Accident types 1 and 3 also require the accident time and the hours worked; other types
        ' skip both checks.
        If Val(mskTpAcidente.Text) = 1 Or Val(mskTpAcidente.Text) = 3 Then
            If supCampoPreenchido(mskHrAcidente) = False Then
                Exit Function
            End If
            If supCampoPreenchido(mskHorasTrab) = False Then
                Exit Function
            End If
        End If


        If supCampoPreenchido(mskTpCAT) = False Then
            Exit Function
        End If
        If supCampoPreenchido(cmbCatParcial) = False Then
            Exit Function
        End If
        If supCampoPreenchido(cmbObito) = False Then
            Exit Function
        End If
        If supCampoPreenchido(cmbComunPolic) = False Then
            Exit Function
        End If
        If supCampoPreenchido(mskEmissorCAT) = False Then
            Exit Function
        End If

        If supCampoPreenchido(mskTpLocal) = False Then
            Exit Function
        End If
        ' The CNPJ check is left to validaMskCNPJ, and a False result stops validation.
        If validaMskCNPJ(True) = False Then
            Exit Function
        End If
        If supCampoPreenchido(mskParteAtingida) = False Then
            Exit Function
        End If
        ' The exact text "0" in mskLater counts as filled; any other value must pass
        ' supCampoPreenchido.
        If mskLater.Text = "0" Then
        ElseIf supCampoPreenchido(mskLater) = False Then
            Exit Function
        End If
        If supCampoPreenchido(mskAgente) = False Then
            Exit Function
        End If
        ' The attestation fields become required as soon as any of them has text. CNES, lesion,
        ' complementary description, diagnosis, observation and UF can trigger this block but are
        ' not required by it.
        If VerificaPreenchiAtestado() = True Then
            If supCampoPreenchido(mskDataAtend) = False Then
                Exit Function
            End If
            If supCampoPreenchido(mskHoraAtend) = False Then
                Exit Function
            End If
            If supCampoPreenchido(cmbIdInternacao) = False Then
                Exit Function
            End If
            If supCampoPreenchido(mskDurTratamento) = False Then
                Exit Function
            End If
            If supCampoPreenchido(cmbAfastado) = False Then
                Exit Function
            End If
            If supCampoPreenchido(mskCID) = False Then
                Exit Function
            End If
            If supCampoPreenchido(mskNomeEmitente) = False Then
                Exit Function
            End If
            If supCampoPreenchido(mskOrgaoClasse) = False Then
                Exit Function
            End If
            If supCampoPreenchido(mskNroIncricao) = False Then
                Exit Function
            End If
        End If

        funValidaCampo = True

    End Function

    ''' <summary>
    ''' Returns True at the first attestation field whose trimmed text isn't blank, and False when
    ''' all are blank. The care date is read through FormattedText, the other fields through Text.
    ''' </summary>
    Private Function VerificaPreenchiAtestado() As Boolean

        If Trim(mskNroCNES.Text) <> "" Then
            VerificaPreenchiAtestado = True
        ElseIf Trim(mskDataAtend.FormattedText) <> "" Then
            VerificaPreenchiAtestado = True
        ElseIf Trim(mskHoraAtend.Text) <> "" Then
            VerificaPreenchiAtestado = True
        ElseIf Trim(cmbIdInternacao.Text) <> "" Then
            VerificaPreenchiAtestado = True
        ElseIf Trim(mskDurTratamento.Text) <> "" Then
            VerificaPreenchiAtestado = True
        ElseIf Trim(cmbAfastado.Text) <> "" Then
            VerificaPreenchiAtestado = True
        ElseIf Trim(mskLesao.Text) <> "" Then
            VerificaPreenchiAtestado = True
        ElseIf Trim(mskDescComp.Text) <> "" Then
            VerificaPreenchiAtestado = True
        ElseIf Trim(mskDiagnostico.Text) <> "" Then
            VerificaPreenchiAtestado = True
        ElseIf Trim(mskCID.Text) <> "" Then
            VerificaPreenchiAtestado = True
        ElseIf Trim(mskObservacao.Text) <> "" Then
            VerificaPreenchiAtestado = True
        ElseIf Trim(mskNomeEmitente.Text) <> "" Then
            VerificaPreenchiAtestado = True
        ElseIf Trim(mskOrgaoClasse.Text) <> "" Then
            VerificaPreenchiAtestado = True
        ElseIf Trim(mskNroIncricao.Text) <> "" Then
            VerificaPreenchiAtestado = True
        ElseIf Trim(mskUF.Text) <> "" Then
            VerificaPreenchiAtestado = True
        Else
            VerificaPreenchiAtestado = False
        End If

    End Function

    ''' <summary>
    ''' After a Yes answer (Yes is the default button), deletes the PPPCAT rows matching
    ''' glbCdMatricula, the contract sequence and the emission date, which is formatted by
    ''' funSQLAjustaData. On failure it rolls back and leaves the form as it is; on success it
    ''' clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try
            If supFMsgBox("Deseja excluir o Cadastro de Acidente de Trabalho", vbQuestion + vbYesNo + vbDefaultButton1, 0) = vbYes Then
                If Not supCreateRecordset("DELETE FROM PPPCAT" & vbNewLine &
                                        "                        WHERE cdMatricula = " & glbCdMatricula & " " & vbNewLine &
                                        "                            AND sqContrato = " & Val(mskSqContrato.Text) & vbNewLine &
                                        "                            AND DtEmissao = " & funSQLAjustaData(mskDtRegistro.Text),
                                       RDO_FORWARD_ONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, NO_PROMPT, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                Call sbbButtonBar_Limpa()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
