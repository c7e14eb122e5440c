' Records the toxicological exam for one employee contract in a modal form. CadastraExames stores
' the employee number, contract sequence and name, then shows the form modally. On its first
' activation the form asks the shared clsExameToxicologicoBLL object for an existing exam code.
' Leaving the exam code field locks it and loads that exam's details. Grava validates the date,
' CRM, UF and CNPJ and writes them through the same object, and Exclui deletes by key; both end in
' Limpa, which resets the fields and buttons. The glf fields and the global glbItemSelect carry
' state between these handlers.
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Class frmExameToxicologico
    'DECLARACAO DE VARIAVEIS GLOBAIS
    Private glfMatricula As Integer
    ''' <summary>
    ''' Together with glfMatricula this is the key copied into the business object before every
    ''' lookup, save or delete.
    ''' </summary>
    Private glfSqcontrato As Short

    Private glfnmPessoa As String = ""
    ''' <summary>
    ''' Activate fires each time the form regains focus, including after the modal calendar closes,
    ''' so this flag keeps the initial load to once per CadastraExames call.
    ''' </summary>
    Private glfPrimeiraVez As Boolean
    ''' <summary>
    ''' Created in Form_Load and released in Form_Unload; between the two it also carries the
    ''' current exam data from one handler to the next.
    ''' </summary>
    Private glfExameToxicologicoBLL As clsExameToxicologicoBLL

    '-------------------------------------------------------------------------------
    Public Sub CadastraExames(ByVal pcdMatricula As Integer, _
                              ByVal psqContrato As Short, _
                              ByVal pnmFuncionario As String)
        '-------------------------------------------------------------------------------
        Me.glfMatricula = pcdMatricula
        Me.glfSqcontrato = psqContrato


        Me.glfnmPessoa = pnmFuncionario
        ' Set before Show so that the Activate that follows does the one-time fill.
        Me.glfPrimeiraVez = True
        ' Shown modally, so this call returns only once the form is closed.
        Me.Show(1, Nothing)
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub Form_Activate() Handles MyBase.Activate
        '-------------------------------------------------------------------------------
        Try
            If glfPrimeiraVez Then
                glfPrimeiraVez = False
                txtNmFuncionario.Text = Me.glfnmPessoa
                txtCdMatricula.Text = glfMatricula
                mskSqContrato.Text = glfSqcontrato

                ' The key is copied in and the code blanked before ObtemExame, so a non-empty code
                ' afterwards can only have come from this lookup.
                Me.glfExameToxicologicoBLL.cdMatricula = glfMatricula
                Me.glfExameToxicologicoBLL.sqContrato = glfSqcontrato
                Me.glfExameToxicologicoBLL.CODIGO_EXAME_TOXICOLOGICO = ""

                Me.glfExameToxicologicoBLL.ObtemExame()

                ' An empty code after the lookup leaves the field blank for the user to type or
                ' pick.
                If Me.glfExameToxicologicoBLL.CODIGO_EXAME_TOXICOLOGICO <> "" Then

                    Me.mskCdExame.Text = Me.glfExameToxicologicoBLL.CODIGO_EXAME_TOXICOLOGICO
                    ' The TAB moves focus on as a user would, so the code field's Leave handling
                    ' runs with the found code.
                    modRotinas.SendKeys("{TAB}", False)

                End If

            End If

        Catch objException As Exception
            ' Every handler in this form routes exceptions to supTrataErro with the Err object
            ' instead of letting them escape.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub Form_Load() Handles MyBase.Load
        '-------------------------------------------------------------------------------
        Try

            ' Load runs before the first Activate, so the business object exists before Activate
            ' uses it.
            Me.glfExameToxicologicoBLL = New clsExameToxicologicoBLL()

            ajustaPropriedadesPadrao(Me)

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        '-------------------------------------------------------------------------------
        Me.Hide()
        Try

            ' The form is hidden first; only then is the business object dropped.
            Me.glfExameToxicologicoBLL = Nothing

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub mskCdExame_ButtonClick() Handles mskCdExame.ButtonClick
        '-------------------------------------------------------------------------------
        Try

            Me.glfExameToxicologicoBLL.cdMatricula = Me.glfMatricula
            Me.glfExameToxicologicoBLL.sqContrato = Me.glfSqcontrato
            ' The chosen code comes back through the global glbItemSelect, and an empty value
            ' means nothing was picked.
            Me.glfExameToxicologicoBLL.ConsultaTabela()

            If glbItemSelect <> "" Then

                Me.mskCdExame.Text = glbItemSelect
                Me.glfExameToxicologicoBLL.CODIGO_EXAME_TOXICOLOGICO = Me.mskCdExame.Text
                ' Sends TAB so focus leaves the field and the exam data is loaded just as for a
                ' typed code.
                modRotinas.SendKeys("{TAB}", False)

            End If
            ' The pointer is reset here on success; the error path does not reset it.
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub mskCdExame_Leave() Handles mskCdExame.Leave
        '-------------------------------------------------------------------------------
        Try
            ' Both guards return early and leave the field enabled, so no lookup is made until a
            ' valid code is entered.
            If Not supValidaCampo(Me.mskCdExame) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(Me.mskCdExame) Then
                Exit Sub
            End If

            Me.glfExameToxicologicoBLL.CODIGO_EXAME_TOXICOLOGICO = Me.mskCdExame.Text
            ' Disabling the field fixes the exam key for this edit; only Limpa enables it again.
            Me.mskCdExame.Enabled = False
            Me.glfExameToxicologicoBLL.ObtemExame()

            ' A valid stored date is taken as the sign that the exam already exists. Only then are
            ' the details shown and Exclui enabled, while Grava is enabled in both cases so a new
            ' code can be saved.
            If IsDate6(Me.glfExameToxicologicoBLL.DATA_EXAME_MEDICO) Then
                Me.mskdtExame.Text = Format6(Me.glfExameToxicologicoBLL.DATA_EXAME_MEDICO, "DD/MM/YYYY", 0, 0)
                Me.mskCRM.Text = Me.glfExameToxicologicoBLL.NUMERO_CRM_MEDICO
                Me.mskUFCRM.Text = Me.glfExameToxicologicoBLL.UF_CRM_MEDICO
                Me.mskCNPJLaboratorio.Text = Me.glfExameToxicologicoBLL.CNPJ_LABORATORIO

                ' ProcuraUF returns its match through glbItemSelect; successive supRetiraRetorno
                ' calls appear to take the next piece of that result, first the UF and then its
                ' description.
                glbItemSelect = ProcuraUF(0, Me.mskUFCRM.Text)

                If glbItemSelect <> "" Then

                    Me.mskUFCRM.Text = supRetiraRetorno()
                    Me.mskUFCRM.Description = supRetiraRetorno()

                Else

                    ' An unknown stored UF keeps its text but shows no description.
                    Me.mskUFCRM.Description = ""

                End If
                Me.sbbButtonBar.ButtonEnabled("Exclui") = True


            Else
                ' No stored exam for this code, so any values left from an earlier code are
                ' cleared.
                Me.mskdtExame.Text = ""
                Me.mskCRM.Text = ""
                Me.mskUFCRM.Text = ""
                Me.mskUFCRM.Description = ""
                Me.mskCNPJLaboratorio.Text = ""
            End If
            Me.sbbButtonBar.ButtonEnabled("Grava") = True
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub mskCNPJLaboratorio_Leave() Handles mskCNPJLaboratorio.Leave
        '-------------------------------------------------------------------------------
        Try

            If Not supValidaCampo(Me.mskCNPJLaboratorio) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(Me.mskCNPJLaboratorio) Then
                Exit Sub
            End If

            ' Runs only on a filled field; a failed check-digit test shows a warning (style 48)
            ' and exits.
            If Not supValidaCGC(Me.mskCNPJLaboratorio) Then
                supSMsgBox("Número CNPJ não está correto.", 48)
                supVoltaCampo(Me.mskCNPJLaboratorio)
                Exit Sub
            End If

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub mskCRM_Leave() Handles mskCRM.Leave
        '-------------------------------------------------------------------------------
        Try
            ' The CRM gets only the generic checks here; the non-zero test happens in Grava.
            If Not supValidaCampo(Me.mskCRM) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(Me.mskCRM) Then
                Exit Sub
            End If


        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub mskdtExame_ButtonClick() Handles mskdtExame.ButtonClick
        '-------------------------------------------------------------------------------
        Try
            DoEvents6()
            ' The current text goes to the calendar through a global, and the picked date comes
            ' back through the same global.
            glbdtCalendario = Me.mskdtExame.Text
            ' The position is the form offset plus the control offset plus a fixed gap, e.g. Top
            ' 1000 and control Top 500 give 3620.
            glbTopCalendario = Me.Top + Me.mskdtExame.Top + 2120.0!
            glbLeftCalendario = Me.Left + Me.mskdtExame.Left
            GPForms.frmCalendario.Show(1, Nothing)
            ' The field is only overwritten when the calendar returns a valid date; focus returns
            ' to the field either way.
            If IsDate6(glbdtCalendario) Then
                Me.mskdtExame.Text = glbdtCalendario
                supVoltaCampo(Me.mskdtExame)
            Else
                supVoltaCampo(Me.mskdtExame)
            End If
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    '-------------------------------------------------------------------------------
    Private Sub mskdtExame_Leave() Handles mskdtExame.Leave
        '-------------------------------------------------------------------------------
        Try
            If Not supValidaCampo(Me.mskdtExame) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(Me.mskdtExame) Then
                Exit Sub
            End If
            ' Reached only when the field passes the generic checks and is filled.
            supValidaData(Me.mskdtExame, 0)

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' -------------------------------------------------------------------------------
    Private Sub mskUFCRM_Change() Handles mskUFCRM.Change
        ' -------------------------------------------------------------------------------
        Try
            ' Any edit clears the description so a stale state name is not kept; Leave or
            ' ButtonClick fill it again.
            Me.mskUFCRM.Description = ""
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' -------------------------------------------------------------------------------
    Private Sub mskUFCRM_ButtonClick() Handles mskUFCRM.ButtonClick
        ' -------------------------------------------------------------------------------
        Try
            ' glbParametro is set before the shared ConsultaTabela lookup; the picked row then
            ' comes back in three pieces: text, description and tag.
            glbParametro = "0"
            ConsultaTabela("Unidade Federação", "")
            If glbItemSelect <> vbNullString Then
                Me.mskUFCRM.Text = supRetiraRetorno()
                Me.mskUFCRM.Description = supRetiraRetorno()
                Me.mskUFCRM.Tag = supRetiraRetorno()
            End If
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ' -------------------------------------------------------------------------------
    Private Sub mskUFCRM_Leave() Handles mskUFCRM.Leave
        ' -------------------------------------------------------------------------------
        Try
            If Not supValidaCampo(Me.mskUFCRM) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(Me.mskUFCRM) Then
                Exit Sub
            End If

            ' Here, unlike the load path, an unknown UF is rejected with a warning.
            glbItemSelect = ProcuraUF(0, Me.mskUFCRM.Text)

            If glbItemSelect = vbNullString Then
                Me.mskUFCRM.Description = ""
                supSMsgBox("UF para CRM do Médico inválida.", 48)
                supVoltaCampo(Me.mskUFCRM)
                Exit Sub
            End If

            Me.mskUFCRM.Text = supRetiraRetorno()
            Me.mskUFCRM.Description = supRetiraRetorno()
            Me.mskUFCRM.Tag = supRetiraRetorno()
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        '-----------------------------------------------------------------------------
        Try
            ' Nothing is deleted unless the user confirms.
            If Not supConfirmaExclusao() Then Exit Sub

            Me.glfExameToxicologicoBLL.cdMatricula = Me.glfMatricula
            Me.glfExameToxicologicoBLL.sqContrato = Me.glfSqcontrato
            ' The key is taken from the locked code field, not from what the business object last
            ' held.
            Me.glfExameToxicologicoBLL.CODIGO_EXAME_TOXICOLOGICO = Me.mskCdExame.Text

            Me.glfExameToxicologicoBLL.Exclui()

            ' After deleting, the form is reset for the next code.
            Call Me.sbbButtonBar_Limpa()

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        '-----------------------------------------------------------------------------
        Try
            ' The checks run in field order and the first failure stops the save, so only one
            ' warning is shown at a time.
            If Not IsDate6(Me.mskdtExame.Text) Then
                supSMsgBox("Informe a Data do Exame Médico.", 48)
                Call supVoltaCampo(Me.mskdtExame)
                Exit Sub
            End If
            ' "0" counts as empty, as does blank text.
            If Me.mskCRM.Text = "0" Or Trim(Me.mskCRM.Text) = "" Then
                supSMsgBox("Informe o CRM do Médico.", 48)
                Call supVoltaCampo(Me.mskCRM)
                Exit Sub
            End If
            ' A UF that ProcuraUF cannot find is blanked before focus returns to it.
            If Trim(Me.mskUFCRM.Text) = "" Or ProcuraUF(0, Me.mskUFCRM.Text) = "" Then
                supSMsgBox("Informe a UF do CRM do Médico.", 48)
                Me.mskUFCRM.Text = ""
                Call supVoltaCampo(Me.mskUFCRM)
                Exit Sub
            End If
            If Me.mskCNPJLaboratorio.Text = "0" Or Trim(Me.mskCNPJLaboratorio.Text) = "" Then
                supSMsgBox("Informe o CNPJ do Laboratório.", 48)
                Call supVoltaCampo(Me.mskCNPJLaboratorio)
                Exit Sub
            End If
            ' The CNPJ check digits are checked again here because its Leave check may never have
            ' run.
            If Not supValidaCGC(Me.mskCNPJLaboratorio) Then
                supSMsgBox("Número CNPJ não está correto.", 48)
                Call supVoltaCampo(Me.mskCNPJLaboratorio)
                Exit Sub
            End If

            ' Every field is copied in before Grava, so the saved record holds only what the form
            ' now shows.
            Me.glfExameToxicologicoBLL.cdMatricula = Me.glfMatricula
            Me.glfExameToxicologicoBLL.sqContrato = Me.glfSqcontrato
            Me.glfExameToxicologicoBLL.CODIGO_EXAME_TOXICOLOGICO = Me.mskCdExame.Text
            Me.glfExameToxicologicoBLL.DATA_EXAME_MEDICO = Me.mskdtExame.Text
            Me.glfExameToxicologicoBLL.NUMERO_CRM_MEDICO = Me.mskCRM.Text
            Me.glfExameToxicologicoBLL.UF_CRM_MEDICO = Me.mskUFCRM.Text
            Me.glfExameToxicologicoBLL.CNPJ_LABORATORIO = Me.mskCNPJLaboratorio.Text
            Me.glfExameToxicologicoBLL.Grava()

            ' After saving, the form is reset for the next code.
            Call Me.sbbButtonBar_Limpa()

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        '-----------------------------------------------------------------------------
        Try
            Me.mskCdExame.Text = ""
            Me.mskdtExame.Text = ""
            Me.mskCRM.Text = ""
            Me.mskUFCRM.Text = ""
            Me.mskUFCRM.Description = ""
            Me.mskCNPJLaboratorio.Text = ""

            ' Re-enabling the code field undoes the lock set in mskCdExame_Leave; both buttons
            ' stay off until a code is entered again.
            Me.mskCdExame.Enabled = True
            supVoltaCampo(Me.mskCdExame)

            Me.sbbButtonBar.ButtonEnabled("Exclui") = False
            Me.sbbButtonBar.ButtonEnabled("Grava") = False

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
