' Holds part of the person-record controller: focus-leave and keystroke handlers for the document,
' phone, address and parent-name fields, the state (UF) lookups for the work card and identity
' card, and two database checks on the person being edited. Most Leave handlers follow the same
' pattern: run supValidaCampo, then supCampoPreenchido only when the control is marked Required.
' The UF and person lookups pass results through the shared globals glbItemSelect, glbParametro
' and glbCdPessoa and through successive supRetiraRetorno calls, so the order of those steps
' matters. Every handler sends runtime errors to supTrataErro instead of letting them escape.
Imports VBLibrary
Imports System.Math
Imports System.Windows.Forms
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.modGPLIB
Imports GP.modComum
Imports GP.modRotinasForms
Imports Microsoft.VisualBasic.FileIO
Imports SUControls.SUMask
Imports System.ComponentModel.AddingNewEventArgs

Partial Public Class clrPessoa
    Inherits SUControlador

    ''' <summary>
    ''' Thirty-character fixed-length key that VerificaPessoa matches against Pessoa.cdClone.
    ''' </summary>
    Private locChaveClonePessoa As New VB6FixedString(30)
    Private locNmLogradouro As String = ""
    Private locIndicadorNacionalidade As String = ""
    Private LocDtAdmissao As String = ""
    Private locsgUFAnt As String = ""
    Private LocDsEnderecoSefip As String = ""
    Private LocNmPessoaAnterior As String = ""
    Private locdtCOmpetencia As String = ""
    Private LocDsConteudoAnterior As String = ""
    Private LocNrSerieCarteiraAnterior As String = ""
    Private locSQL As String = ""
    Private LocDtNascimentoAnterior As String = ""
    Private locMsg As String = ""
    Private LocdtInstrucao As String = ""
    Private locObserInstrucao As String = ""

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub


    Sub TxtNmPai_Leave()
        On Error GoTo errtratamento
        ' The required-field check only runs after supValidaCampo accepts the control; its result
        ' is not used here, so an empty required field is reported but focus handling is left to
        ' the called routine.
        If supValidaCampo((TxtNmPai)) Then
            If (TxtNmPai.Required) Then
                supCampoPreenchido((TxtNmPai))
            End If
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub


    Sub txtNrCarteiraReservista_Leave()
        On Error GoTo errtratamento
        If supValidaCampo((txtNrCarteiraReservista)) Then
            If (txtNrCarteiraReservista.Required) Then
                supCampoPreenchido((txtNrCarteiraReservista))
            End If
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' Filters keystrokes to digits and Backspace: codes 48 to 57 are the ASCII digits 0 to 9. Any
    ''' other key has KeyAscii set to 0 through the ByRef parameter, which cancels the character;
    ''' typing "-" (45) is dropped, "7" (55) is kept.
    ''' </summary>
    Sub txtnrCelular_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo errtratamento
        If (Not ((KeyAscii = Keys.Back) Or ((KeyAscii >= 48) And (KeyAscii <= 57)))) Then
            KeyAscii = 0
        End If
    Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub

    Sub txtnrCelular_Leave()
        On Error GoTo errtratamento
        ' An empty phone field becomes "0" before validation, so it reaches supValidaCampo as a
        ' number and not as a blank.
        If txtnrCelular.Text = "" Then
            txtnrCelular.Text = "0"
        End If
        If supValidaCampo((txtnrCelular)) Then
            If (txtnrCelular.Required) Then
                If Not supCampoPreenchido((txtnrCelular)) Then GoTo Saida
            End If
        End If

        ' The same default is applied again after validation. Whatever the validation calls did,
        ' the field is therefore never left empty.
        If txtnrCelular.Text = "" Then
            txtnrCelular.Text = "0"
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub


    Sub TxtNrCIde_Leave()
        On Error GoTo errtratamento
        If supValidaCampo((TxtNrCIde)) Then
            If (TxtNrCIde.Required) Then
                supCampoPreenchido((TxtNrCIde))
            End If
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)

    End Sub

    Sub TxtNrCTPS_Leave()
        On Error GoTo errtratamento
        If supValidaCampo((TxtNrCTPS)) Then
            If (TxtNrCTPS.Required) Then
                supCampoPreenchido((TxtNrCTPS))
            End If
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Key handling is delegated to supVerificaTeclasEspeciais, which receives the control and the
    ''' key code. The Shift state is not used.
    ''' </summary>
    Sub txtNrDDD_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo errtratamento
        Call supVerificaTeclasEspeciais((txtNrDDD), KeyCode)

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub

    Sub txtNrDDD_Leave()
        On Error GoTo errtratamento
        If supValidaCampo((txtNrDDD)) Then
            If (txtNrDDD.Required) Then
                If Not supCampoPreenchido((txtNrDDD)) Then GoTo Saida
            End If
        End If

        ' Unlike the phone fields, the DDD field gets its "0" default only after validation. An
        ' empty DDD is therefore validated as empty.
        If txtNrDDD.Text = "" Then
            txtNrDDD.Text = "0"
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub


    Sub txtNrEndereco_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo errtratamento
        If (Not ((KeyAscii = Keys.Back) Or ((KeyAscii >= 48) And (KeyAscii <= 57)))) Then
            KeyAscii = 0
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub

    Sub txtNrEndereco_Leave()
        On Error GoTo errtratamento
        If supValidaCampo((txtNrEndereco)) Then
            If (txtNrEndereco.Required) Then
                If (Not supCampoPreenchido((txtNrEndereco))) Then GoTo Saida
            End If
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub

    Sub txtNrIdentidade_Leave()
        On Error GoTo errtratamento
        If supValidaCampo((txtNrIdentidade)) Then
            If (txtNrIdentidade.Required) Then
                If (Not supCampoPreenchido((txtNrIdentidade))) Then GoTo Saida
            End If
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub


    Sub txtnrLivro_Leave()
        On Error GoTo errtratamento
        If supValidaCampo((txtnrLivro)) Then
            If (txtnrLivro.Required) Then
                If Not supCampoPreenchido((txtnrLivro)) Then GoTo Saida
            End If
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub


    Sub txtNrSerieCarteiraProf_Leave()
        On Error GoTo errtratamento
        If supValidaCampo((txtNrSerieCarteiraProf)) Then
            If (txtNrSerieCarteiraProf.Required) Then
                supCampoPreenchido((txtNrSerieCarteiraProf))
            End If
        End If
Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub

    Sub txtNrTelefone_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo errtratamento

        Call supVerificaTeclasEspeciais((txtNrTelefone), KeyCode)

        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)

    End Sub
    Sub txtNrTelefone_Leave()
        On Error GoTo errtratamento
        If txtNrTelefone.Text = "" Then
            txtNrTelefone.Text = "0"
        End If
        If supValidaCampo((txtNrTelefone)) Then
            If (txtNrTelefone.Required) Then
                If Not supCampoPreenchido((txtNrTelefone)) Then GoTo Saida
            End If
        End If

        If txtNrTelefone.Text = "" Then
            txtNrTelefone.Text = "0"
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub

    Sub txtnrTelRecado_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo errtratamento
        If (Not ((KeyAscii = Keys.Back) Or ((KeyAscii >= 48) And (KeyAscii <= 57)))) Then
            KeyAscii = 0
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub
    Sub txtnrTelRecado_Leave()
        On Error GoTo errtratamento

        If txtnrTelRecado.Text = "" Then
            txtnrTelRecado.Text = "0"
        End If

        If supValidaCampo((txtnrTelRecado)) Then
            If (txtnrTelRecado.Required) Then
                If Not supCampoPreenchido((txtnrTelRecado)) Then GoTo Saida
            End If
        End If

        If txtnrTelRecado.Text = "" Then
            txtnrTelRecado.Text = "0"
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub

    Sub txtSerieCarteiraReservista_Leave()
        On Error GoTo errtratamento
        If supValidaCampo((txtSerieCarteiraReservista)) Then
            If (txtSerieCarteiraReservista.Required) Then
                supCampoPreenchido((txtSerieCarteiraReservista))
            End If
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub

    Sub TxtSerieCTPS_Leave()
        On Error GoTo errtratamento
        If supValidaCampo((TxtSerieCTPS)) Then
            If (TxtSerieCTPS.Required) Then
                supCampoPreenchido((TxtSerieCTPS))
            End If
        End If
Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err, Nothing)
    End Sub

    Sub txtSgEstadoCarteira_ButtonClick()
        On Error GoTo errtratamento

        ' The card's current country code is placed in glbParametro before the "Unidade Federação"
        ' lookup opens.
        glbParametro = locCdPaisCarteira

        ConsultaTabela("Unidade Federação", "")
        ' An empty glbItemSelect means nothing was chosen, so the field keeps its old value.
        ' Otherwise four supRetiraRetorno calls fill, in this order, the text, glbSQL, the Tag and
        ' the country code kept for later ProcuraUF checks.
        If glbItemSelect <> "" Then
            txtSgEstadoCarteira.Text = supRetiraRetorno
            glbSQL = supRetiraRetorno
            txtSgEstadoCarteira.Tag = supRetiraRetorno
            locCdPaisCarteira = Val(supRetiraRetorno)
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err)
    End Sub

    Sub txtSgEstadoCarteira_Leave()
        On Error GoTo errtratamento
        If supValidaCampo((txtSgEstadoCarteira)) = False Then GoTo Saida

        ' Leaving the field by clicking the tab strip skips the UF check, so switching tabs is not
        ' interrupted by the message box.
        If Form.ActiveControl6 Is picTabs Then
            GoTo Saida
        End If

        If txtSgEstadoCarteira.Text <> "" Then
            glbItemSelect = ProcuraUF(locCdPaisCarteira, txtSgEstadoCarteira.Text)

            ' ProcuraUF returning "" means the typed UF is not valid for the card's country. The
            ' user is sent back to tab 1 and refocused on this field, and the stored values stay
            ' unchanged.
            If glbItemSelect = "" Then
                supSMsgBox("UF inválida para Carteira de Trabalho.", vbExclamation)
                Call TrocaTab(picTabs, 1)
                Call supVoltaCampo(txtSgEstadoCarteira)
                GoTo Saida
            End If

            txtSgEstadoCarteira.Text = supRetiraRetorno
            glbSQL = supRetiraRetorno
            txtSgEstadoCarteira.Tag = supRetiraRetorno
            locCdPaisCarteira = Val(supRetiraRetorno)
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err)
    End Sub

    Sub txtSgEstadoIdentidade_Change()
        On Error GoTo errtratamento
        ' Any edit clears the description shown beside the field. The description reappears only
        ' when a lookup or Leave resolves the UF again.
        txtSgEstadoIdentidade.Description = ""

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err)
    End Sub
    Sub txtSgEstadoIdentidade_ButtonClick()
        On Error GoTo errtratamento

        glbParametro = locCdPaisIdentidade

        ConsultaTabela("Unidade Federação", "")
        If glbItemSelect <> "" Then
            txtSgEstadoIdentidade.Text = supRetiraRetorno
            txtSgEstadoIdentidade.Description = supRetiraRetorno

            txtSgEstadoIdentidade.Tag = supRetiraRetorno
            locCdPaisIdentidade = Val(supRetiraRetorno)
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err)
    End Sub

    Sub txtSgEstadoIdentidade_Leave()
        On Error GoTo errtratamento
        If supValidaCampo((txtSgEstadoIdentidade)) = False Then GoTo Saida

        If txtSgEstadoIdentidade.Text <> "" Then
            glbItemSelect = ProcuraUF(locCdPaisIdentidade, txtSgEstadoIdentidade.Text)

            ' The identity UF is checked against locCdPaisIdentidade, not the work-card country. A
            ' failed lookup also clears the description, so no stale state name remains beside the
            ' rejected text.
            If glbItemSelect = "" Then
                txtSgEstadoIdentidade.Description = ""
                supSMsgBox("UF inválida para Carteira de Identidade.", vbExclamation)
                Call TrocaTab(picTabs, 1)
                Call supVoltaCampo(txtSgEstadoIdentidade)
                GoTo Saida
            End If

            txtSgEstadoIdentidade.Text = supRetiraRetorno
            txtSgEstadoIdentidade.Description = supRetiraRetorno

            txtSgEstadoIdentidade.Tag = supRetiraRetorno
            locCdPaisIdentidade = Val(supRetiraRetorno)
        Else
            ' Clearing the field clears its description too. The stored country code and Tag are
            ' left as they were.
            txtSgEstadoIdentidade.Description = ""
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err)

    End Sub

    ''' <summary>
    ''' Returns the sqContrato of the Funcionario row with this matricula for the current
    ''' loccdPessoa, or 0 when there is no row or the query does not return SENHAOK. CLng converts
    ''' the text first; "0123" becomes 123, giving "cdMatricula =123". Non-numeric text raises an
    ''' error, and with no handler here that error reaches the caller.
    ''' </summary>
    Private Function VerificaMatricula(ByVal PMatricula As String) As Short
        Dim RSVerifica As DAORecordset
        VerificaMatricula = 0


        If supCreateRecordset("select sqContrato from Funcionario" & _
                                " Where cdMatricula =" & CLng(PMatricula) & _
                                " and cdPessoa =" & loccdPessoa, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, RSVerifica) = SENHAOK Then

            If RSVerifica.EOF = False Then
                VerificaMatricula = RSVerifica("Sqcontrato").Value
            End If
            RSVerifica.Close()
        End If
    End Function

    Private Function VerificaPessoa(ByVal pPessoa As Integer) As Short
        Dim RSVerifica As DAORecordset

        VerificaPessoa = 0

        ' Looks for a different person (cdPessoa <> pPessoa) that has the same clone key.
        ' supDuplicaAspas doubles embedded quotes because the key is placed inside a double-quoted
        ' SQL literal.
        If supCreateRecordset("SELECT * FROM Pessoa where cdClone = """ & _
                               supDuplicaAspas(locChaveClonePessoa.Value) & """ and cdPessoa <>" & _
                               pPessoa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, RSVerifica) = SENHAOK Then

            If RSVerifica.EOF = False Then
                ' Assigning True to a Short stores -1, so callers see -1 for "duplicate found" and
                ' 0 otherwise.
                VerificaPessoa = True
            End If
            RSVerifica.Close()
        End If

    End Function

    Sub txtNmPessoa_Leave()
        On Error GoTo errtratamento
        ' The global is cleared first so that a selection left over from an earlier lookup cannot
        ' be mistaken for the result of ConsultaPessoa below.
        glbItemSelect = ""

        If supValidaCampo((txtnmPessoa)) = False Then GoTo Saida

        If supCampoPreenchido((txtnmPessoa)) = False Then GoTo Saida

        ' The typed name is published globally before ConsultaPessoa runs.
        glbnmFuncionario = txtnmPessoa.Text

        If txtnmPessoa.Text <> "" Then
            ConsultaPessoa()
        End If

        ' A selection counts only when glbItemSelect is neither 0 nor empty. In that case the next
        ' supRetiraRetorno value becomes the selected person code in glbCdPessoa.
        If glbItemSelect <> 0 And glbItemSelect <> "" Then
            glbItemSelect = supRetiraRetorno
            glbCdPessoa = glbItemSelect
        End If

        ' An abbreviated name the user already entered is kept; only a blank one is generated from
        ' the full name with a limit of 30.
        If txtnmPessoaAbreviado.Text = "" Then
            txtnmPessoaAbreviado.Text = AbreviaNomes(txtnmPessoa.Text, 30)
        End If

        txtnmPessoaAbreviado.Enabled = True

        ' Focus always moves on to the social-name field once the name passes both checks, whether
        ' or not a person was selected.
        Call supVoltaCampo(ocxMasknmSocial)

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err)
    End Sub

    ''' <summary>
    ''' Runs when the employee selection finishes. The chosen code is copied into loccdPessoa before
    ''' LeituraPessoa is called, so the record is loaded with that code in place, and focus then
    ''' returns to the name field.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        On Error GoTo errtratamento

        loccdPessoa = glbCdPessoa

        LeituraPessoa()

        Call supVoltaCampo(txtnmPessoa)

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err)
    End Sub

    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        On Error GoTo errtratamento

        ' Setting Cancel through the ByRef parameter keeps the current tab open while ValidaTab
        ' rejects its contents.
        If Not ValidaTab(Form, picTabs) Then
            Cancel = True
            GoTo Saida
        End If

Saida:
        Exit Sub

errtratamento:
        supTrataErro(Err)
    End Sub

    Public Sub txtnmPessoa_KeyPress(ByRef keyAscii As Short)
        ' Filtering of special characters depends on the cadastral-qualification rules in the
        ' called routine. Rejected keys are changed through the ByRef keyAscii.
        BloquearCaracteresEspeciaisConformeQualificacaoCadastral(keyAscii)
    End Sub

    Public Sub txtnmPessoa_Change()
        ' Characters that still reach the text, such as pasted text, are stripped after each
        ' change.
        RemoveCaracteresInvalidos(txtnmPessoa)
    End Sub
End Class
