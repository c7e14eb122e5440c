' Deletes the supporting document shown on the active tab of a commitment (empenho) form, steps
' the creditor and supplier type fields, and loads the payroll document. The delete handler first
' re-reads the document through a buscaDoc lookup, which fills the shared snpDocumentos recordset.
' It then removes the row and, in the same transaction, lowers vlComprovado in ValoresEmpenho by
' locValorAnterior. subCarregaFolha sets that field when it loads a payroll document, along with
' the edit/insert flag locAltera and the button states. Each caller closes snpDocumentos after its
' lookup.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Partial Public Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

#Region "Declaração de variáveis"


    ''' <summary>
    ''' Runs only after the user confirms. The steps are: recheck that the document still exists for
    ''' the active tab, open a transaction, delete it, subtract its amount from the commitment
    ''' totals, commit, refresh the totals and clear the screen. Any exception inside the Try rolls
    ''' back the work and still clears the screen.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        If (supConfirmaExclusao = True) Then

            ' On the payroll tab the amount to subtract is re-read just before deletion. When
            ' VALIDO is false it becomes 0, so an invalid document takes nothing off the proven
            ' total. Other tabs use whatever value locValorAnterior already holds.
            If locTabAtivo = 4 Then
                If (buscaDocFolha(mskAno.Text, "", mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskcdUG.Text), VB6Methods.Format6(mskdtPagamentoFolha.Text, "MM/DD/YYYY", 0, 0))) Then
                    locValorAnterior = If(snpDocumentos("VALIDO").Value, snpDocumentos("vlTotal").Value, 0)
                End If
                ' Closed on both outcomes, as every caller here does after a buscaDoc lookup.
                snpDocumentos.Close()
            End If

            Try

                Dim locIgual As Short

                ' Existence check done before any transaction. If another user already removed the
                ' document, the message is shown, the form is cleared and nothing is deleted.
                Select Case locTabAtivo
                    Case 1
                        ' Only this lookup receives the date already wrapped in # delimiters. The
                        ' other lookups receive the bare MM/DD/YYYY text.
                        If Not buscaDocNotaFiscal(CInt(mskAno.Text), Val(mskMes.Text), mskEmpenho.Text, Val(mskSubEmpenho.Text), txtnrNota.Text,
                                                      Val(mskcdUG.Text), "#" & VB6Methods.Format6(mskDtComprovacaoNota.Text, "MM/DD/YYYY", 0, 0) & "#") Then
                            snpDocumentos.Close()
                            supSMsgBox(" Documento da Nota Fiscal não encontrado! O mesmo foi excluído por outro usuário. ", vbOKOnly + vbCritical)
                            supLimpaForm(Me)
                            Exit Sub
                        Else
                            locIgual = 1
                            snpDocumentos.Close()
                            ' When locPeloMenu is -1, permission for the pressed button is checked
                            ' against the button bar's menu. A refusal exits before the
                            ' transaction is opened.
                            If locPeloMenu = -1 Then
                                If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                                    Exit Sub
                                End If
                            End If
                            Screen6.MousePointer = MousePointerConstants.vbHourglass
                        End If

                    Case 2
                        If Not buscaDocRecibo(mskAno.Text, mskEmpenho.Text, Val(mskSubEmpenho.Text), txtRecibo.Text, Val(mskcdUG.Text), VB6Methods.Format6(mskDtPagamentoRecibo.Text, "MM/DD/YYYY", 0, 0)) Then
                            snpDocumentos.Close()
                            supSMsgBox(" Documento de Recibo não encontrado! O mesmo foi excluído por outro usuário. ", vbOKOnly + vbCritical)
                            supLimpaForm(Me)
                            Exit Sub
                        Else
                            snpDocumentos.Close()
                            ' locIgual is local to this call and only case 1 sets it, so here it
                            ' is always 0 and the hourglass is always shown.
                            If locIgual = 0 Then
                                Screen6.MousePointer = MousePointerConstants.vbHourglass
                            End If
                        End If

                    Case 3
                        ' This lookup is keyed on glbNrEmpenho and glbSequenciaSubEmpenho rather
                        ' than the mask fields, matching the DELETE built for this tab below.
                        If Not buscaDocBilhete(mskAno.Text, Val(mskMes.Text), glbNrEmpenho, glbSequenciaSubEmpenho, txtBilhete.Text, Val(mskcdUG.Text)) Then
                            snpDocumentos.Close()
                            supSMsgBox(" Documento do Bilhete não encontrado! O mesmo foi excluído por outro usuário. ", vbOKOnly + vbCritical)
                            supLimpaForm(Me)
                            Exit Sub
                        Else
                            snpDocumentos.Close()
                            If locIgual = 0 Then
                                Screen6.MousePointer = MousePointerConstants.vbHourglass
                            End If
                        End If

                    Case 4
                        If Not buscaDocFolha(mskAno.Text, "", mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskcdUG.Text), VB6Methods.Format6(mskdtPagamentoFolha.Text, "MM/DD/YYYY", 0, 0)) Then
                            snpDocumentos.Close()
                            supSMsgBox(" Documento da Folha de Pagamento não encontrado! O mesmo foi excluído por outro usuário. ", vbOKOnly + vbCritical)
                            supLimpaForm(Me)
                            Exit Sub
                        Else
                            snpDocumentos.Close()
                            If locIgual = 0 Then
                                Screen6.MousePointer = MousePointerConstants.vbHourglass
                            End If
                        End If

                    Case 5
                        ' This lookup takes no payment date, but the DELETE for this tab also
                        ' filters on mskDtPagamentoDiaria. A row is removed only if that date
                        ' matches too.
                        If Not buscaDocDiaria(mskAno.Text, mskEmpenho.Text, Val(mskSubEmpenho.Text), txtMatriculaDiaria.Text, Val(mskcdUG.Text)) Then
                            snpDocumentos.Close()
                            supSMsgBox(" Documento de Diárias não encontrado! O mesmo foi excluído por outro usuário. ", vbOKOnly + vbCritical)
                            supLimpaForm(Me)
                            Exit Sub
                        Else
                            snpDocumentos.Close()
                            If locIgual = 0 Then
                                Screen6.MousePointer = MousePointerConstants.vbHourglass
                            End If
                        End If


                    Case 6
                        If Not buscaDocDiversos(mskAno.Text, mskEmpenho.Text, Val(mskSubEmpenho.Text), txtDocumento.Text, Val(mskcdUG.Text), VB6Methods.Format6(mskDtPagamentoDoc.Text, "MM/DD/YYYY", 0, 0)) Then
                            snpDocumentos.Close()
                            supSMsgBox(" Documento Diversos não encontrado! O mesmo foi excluído por outro usuário. ", vbOKOnly + vbCritical)
                            supLimpaForm(Me)
                            Exit Sub
                        Else
                            snpDocumentos.Close()
                            If locIgual = 0 Then
                                Screen6.MousePointer = MousePointerConstants.vbHourglass
                            End If
                        End If

                End Select

                ' The transaction opens only after the existence and authorization checks, so
                ' every early Exit Sub above leaves no transaction open.
                sugBeginTrans()

                Call SugBloqueiaAcessoMultiUsuario()

                ' Each DELETE repeats the key of the matching lookup. Text keys have single quotes
                ' doubled, so AB'C is sent as 'AB''C'. Numbers go through Val, so empty or
                ' non-numeric text becomes 0. Dates are formatted MM/DD/YYYY between # delimiters.
                ' idEmpenho is fixed at 1 in every statement.
                Select Case locTabAtivo
                    Case 1
                        glbSQL = "DELETE FROM RJ_DocumentoNotaFiscal"
                        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAno.Text) & " And dtMesMovimento = " & Val(mskMes.Text)
                        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                        glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
                        glbSQL = glbSQL & " AND nrNotaFiscal = '" & Replace(txtnrNota.Text, "'", "''") & "'"
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                        glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(mskDtComprovacaoNota.Text, "MM/DD/YYYY", 0, 0) & "#"

                    Case 2
                        glbSQL = "DELETE FROM RJ_DocumentoRecibo"
                        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAno.Text)
                        glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(mskDtPagamentoRecibo.Text, "MM/DD/YYYY", 0, 0) & "#"
                        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                        glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
                        glbSQL = glbSQL & " AND nrRecibo = '" & Replace(txtRecibo.Text, "'", "''") & "'"
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                    Case 3
                        glbSQL = "DELETE FROM RJ_DocumentoBilhete"
                        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAno.Text)
                        glbSQL = glbSQL & " AND dtMesMovimento = " & Val(mskMes.Text)
                        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "' And idEmpenho = 1"
                        glbSQL = glbSQL & " AND nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
                        glbSQL = glbSQL & " AND nrBilhete = '" & Replace(txtBilhete.Text, "'", "''") & "'"
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                    Case 4
                        ' The payroll DELETE has no month or document number filter. It removes
                        ' every payroll row matching year, payment date, commitment,
                        ' sub-commitment and unit.
                        glbSQL = "DELETE FROM RJ_DocumentoFolhaPagto"
                        glbSQL = glbSQL & "  WHERE dtAnoEmpenho = " & Val(mskAno.Text)
                        glbSQL = glbSQL & "  AND dtPagamento = #" & VB6Methods.Format6(mskdtPagamentoFolha.Text, "MM/DD/YYYY", 0, 0) & "#"
                        glbSQL = glbSQL & "  AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                        glbSQL = glbSQL & "  AND idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
                        glbSQL = glbSQL & "  AND cdUnidadeGestora = " & Val(mskcdUG.Text)


                    Case 5
                        glbSQL = "DELETE FROM RJ_DocumentoDiarias"
                        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAno.Text)
                        glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(mskDtPagamentoDiaria.Text, "MM/DD/YYYY", 0, 0) & "#"
                        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                        glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
                        glbSQL = glbSQL & " AND nrMatricula = '" & Replace(txtMatriculaDiaria.Text, "'", "''") & "'"
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                    Case 6
                        glbSQL = "DELETE FROM RJ_DocumentoDiversos"
                        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Val(mskAno.Text)
                        glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(mskDtPagamentoDoc.Text, "MM/DD/YYYY", 0, 0) & "#"
                        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                        glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
                        glbSQL = glbSQL & " AND nrDocumento = '" & Replace(txtDocumento.Text, "'", "''") & "'"
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                End Select

                ' The document delete goes to glbDataBaseTC, while the totals update below goes to
                ' glbDatabaseMvto. Both run between the same sugBeginTrans and sugCommitTrans.
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseTC, glbDataBaseTCODBC, 4, glbPlataforma) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
                End If


                'VERIFICA VALOR DE EMPENHO'
                If buscaValoresEmpenho(glbNrEmpenho, glbSequenciaSubEmpenho, glbAnoEmpenho, Val(mskcdUG.Text)) Then

                    ' Runs only when buscaValoresEmpenho finds the totals row. Example: with
                    ' vlComprovado 10000 and locValorAnterior 1500.5, the row ends at 8499.5. A
                    ' zero locValorAnterior leaves it unchanged. The key comes from the glb
                    ' values, except the unit, which comes from mskcdUG.
                    glbSQL = "UPDATE ValoresEmpenho SET"
                    glbSQL = glbSQL & " vlComprovado = VlComprovado - " & supConverteNumeroFormatoAmericano(locValorAnterior)
                    glbSQL = glbSQL & " WHERE"
                    glbSQL = glbSQL & " dtAnoEmissao = " & glbAnoEmpenho
                    glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
                    glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & glbSequenciaSubEmpenho
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                    If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) Then
                        TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
                    End If

                End If


                ' The commit is reached only after both statements. Anything thrown earlier goes
                ' to the Catch instead.
                Call sugCommitTrans()

                ' Re-reads the totals after the commit so they reflect the subtraction. The
                ' Boolean result is ignored here.
                Call buscaValoresEmpenho(glbNrEmpenho, glbSequenciaSubEmpenho, glbAnoEmpenho, Val(mskcdUG.Text))

                Screen6.MousePointer = MousePointerConstants.vbDefault

                Call subLimpaDados()

            Catch ex As Exception

                ' Rolls back whatever part of the delete and update ran. The screen is still
                ' cleared, so the document must be loaded again before another attempt.
                Call sugRollback()

                glbErro = supVerificaErro(Err())
                Call subLimpaDados()


            End Try
        End If

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Call subLimpaTela()

    End Sub

    ''' <summary>
    ''' Lowers the type by one but never below 1. Empty text reads as 0 through Val, so nothing
    ''' changes and no caption branch matches. Captions are 1 Pessoa Física, 2 Pessoa Jurídica and 3
    ''' Outros.
    ''' </summary>
    Private Sub snpTipoCredorDoc_DownClick() Handles snpTipoCredorDoc.DownClick

        If mskTipoCredorDoc.Enabled = True Then
            If Val(mskTipoCredorDoc.Text) > 1 Then

                mskTipoCredorDoc.Text = Val(mskTipoCredorDoc.Text) - 1
                Call supVoltaCampo(mskTipoCredorDoc)

            End If

            If mskTipoCredorDoc.Text = "1" Then
                lblTipoCredorDoc.Caption = "Pessoa Física"
            ElseIf mskTipoCredorDoc.Text = "2" Then
                lblTipoCredorDoc.Caption = "Pessoa Jurídica"
            ElseIf mskTipoCredorDoc.Text = "3" Then
                lblTipoCredorDoc.Caption = "Outros"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Raises the type to at most 3. From empty text, Val gives 0, so the first click sets 1 and
    ''' shows "Pessoa Física".
    ''' </summary>
    Private Sub snpTipoCredorDoc_UpClick() Handles snpTipoCredorDoc.UpClick

        If mskTipoCredorDoc.Enabled = True Then

            If Val(mskTipoCredorDoc.Text) < 3 Then

                mskTipoCredorDoc.Text = Val(mskTipoCredorDoc.Text) + 1
                Call supVoltaCampo(mskTipoCredorDoc)

            End If

            If mskTipoCredorDoc.Text = "1" Then
                lblTipoCredorDoc.Caption = "Pessoa Física"
            ElseIf mskTipoCredorDoc.Text = "2" Then
                lblTipoCredorDoc.Caption = "Pessoa Jurídica"
            ElseIf mskTipoCredorDoc.Text = "3" Then
                lblTipoCredorDoc.Caption = "Outros"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same 1-to-3 stepping as the document creditor type, but captions exist only for 1 and 2.
    ''' </summary>
    Private Sub snpTipoCredorNota_DownClick() Handles snpTipoCredorNota.DownClick

        If mskTipoCredorNota.Enabled = True Then

            If Val(mskTipoCredorNota.Text) > 1 Then

                mskTipoCredorNota.Text = Val(mskTipoCredorNota.Text) - 1
                Call supVoltaCampo(mskTipoCredorNota)

            End If

            If mskTipoCredorNota.Text = "1" Then
                lblTipoCredorNota.Caption = "Pessoa Física"
            ElseIf mskTipoCredorNota.Text = "2" Then
                lblTipoCredorNota.Caption = "Pessoa Jurídica"
            End If

        End If

    End Sub

    ''' <summary>
    ''' The upper bound is 3, yet no caption branch handles 3. Stepping from 2 to 3 keeps the
    ''' "Pessoa Jurídica" caption.
    ''' </summary>
    Private Sub snpTipoCredorNota_UpClick() Handles snpTipoCredorNota.UpClick

        If mskTipoCredorNota.Enabled = True Then

            If Val(mskTipoCredorNota.Text) < 3 Then
                mskTipoCredorNota.Text = Val(mskTipoCredorNota.Text) + 1
                Call supVoltaCampo(mskTipoCredorNota)
            End If

            If mskTipoCredorNota.Text = "1" Then
                lblTipoCredorNota.Caption = "Pessoa Física"
            ElseIf mskTipoCredorNota.Text = "2" Then
                lblTipoCredorNota.Caption = "Pessoa Jurídica"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Supplier type follows the same 1-to-3 range and captions as the document creditor type.
    ''' </summary>
    Private Sub spnTipoFornecedor_DownClick() Handles spnTipoFornecedor.DownClick

        If mskTipoFornecedor.Enabled = True Then

            If Val(mskTipoFornecedor.Text) > 1 Then

                mskTipoFornecedor.Text = Val(mskTipoFornecedor.Text) - 1
                Call supVoltaCampo(mskTipoFornecedor)

            End If

            If mskTipoFornecedor.Text = "1" Then
                lblTipoFornecedor.Caption = "Pessoa Física"
            ElseIf mskTipoFornecedor.Text = "2" Then
                lblTipoFornecedor.Caption = "Pessoa Jurídica"
            ElseIf mskTipoFornecedor.Text = "3" Then
                lblTipoFornecedor.Caption = "Outros"
            End If

        End If

    End Sub

    Private Sub spnTipoFornecedor_UpClick() Handles spnTipoFornecedor.UpClick

        If mskTipoFornecedor.Enabled = True Then

            If Val(mskTipoFornecedor.Text) < 3 Then

                mskTipoFornecedor.Text = Val(mskTipoFornecedor.Text) + 1
                Call supVoltaCampo(mskTipoFornecedor)

            End If

            If mskTipoFornecedor.Text = "1" Then
                lblTipoFornecedor.Caption = "Pessoa Física"
            ElseIf mskTipoFornecedor.Text = "2" Then
                lblTipoFornecedor.Caption = "Pessoa Jurídica"
            ElseIf mskTipoFornecedor.Text = "3" Then
                lblTipoFornecedor.Caption = "Outros"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills the payroll tab for the current commitment key. It chooses edit (locAltera = -1) when
    ''' a document exists and insert (locAltera = 0) when none is found.
    ''' </summary>
    Private Sub subCarregaFolha()

        ' An empty sub-commitment becomes 0 both on screen and in glbSequenciaSubEmpenho. The
        ' lookup below and later statements that read the global then use the same value.
        If mskSubEmpenho.Text = "" Then
            mskSubEmpenho.Text = "0"
            glbSequenciaSubEmpenho = 0
        End If

        ' Passes the screen month and an empty date. The delete handler's recheck does the
        ' opposite: an empty month and the payment date.
        If buscaDocFolha(mskAno.Text, Val(mskMes.Text), mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskcdUG.Text), "") Then

            locAltera = -1
            mskAnoFolha.Text = snpDocumentos("dtAnoReferenciaFolha").Value
            mskMesFolha.Text = snpDocumentos("dtMesReferenciaFolha").Value

            lblMesFolha.Caption = UCase(Trim(funMesExtenso(Val(snpDocumentos("dtMesReferenciaFolha").Value))))

            txtValorFolha.Text = snpDocumentos("vlTotal").Value
            supFormataConteudo(txtValorFolha)

            'guarda o valor pra depois desfazer do total de gasto comprovado
            locValorAnterior = If(snpDocumentos("VALIDO").Value, snpDocumentos("vlTotal").Value, 0)

            txtDescricaoFolha.Text = snpDocumentos("dsFolha").Value

            ' A null payment date is shown as an empty field.
            mskdtPagamentoFolha.Text = If(IsNull(snpDocumentos("dtPagamento").Value), "", snpDocumentos("dtPagamento").Value)

            'se encontrou o docto então é alteração
            sbbButtonBar.ButtonEnabled("Exclui") = True

            ' The invalid-document label is visible exactly when VALIDO is false.
            lbDocFolhaInvalido.Visible = Not snpDocumentos("VALIDO").Value
        Else

            ' The reference year defaults to the last four characters of glbDtMovimento, which
            ' gives the year when the date ends with it. The month defaults to the screen month.
            mskAnoFolha.Text = Strings.Right(VariaveisGlobais.glbDtMovimento, 4)
            mskMesFolha.Text = mskMes.Text

            lblMesFolha.Caption = UCase(Trim(funMesExtenso(Val(mskMesFolha.Text))))

            'se entrou aqui é inclusão
            locAltera = 0

            lbDocFolhaInvalido.Visible = False

        End If

        ' Closed once on both paths, after all fields are copied. Any read of snpDocumentos must
        ' come before this line.
        snpDocumentos.Close()

        ' Save is enabled on both paths. A movement whose locMvtoBloqueado is "1" then has both
        ' save and delete turned off, overriding the enabling above.
        sbbButtonBar.ButtonEnabled("Grava") = True

        If locMvtoBloqueado.Value = "1" Then
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
        End If

    End Sub

#End Region

End Class
