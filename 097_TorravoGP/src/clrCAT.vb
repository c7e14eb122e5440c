' Handles the entry fields of a work accident report (CAT) screen. Each Leave handler checks its
' field as focus leaves it, and each ButtonClick handler opens a calendar or lookup dialog and
' writes the chosen value back. Lookups share global state: glbItemSelect holds the selected row,
' and successive supRetiraRetorno calls pull its values in order into Text and Description. Codes
' from eSocial tables are checked through glfESocialValida or a direct query, and the keys found
' are kept in private fields. When a check fails, a message is shown and supVoltaCampo sends focus
' back to the field; errors go to supTrataErro.
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Partial Public Class clrCAT
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Date of the original CAT. On a reopening, the registration date must fall strictly after it.
    ''' </summary>
    Private glfDatCatOrig As Date
    ''' <summary>
    ''' PKID of the lesion row that matches mskLesao. It is reset to 0 when the field is blank or
    ''' "0".
    ''' </summary>
    Private glfPkLesao As Integer
    ''' <summary>
    ''' State and country codes of the accident municipality. Any edit to mskMunicAcidente zeroes
    ''' them, and a successful municipality lookup fills them again.
    ''' </summary>
    Private glfCdUFAcidente As Integer
    Private glfCdPaisAcidente As Integer

    Public WithEvents ckReabertura As ISUCheckBox
    Public WithEvents mskDtRegistro As ISUMask
    Public WithEvents mskDataAtend As ISUMask
    Public WithEvents mskCNPJ As ISUMask
    Public WithEvents ocxtAcidenteTrabalho As ISUSSTab
    Public WithEvents mskTpLocal As ISUMask
    Public WithEvents mskTpIncricao As ISUMask
    Public WithEvents mskDscLocal As ISUMask
    Public WithEvents mskDtAcidente As ISUMask
    Public WithEvents mskDurTratamento As ISUMask
    Public WithEvents mskEmissorCAT As ISUMask
    Public WithEvents mskEndAcidente As ISUMask
    Public WithEvents mskHoraAtend As ISUMask
    Public WithEvents mskHorasTrab As ISUMask
    Public WithEvents mskTpAcidente As ISUMask
    Public WithEvents mskHrAcidente As ISUMask
    Public WithEvents mskLater As ISUMask
    Public WithEvents mskLesao As ISUMask
    Public WithEvents mskMunicAcidente As ISUMask
    Public WithEvents mskUFAcidente As ISUMask
    Public WithEvents mskNomeEmitente As ISUMask


    ''' <summary>
    ''' Returns False on the first failed CNPJ rule and True otherwise. When parGrava is True, the
    ''' "must be a valid establishment" rule for local type 1 is not enforced. Because VB's And does
    ''' not short-circuit, InscricaoEmpresaValida is still called in that case.
    ''' </summary>
    Private Function validaMskCNPJ(Optional parGrava As Boolean = False) As Boolean
        If mskCNPJ.Text <> "" Then
            If supValidaCGC(mskCNPJ) = False Then
                supSMsgBox("C.N.P.J. Inválido.", VBRUN.VbMsgBoxStyle.vbExclamation)
                TrocaTab(ocxtAcidenteTrabalho, 2)
                supVoltaCampo(mskCNPJ)
                Return False
            End If
        End If

        ' The CNPJ is required, and checked against the registered establishments, only when the
        ' inscription type is 1 and the local type is 1 or 2. Tab 2 is brought forward first so
        ' that the field receiving focus is visible.
        If Val(mskTpIncricao.Text) = 1 And (Val(mskTpLocal.Text) = 1 Or Val(mskTpLocal.Text) = 2) Then
            TrocaTab(ocxtAcidenteTrabalho, 2)
            If supCampoPreenchido(mskCNPJ) = False Then Return False
            If Val(mskTpLocal.Text) = 1 Then
                If InscricaoEmpresaValida(mskCNPJ.Text) = False And parGrava = False Then
                    supSMsgBox("O CNPJ informado não é de um estabelecimento válido.", VBRUN.VbMsgBoxStyle.vbExclamation)
                    supVoltaCampo(mskCNPJ)
                    Return False
                End If
            End If

            ' Local type 2 is the reverse of type 1: there, a CNPJ that matches a valid
            ' establishment is rejected.
            If Val(mskTpLocal.Text) = 2 Then
                If InscricaoEmpresaValida(mskCNPJ.Text) = True Then
                    supSMsgBox("O CNPJ informado não pode ser um estabelecimento válido.", VBRUN.VbMsgBoxStyle.vbExclamation)
                    supVoltaCampo(mskCNPJ)
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    Public Sub mskDataAtend_ButtonClick()
        Try
            DoEvents6()
            If supAmbienteDesktop() = True Then
                ' On desktop, the calendar popup is placed at the field's position inside the
                ' form. Show(1) opens it modally, so glbdtCalendario is read only after it closes,
                ' and an empty result leaves the field unchanged.
                glbTopCalendario = Form.Top + CObj(mskDataAtend).Top
                glbLeftCalendario = Form.Left + CObj(mskDataAtend).Left
            End If
            GPForms.frmCalendario.Show(1)
            If glbdtCalendario <> "" Then
                mskDataAtend.Text = glbdtCalendario
            End If
            supVoltaCampo(mskDataAtend)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskDataAtend_Leave()
        Try
            supValidaCampo(mskDataAtend)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskDscLocal_Leave()
        Try
            supValidaCampo(mskDscLocal)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskDtAcidente_ButtonClick()
        Try
            DoEvents6()
            If supAmbienteDesktop() = True Then
                glbTopCalendario = Form.Top + CObj(mskDtAcidente).Top
                glbLeftCalendario = Form.Left + CObj(mskDtAcidente).Left
            End If
            GPForms.frmCalendario.Show(1)
            If glbdtCalendario <> "" Then
                mskDtAcidente.Text = glbdtCalendario
            End If
            supVoltaCampo(mskDtAcidente)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskDtAcidente_Leave()
        Try
            If supValidaCampo(mskDtAcidente) = False Then Exit Sub
            If supCampoPreenchido(mskDtAcidente) = False Then Exit Sub

            ' DateDiff6 counts days from today to the accident date. A date two days ahead gives 2
            ' and is rejected, while today itself gives 0 and passes. Neither check exits early,
            ' so both messages can appear in turn.
            If DateDiff6("d", Today, CDate6(mskDtAcidente.Text)) > 0 Then
                supSMsgBox("A data deve ser igual ou menor que a competência da Folha.", VBRUN.VbMsgBoxStyle.vbExclamation)
                supVoltaCampo(mskDtAcidente)
            End If

            If DateDiff6("d", glfDtAdmissao, CDate6(mskDtAcidente.Text)) < 0 Then
                supSMsgBox("A data deve ser igual ou maior que a data de Admissão.", VBRUN.VbMsgBoxStyle.vbExclamation)
                supVoltaCampo(mskDtAcidente)
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskDtRegistro_ButtonClick()
        Try
            DoEvents6()
            If supAmbienteDesktop() = True Then
                glbTopCalendario = Form.Top + CObj(mskDtRegistro).Top
                glbLeftCalendario = Form.Left + CObj(mskDtRegistro).Left
            End If
            GPForms.frmCalendario.Show(1)
            If glbdtCalendario <> "" Then
                mskDtRegistro.Text = glbdtCalendario
            End If
            supVoltaCampo(mskDtRegistro)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskDtRegistro_Leave()
        Try
            If supValidaCampo(mskDtRegistro) = False Then Exit Sub
            If supCampoPreenchido(mskDtRegistro) = False Then Exit Sub

            ' The registration date is compared only when the reopening box is checked. A date on
            ' the same day as the original CAT gives 0 and is rejected, so it must be at least one
            ' day later.
            If ckReabertura.Value <> 0 Then
                If DateDiff6("d", glfDatCatOrig, CDate6(mskDtRegistro.Text)) <= 0 Then
                    supSMsgBox("A Data do Registro deve ser maior que a Data da CAT Original.", VBRUN.VbMsgBoxStyle.vbExclamation)
                    supVoltaCampo(mskDtRegistro)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    Public Sub mskDurTratamento_Leave()
        Try
            If supValidaCampo(mskDurTratamento) = False Then Exit Sub
            ' Treatment duration becomes required only once an attendance date has been entered.
            ' The result of supCampoPreenchido is not used.
            If Trim(mskDataAtend.Text) = "" Then Exit Sub
            supCampoPreenchido(mskDurTratamento)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskEmissorCAT_ButtonClick()
        Try
            glfESocialValida.subBuscaValores(mskEmissorCAT, "Emissor da CAT")
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskEmissorCAT_Leave()
        Try
            If supValidaCampo(mskEmissorCAT) = False Then Exit Sub
            If supCampoPreenchido(mskEmissorCAT) = False Then Exit Sub

            ' RetornaCampoID maps the field's Tag to an eSocial field, and a positive item ID
            ' means the typed code exists in that field's list. The matching description is then
            ' shown beside the field.
            If glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskEmissorCAT.Tag), mskEmissorCAT.FormattedText) > 0 Then
                mskEmissorCAT.Description = glfESocialValida.RetornaItemDS(glfESocialValida.RetornaCampoID(mskEmissorCAT.Tag), mskEmissorCAT.FormattedText)
            Else
                supSMsgBox("Emissor da CAT Inválido para o eSocial", VBRUN.VbMsgBoxStyle.vbExclamation)
                supVoltaCampo(mskEmissorCAT)
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskEndAcidente_Leave()
        Try
            supValidaCampo(mskEndAcidente)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskHoraAtend_Leave()
        Try
            If supValidaCampo(mskHoraAtend) = False Then Exit Sub
            ' Attendance time is required only when an attendance date has been entered.
            If Trim(mskDataAtend.Text) = "" Then Exit Sub
            supCampoPreenchido(mskHoraAtend)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskHorasTrab_Leave()
        Try
            If supValidaCampo(mskHorasTrab) = False Then Exit Sub
            ' Hours worked is required only for accident types 1 and 3.
            If Val(mskTpAcidente.Text) = 1 Or Val(mskTpAcidente.Text) = 3 Then
                supCampoPreenchido(mskHorasTrab)
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskHrAcidente_Leave()
        Try
            If supValidaCampo(mskHrAcidente) = False Then Exit Sub
            ' Accident time is required only for accident types 1 and 3.
            If Val(mskTpAcidente.Text) = 1 Or Val(mskTpAcidente.Text) = 3 Then
                supCampoPreenchido(mskHrAcidente)
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskLater_ButtonClick()
        Try
            glfESocialValida.subBuscaValores(mskLater, "Lateralidade")
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskLater_Leave()
        Try
            If supValidaCampo(mskLater) = False Then Exit Sub
            ' A value of "0" skips the required-field check, but it still goes through the eSocial
            ' item lookup below.
            If mskLater.Text <> "0" Then If supCampoPreenchido(mskLater) = False Then Exit Sub

            If glfESocialValida.RetornaCampoItemID(glfESocialValida.RetornaCampoID(mskLater.Tag), mskLater.FormattedText) > 0 Then
                mskLater.Description = glfESocialValida.RetornaItemDS(glfESocialValida.RetornaCampoID(mskLater.Tag), mskLater.FormattedText)
            Else
                supSMsgBox("Código de Lateralidade Inválido para o eSocial", VBRUN.VbMsgBoxStyle.vbExclamation)
                supVoltaCampo(mskLater)
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskLesao_ButtonClick()
        Try
            glbTituloConsulta = ""
            glbNomeDatabase = ""
            ' These globals configure the generic lookup dialog run by supConsultaTabela. The
            ' bracketed lists give the columns and their headings, glbRetorno lists the values to
            ' return in order, and glbTamanhoColunas gives the column widths.
            glbConnect = glbDataBaseODBC.Connect

            glbTituloConsulta = "Natureza da Lesão"
            glbNomeTabela = "eSOCIAL_NATUREZA_LESAO"
            glbCampo = "[CD_NATUREZA_LESAO] [DS_DESCRICAO]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CD_NATUREZA_LESAO DS_DESCRICAO"
            glbTamanhoColunas = "10 256"

            glbSQL = "SELECT enl.CD_NATUREZA_LESAO, enl.DS_DESCRICAO
                    FROM eSOCIAL_NATUREZA_LESAO enl"

            supConsultaTabela()

            If glbItemSelect <> "" Then
                ' The two calls return the values in glbRetorno order, so the code goes to Text
                ' and the description to Description.
                mskLesao.Text = supRetiraRetorno()
                mskLesao.Description = supRetiraRetorno()

                supVoltaCampo(mskLesao)
                ' After the selection, focus moves to the next field. glbItemSelect is then
                ' cleared so that a later lookup does not reuse this row.
                SendKeys("{TAB}")
                glbItemSelect = Null6
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskLesao_Leave()
        Dim rst_Consulta As DAORecordset

        Try
            ' The lesion is optional. A blank field or "0" clears the entry and the stored key,
            ' and no query runs.
            If Trim(mskLesao.Text) = "" Or Trim(mskLesao.Text) = "0" Then
                mskLesao.Text = ""
                glfPkLesao = 0
                Exit Sub
            End If

            ' Any non-digit character is rejected before the text is put into the SQL below; for
            ' example, "12a" fails here.
            If Trim(mskLesao.Text) Like "*[!0-9]*" Then
                supSMsgBox("Lesão inválida para o eSocial", VBRUN.VbMsgBoxStyle.vbExclamation)
                supVoltaCampo(mskLesao)
                Exit Sub
            End If

            ' If the recordset cannot be opened, the handler leaves quietly, and the Finally block
            ' still closes whatever rst_Consulta holds.
            If Not supCreateRecordset($"SELECT enl.PKID, enl.CD_NATUREZA_LESAO, enl.DS_DESCRICAO
                    FROM eSOCIAL_NATUREZA_LESAO enl
                    WHERE enl.CD_NATUREZA_LESAO = {TrataNulo(mskLesao.Text, "V")}", 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rst_Consulta) Then Exit Sub

            If rst_Consulta.EOF = False Then
                glfPkLesao = rst_Consulta.Fields("PKID").Value
                mskLesao.Description = rst_Consulta.Fields("DS_DESCRICAO").Value
            Else
                supSMsgBox("Lesão inválida para o eSocial", VBRUN.VbMsgBoxStyle.vbExclamation)
                supVoltaCampo(mskLesao)
            End If
        Catch ex As Exception
            supTrataErro(Err)
        Finally
            If rst_Consulta IsNot Nothing Then rst_Consulta.Close()
        End Try
    End Sub

    Public Sub mskMunicAcidente_Change()
        Try
            ' Every edit discards the previous lookup result (description, state and both codes),
            ' so stale values never stay attached to a changed code.
            mskMunicAcidente.Description = ""
            mskUFAcidente.Text = ""
            mskUFAcidente.Description = ""
            glfCdUFAcidente = 0
            glfCdPaisAcidente = 0
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskMunicAcidente_ButtonClick()
        Try
            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbParametro = ""
            ConsultaTabela("Municipio")

            If glbItemSelect <> "" Then
                ' The selected row comes back as municipality code, name, state code and country
                ' code, in that order. ProcuraUF then puts a new row into glbItemSelect, from
                ' which the state code and description are read.
                mskMunicAcidente.Text = supRetiraRetorno()
                mskMunicAcidente.Description = supRetiraRetorno()
                glfCdUFAcidente = Val(supRetiraRetorno)
                glfCdPaisAcidente = Val(supRetiraRetorno)

                glbItemSelect = ProcuraUF(glfCdPaisAcidente, glfCdUFAcidente)
                mskUFAcidente.Text = supRetiraRetorno()
                mskUFAcidente.Description = supRetiraRetorno()

                supVoltaCampo(mskMunicAcidente)
                SendKeys("{TAB}")
            End If
        Catch ex As Exception
            supTrataErro(Err)
        Finally
            ' The hourglass set at the start is restored here, whether the lookup succeeded or
            ' failed.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub mskMunicAcidente_Leave()
        Try
            If mskMunicAcidente.Text <> "" Then
                glbTituloConsulta = ""
                glbItemSelect = ConsultaCidade(mskMunicAcidente.Text)
                ' ConsultaCidade signals "not found" as an empty value or zero. Both the string
                ' and numeric forms are tested.
                If glbItemSelect <> "" And glbItemSelect <> "0" And glbItemSelect <> 0 Then
                    mskMunicAcidente.Text = supRetiraRetorno()
                    mskMunicAcidente.Description = supRetiraRetorno()
                    glfCdUFAcidente = Val(supRetiraRetorno)
                    glfCdPaisAcidente = Val(supRetiraRetorno)

                    glbItemSelect = ProcuraUF(glfCdPaisAcidente, glfCdUFAcidente)
                    mskUFAcidente.Text = supRetiraRetorno()
                    mskUFAcidente.Description = supRetiraRetorno()
                Else
                    supSMsgBox("Município não cadastrado.", VBRUN.VbMsgBoxStyle.vbExclamation)
                    supVoltaCampo(mskMunicAcidente)
                End If
            End If

            ' Change clears Description on every edit, so focus jumps to the CNPJ field only after
            ' a successful lookup. An invalid code leaves Description empty and keeps focus on the
            ' municipality.
            If Val(mskMunicAcidente.Text) > 0 And mskMunicAcidente.Description <> "" Then
                supVoltaCampo(mskCNPJ)
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub mskNomeEmitente_Leave()
        Try
            If supValidaCampo(mskNomeEmitente) = False Then Exit Sub
            ' The issuer name is required only when an attendance date has been entered.
            If Trim(mskDataAtend.Text) = "" Then Exit Sub
            supCampoPreenchido(mskNomeEmitente)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

End Class
