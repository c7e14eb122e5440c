' Maintains the TCE reference sources (fontes de referência) for the current municipality's
' country and state. Leaving the ID field loads the record and decides which toolbar buttons to
' enable. The Grava and Exclui handlers then save or delete through
' clsFonteReferenciaTCERepository. Limpa resets the form to a new record whose code is fixed at "
' 3 - Outras Tabelas Oficiais". Records with any other TCE code are shown read-only. After a
' successful save, callers subscribed to ConfirmaGravacaoFonteReferencia get the saved object and
' the form unloads.
Imports System.Data.SqlClient
Imports SULibrary.modSULIB
Imports SUControls.modXLIBWin
Imports [AS].Comum

Public Class frmFonteReferenciaTCE
    Private _InclusaoControlada As Boolean
    ''' <summary>
    ''' Raised only after GravaFonteReferencia succeeds, and it carries the object whose ID the save
    ''' message reports.
    ''' </summary>
    Public Event ConfirmaGravacaoFonteReferencia(parFonteReferencia As clsFonteReferenciaTCE)

    Public Sub InicializaInclusaoControlada()
        _InclusaoControlada = True
    End Sub

    Public Sub ExibeModal(ByVal parFormPai As SUControls.SUForm)
        Try

            ChamaTelaModalMDIChild(parFormPai, Me)

        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub


    Private Sub frmFonteRerefenciaTCE_Load() Handles Me.Load
        Try
            subInicializaForm(Me)

            sbbButtonBar.CenterForm()

            ' Running Limpa on load starts the form with Grava and Exclui disabled, so nothing can
            ' be saved or deleted before the ID field has been left.
            sbbButtonBar_Limpa()


        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            mskIdFonteReferencia.Enabled = True
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            mskIdFonteReferencia.Clear()
            mskDescricaoReferencia.Clear()
            ' The leading space matters because PreencheFonteReferenciaComDadosDoForm reads the
            ' code with Substring(1, 2).
            mskCodigoTCE.Text = " 3 - Outras Tabelas Oficiais"

            supVoltaCampo(mskIdFonteReferencia)

        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub

    Private Sub mskIdFonteReferencia_ButtonClick() Handles mskIdFonteReferencia.ButtonClick
        Try

            ' The lookup lists sources restricted to the municipality's country and state, and it
            ' writes the chosen PkId back into mskIdFonteReferencia.
            clsConsultaF2Wrapper.ExecutaConsulta("Fontes de Referência TCE",
                                                       "FONTE_REFERENCIA_VALOR_ESTIMADO_TCE",
                                                       "PkId Ds_Fonte_Referencia",
                                                       "[Código] [Descrição]",
                                                       "",
                                                       "PkId",
                                                       clsFonteReferenciaTCERepository.MontaSQLDadosFonteReferencia(glbPrefeitura.cdPais, glbPrefeitura.cdUF, Verdadeiro),
                                                       mskIdFonteReferencia,
                                                       "")

        Catch ex As Exception
            ExibeErroTraduzido()
        End Try

    End Sub
    Private Sub mskIdFonteReferencia_Leave(sender As Object, e As EventArgs) Handles mskIdFonteReferencia.Leave
        Try

            If Not supValidaCampo(mskIdFonteReferencia) Then Exit Sub

            ' Val gives 0 for an empty or non-numeric ID, and that case is treated as a new
            ' record, so only Grava can be enabled.
            If Not Val(mskIdFonteReferencia.Text) = 0 Then
                Dim objFonteReferencia As clsFonteReferenciaTCE
                objFonteReferencia = clsFonteReferenciaTCERepository.RecuperaFonteReferencia(mskIdFonteReferencia.Text)
                If IsNothing(objFonteReferencia) Then
                    supSMsgBox("Fonte de referência não encontrada.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskIdFonteReferencia)
                    Exit Sub
                ElseIf objFonteReferencia.CodigoPais <> glbPrefeitura.cdPais Or _
                    objFonteReferencia.CodigoUF <> glbPrefeitura.cdUF Then
                    ' A source that exists but belongs to another country or state is rejected the
                    ' same way as one that is not found.
                    supSMsgBox("Fonte de referência informada está vinculada a outra unidade de federação.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskIdFonteReferencia)
                    Exit Sub
                Else
                    mskDescricaoReferencia.Text = objFonteReferencia.Descricao
                    ' A TCE code other than "3" marks a system-controlled source. Its data is
                    ' displayed, but Grava and Exclui stay disabled as Limpa left them.
                    If Not objFonteReferencia.CodigoTCE = CStr(3) Then
                        mskCodigoTCE.Text = Space(1) & objFonteReferencia.CodigoTCE & " - " & objFonteReferencia.Descricao
                        supSMsgBox("Fonte de referência de controle específico do sistema. Registro não poderá ser alterado ou excluído.", vbExclamation + vbOKOnly)
                    Else
                        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, Falso, Falso)
                        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, Falso, Falso)
                    End If
                End If

            Else
                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, Falso, Falso)

            End If

            ' The key is locked once accepted, so a save or delete always targets the ID that was
            ' validated. Limpa is what unlocks it.
            mskIdFonteReferencia.Enabled = False
        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub


    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try
            ' Only the description is checked, because the ID and code come from the lookup or
            ' from the defaults.
            If Not ValidaDadosObrigatoriosParaGravacao() Then Exit Sub

            Dim objFonteReferencia As clsFonteReferenciaTCE
            objFonteReferencia = PreencheFonteReferenciaComDadosDoForm()
            clsFonteReferenciaTCERepository.GravaFonteReferencia(objFonteReferencia)
            supSMsgBox("Fonte de referência gravada com sucesso com o código: " & objFonteReferencia.ID, vbInformation)


            ' The form is reset even when nobody listens for the event, so it is ready for the
            ' next entry.
            sbbButtonBar_Limpa()
            'Se for inclusão controlada até aqui, então vai sair do formulario
            If Not IsNothing(ConfirmaGravacaoFonteReferenciaEvent) Then
                ' The event's delegate is non-null only when a handler is attached. In that case
                ' the caller is notified and the form closes instead of staying open.
                RaiseEvent ConfirmaGravacaoFonteReferencia(objFonteReferencia)
                VBLibrary.VB6Methods.Unload6(Me)
            End If

        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Function PreencheFonteReferenciaComDadosDoForm() As clsFonteReferenciaTCE
        Dim objFonteReferencia As New clsFonteReferenciaTCE
        With objFonteReferencia
            ' Zero or negative IDs become 0, which is the value used for a new record.
            .ID = If(CInt(mskIdFonteReferencia.Text) > 0, CInt(mskIdFonteReferencia.Text), 0)
            .Descricao = mskDescricaoReferencia.Text
            ' Two characters are taken from index 1, so " 3 - Outras Tabelas Oficiais" yields "3 "
            ' and " 12 - ..." yields "12".
            .CodigoTCE = mskCodigoTCE.Text.Substring(1, 2)
            .OrigemCadastroMateriais = 2
        End With

        Return objFonteReferencia
    End Function

    Private Function ValidaDadosObrigatoriosParaGravacao() As Boolean

        ' Returns Falso as soon as the description fails, and ValidaDescricaoReferencia has
        ' already warned the user and returned focus.
        If Not ValidaDescricaoReferencia() Then Return Falso


        Return Verdadeiro

    End Function

    Private Sub mskDescricaoReferencia_Leave(sender As Object, e As EventArgs) Handles mskDescricaoReferencia.Leave
        Try

            If Not supValidaCampo(mskDescricaoReferencia) Then Exit Sub

            Call ValidaDescricaoReferencia()

        Catch ex As Exception
            ExibeErroTraduzido()
        End Try
    End Sub

    Private Function ValidaDescricaoReferencia() As Boolean
        ' Trim makes a description of only spaces count as empty.
        If Trim(mskDescricaoReferencia.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
            supVoltaCampo(mskDescricaoReferencia)
            Return Falso
        End If
        Return Verdadeiro
    End Function

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Try

            ' The text is converted to Integer before any confirmation is asked.
            Dim idFonteReferencia As Integer = mskIdFonteReferencia.Text

            If supFMsgBox("Confirma a exclusão da Fonte de Referência?", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub

            ' Links to budget spreadsheet items block the deletion before any transaction is
            ' opened.
            If clsFonteReferenciaTCERepository.ExistePlanilhaOrcamentariaVinculadaFonteReferencia(idFonteReferencia) Then
                supSMsgBox("Não é possível excluir a Fonte de Referência.Há itens de Planilha Orçamentária vinculados a ela.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            Dim db As New clsDBTransactionHandler
            db.BeginTransaction()

            Try
                ' When materials are registered under the source, the user is asked a second time
                ' before all of them are removed in the same transaction. Declining throws
                ' MsgInterrupcaoException, and the inner Catch turns that into a rollback.
                If clsFonteReferenciaTCERepository.ExistemMateriaisCadastradosFonteReferencia(idFonteReferencia) Then
                    If supFMsgBox("Confirma a exclusão da Fonte de Referência?", vbYesNo + vbQuestion, 0) = vbNo Then
                        supMsgBox("A exclusão não foi realizada.", vbExclamation, "")
                        Throw New MsgInterrupcaoException("Não foi possível excluir.", Nothing)
                    End If
                    clsFonteReferenciaTCERepository.ExcluirTodosMateriaisDaFonteReferencia(idFonteReferencia)
                End If

                clsFonteReferenciaTCERepository.ExcluiFonteReferencia(idFonteReferencia)

                db.CommitTransaction()

            Catch ex As Exception
                ' Any failure inside the transaction, including a declined confirmation, rolls
                ' back and leaves without the success message or a form reset.
                db.Rollback()
                Exit Sub
            End Try

            supSMsgBox("Fonte de Referência excluída com sucesso.", vbInformation)
            sbbButtonBar_Limpa()

        Catch ex As Exception
            ExibeErroTraduzido()
            ' Reached for errors outside the transaction block, such as a failing check on linked
            ' spreadsheet items.
            ExibeException(Nothing)
        End Try
    End Sub

End Class
