' Handles three events of the member form: a lookup on the segment field, a leave check on that
' field, and deletion of the member. The lookup builds glbSQL from the country, state,
' municipality and street codes and hands it to funConsultaTabela, which returns the picked value
' through glbItemSelect. The leave handler validates the segment and loads the street position
' through subCarregaPosicaoLogradouro. Deletion first refuses members tied to a committee or to a
' linked document, then removes the member, contacts and addresses inside one transaction.
Option Explicit On

Imports [AS].Comum.modXLIB
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class frmIntegrante
    Inherits SUControls.SUForm

    Private Sub msknrSegmento_ButtonClick() Handles msknrSegmento.ButtonClick

        Try
            ' Skips the lookup when the active control is cmdLimpaEndereco.
            If ActiveControl6 Is cmdLimpaEndereco Then Exit Sub

            ' All four codes are required. The method exits at the first one that fails the check.
            If Not supCampoPreenchido(mskcdPais) Then Exit Sub
            If Not supCampoPreenchido(mskcdUF) Then Exit Sub
            If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub
            If Not supCampoPreenchido(mskcdLogradouro) Then Exit Sub

            ' The whole street key is validated before any query is built.
            If Not funConsisteLogradouro(mskcdPais, mskcdUF, mskcdMunicipio, mskcdLogradouro) Then Exit Sub

            ' Joins PosicaoLogradouro to Bairro on the four-part key, so each segment row carries
            ' its neighborhood name.
            glbSQL = "SELECT PosicaoLogradouro.cdCEP, PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, Bairro.nmBairro"
            glbSQL &= " From PosicaoLogradouro, Bairro"

            glbSQL &= " Where PosicaoLogradouro.cdPais = Bairro.cdPais"
            glbSQL &= " AND PosicaoLogradouro.cdUF = Bairro.cdUF"
            glbSQL &= " AND PosicaoLogradouro.cdMunicipio = Bairro.cdMunicipio"
            glbSQL &= " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"

            ' Val keeps only the leading number, so "12a" becomes 12 and non-numeric text becomes
            ' 0. The key values therefore always go into the SQL as numbers.
            glbSQL &= " AND PosicaoLogradouro.cdPais =  " & Val(mskcdPais.Text)
            glbSQL &= " AND PosicaoLogradouro.cdUF = " & Val(mskcdUF.Text)
            glbSQL &= " AND PosicaoLogradouro.cdMunicipio =  " & Val(mskcdMunicipio.Text)
            glbSQL &= " AND PosicaoLogradouro.cdLogradouro = " & Val(mskcdLogradouro.Text)

            glbSQL &= " ORDER BY PosicaoLogradouro.DsSegmento"

            ' funConsultaTabela reads both glbSQL and this message, so both must be set before the
            ' call.
            glbMensagemConsulta = "Não há Descrições de Segmento cadastradas para este Logradouro!"
            modXLIB.funConsultaTabela(17, "", False)

            ' glbItemSelect is cleared after use so a later lookup starts empty. The TAB moves
            ' focus on past the filled field.
            If glbItemSelect <> "" Then
                msknrSegmento.Text = glbItemSelect
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Sub
        End Try

    End Sub

    Private Sub msknrSegmento_Leave() Handles msknrSegmento.Leave

        Try
            If Not supValidaCampo(msknrSegmento) Then Exit Sub

            ' The four codes are required here only when glbUF is MG or RS.
            If glbUF.Value = "MG" Or glbUF.Value = "RS" Then

                If Not supCampoPreenchido(mskcdPais) Then Exit Sub
                If Not supCampoPreenchido(mskcdUF) Then Exit Sub
                If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub
                If Not supCampoPreenchido(mskcdLogradouro) Then Exit Sub

            End If

            If Not supValidaCampo(msknrSegmento) Then Exit Sub

            ' When a street code is present and the segment is empty, the dependent number,
            ' segment, neighborhood and CEP fields are cleared and focus returns to the segment.
            If Val(mskcdLogradouro.Text) > 0 Then

                If Not supCampoPreenchido(mskcdLogradouro) Then Exit Sub

                If Not supCampoPreenchido(msknrSegmento) Then
                    msknrImovel.Text = ""
                    lbldsSegmento.Caption = ""
                    lblnmBairro.Caption = ""
                    lblCep.Caption = ""
                    supVoltaCampo(msknrSegmento)
                    Exit Sub
                End If

            End If

            ' The position is loaded only when both the municipality and street codes are
            ' positive. A failed load keeps focus on the segment; otherwise focus moves on to
            ' msknrImovel.
            If Val(mskcdMunicipio.Text) > 0 And Val(mskcdLogradouro.Text) > 0 Then
                If Not subCarregaPosicaoLogradouro Then
                    supVoltaCampo(msknrSegmento)
                    Exit Sub
                Else
                    supVoltaCampo(msknrImovel)
                End If
            Else
                supVoltaCampo(msknrImovel)
            End If

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Sub
        End Try

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim SomeVar

        ' Until the transaction starts, any error jumps to Final, which only shows the translated
        ' message.
        On Error GoTo Final

        If Not supPermiteExclusao(Me, False, True) Then
            Exit Sub
        End If


        ' A blank name means there is no record on screen to delete.
        If Trim(txtNmIntegrante.Text) = "" Then
            supVoltaCampo(txtNmIntegrante)
            Exit Sub
        End If

        If Not funVerificaIntegridade() Then
            supVoltaCampo(txtNmIntegrante)
            Exit Sub
        End If


        If supConfirmaExclusao() Then

            ' Membership in a committee blocks the deletion. The form is then cleared, with
            ' wording that depends on glfEhCadastroPessoas.
            If FunIntegranteMembro(CInt(mskcdIntegrante.Text)) Then
                If glfEhCadastroPessoas Then
                    supSMsgBox("Essa pessoa pertence a uma comissão.", vbExclamation)
                Else
                    supSMsgBox("Esse integrante pertence a uma comissão.", vbExclamation)
                End If
                supLimpaForm(Me)
                Exit Sub
            End If

            ' FunIntegranteParecer returns a code for the kind of linked document, and any
            ' positive value blocks deletion. For example, 3 yields "um Parecer Jurídico". A value
            ' above 9 leaves SomeVar unset, so the message has nothing after "a".
            If FunIntegranteParecer(CInt(mskcdIntegrante.Text)) > 0 Then

                Select Case FunIntegranteParecer(CInt(mskcdIntegrante.Text))
                    Case 1
                        SomeVar = "um Laudo de Análise Jurídica"
                    Case 2
                        SomeVar = "um Parecer Técnico"
                    Case 3
                        SomeVar = "um Parecer Jurídico"
                    Case 4
                        SomeVar = "um Recurso Administrativo"
                    Case 5
                        SomeVar = "uma Anulação de Processo"
                    Case 6
                        SomeVar = "uma Revogação de Processo"
                    Case 7
                        SomeVar = "um Descarte de Numeração"
                    Case 8
                        SomeVar = "uma Licitação Deserta"
                    Case 9
                        SomeVar = "uma Licitação Frustrada"
                End Select

                If glfEhCadastroPessoas Then
                    supSMsgBox("Não será possível excluir pois essa Pessoa está vinculado a " & SomeVar & ".", vbExclamation)
                Else
                    supSMsgBox("Não será possível excluir pois esse Integrante está vinculado a " & SomeVar & ".", vbExclamation)
                End If
                supLimpaForm(Me)
                Exit Sub

            End If

            ' Authorization is checked only after the integrity checks have passed.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' From here on, errors go to TrataErro instead of Final.
            On Error GoTo TrataErro

            'Controla transação e BEGIN TRANSACTION
            supBeginTrans()

            ' The member's professional council records are removed inside the same transaction as
            ' the deletes below.
            glfIntegrante.InicializaPorCodigo(CLng(mskcdIntegrante))
            glfIntegrante.ExcluiConselhoProfissional()

            'Exclusão do Integrante
            glbSQL = "DELETE FROM Integrante WHERE cdIntegrante = " & Val(mskcdIntegrante.Text)
            ' Each delete runs only if the previous one succeeded, and the first failure rolls
            ' everything back. The order is Integrante, then contacts, then addresses, then the
            ' log entry. The commit happens only when all four succeed.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, ScdmrsSnapshot, glbPlataforma) Then
                supRollback()
            Else
                'Exclusão dos Contatos
                glbSQL = "DELETE FROM ContatosIntegrante WHERE cdIntegrante = " & Val(mskcdIntegrante.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, ScdmrsSnapshot, glbPlataforma) Then
                    supRollback()
                Else
                    'Exclusão dos Endereços
                    glbSQL = "DELETE FROM EnderecoIntegrante WHERE cdIntegrante = " & Val(mskcdIntegrante.Text)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, ScdmrsSnapshot, glbPlataforma) Then
                        supRollback()
                    ElseIf Not supLogAtualizacao(sbbButtonBar.Menu, "Exc Integrante - cdIntegrante = " & mskcdIntegrante.Text & "; Nome = " & txtNmIntegrante.Text) Then
                        supRollback()
                    Else
                        'Confirma transação e encerra BEGIN TRANSACTION
                        supCommitTrans()
                    End If
                End If
            End If


            ' The form is cleared whether the transaction committed or rolled back.
            supLimpaForm(Me)

        Else
            supVoltaCampo(txtNmIntegrante)
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:

        ' The result of supVerificaErro picks the recovery. A value of 1 retries the failing
        ' statement, 2 clears the form and leaves, and anything else just leaves.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
            Case Else
                Exit Sub
        End Select

Final:
        ' Reached only through errors raised before the transaction started.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
End Class
