' Loads, clears and validates a legal-document record on a form, keyed by year, number and an
' optional document type. Leitura queries DocumentoLegal using the year mask and the shared
' glfNrDocto, copies the row into the controls, and then hands the same key to glbDocumentoLegal
' and to locParametrosTCE before calling locFactoryTriggerTCE.Ler. Limpa_form resets the controls
' along with the shared glfNrDocto, glfDsDocumento and glfDsFundamentacao. The Leave handlers
' resolve each code to its description through BuscaDescricao and skip validation when focus moves
' to a navigation or query button. The type handler switches the form between an edital layout and
' a selection-type layout according to the inTipoEdital column.
Imports GP.Dominio
Imports SUControls.SUMaskedNumero
Imports SUControls.SUMaskedAlfa
Imports SULibrary
Imports GP.CLASSES
Imports GP.Extensoes
Imports GP.Global
Imports System.Data.Common
Imports VBLibrary


Partial Public Class clrAtoLegal
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Reads the record whose key is on screen and sets glfInIncluir to -1 when no row matches. It
    ''' requires glfNrDocto to hold the document number beforehand, because the query uses that
    ''' variable rather than txtNrDocto.
    ''' </summary>
    Private Sub Leitura()

        Dim snpTemp As VBLibrary.DAORecordset

        ' When year, number and type all evaluate to zero there is nothing to look up, so the
        ' method exits before locking any fields, whatever the two supCampoPreenchido calls
        ' return.
        If Val(Me.txtNrDocto.Text) = 0 And Val(Me.mskDtAnoDocumento.Text) = 0 And Val(Me.mskcdTipoDocumentoLegal.Text) = 0 Then
            If supCampoPreenchido(Me.mskcdTipoDocumentoLegal) Then
                If supCampoPreenchido(Me.mskDtAnoDocumento) Then
                End If
            End If
            Exit Sub
        End If
        ' The key fields are locked once a lookup starts, so the loaded record and the key shown
        ' on screen cannot drift apart.
        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form)
        Me.mskcdTipoDocumentoLegal.Enabled = False
        Me.mskDtAnoDocumento.Enabled = False
        Me.txtNrDocto.Enabled = False
        Me.cmdConsultaDocto.Enabled = False
        ' The description is cleared first, so a lookup that finds no row leaves it empty.
        glfDsDocumento = ""

        ' Quotes in the number are doubled so that it fits inside the quoted LIKE literal. For
        ' example, year "2023" and number " 12/A " give DtAnoDocumentoLegal = 2023 AND
        ' NrDocumentoLegal LIKE "12/A". No wildcard is added here.
        Dim strSQL As String = String.Format("SELECT TOP 1 *" & vbCrLf & "            FROM DocumentoLegal" & vbCrLf & "            WHERE DtAnoDocumentoLegal = {0}" & vbCrLf & "            " & vbTab & "AND NrDocumentoLegal LIKE ""{1}""", Val(Me.mskDtAnoDocumento.Text), supDuplicaAspas(Trim(glfNrDocto)))

        If Val(Me.mskcdTipoDocumentoLegal.Text) > 0 Then
            strSQL &= String.Format("     AND CdTipoDocumentoLegal = {0}", CInt(Me.mskcdTipoDocumentoLegal.Text))
        End If
        ' glfInIncluir stays 0 when supCreateRecordset returns True, because the fields are only
        ' read on the False branch.
        glfInIncluir = 0
        If supCreateRecordset(strSQL, False, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTemp) = False Then
            Try
                With snpTemp
                    ' An empty result marks the key as new (-1) and leaves every other control
                    ' untouched.
                    If .EOF Then
                        glfInIncluir = -1
                    Else
                        Me.mskcdTipoDocumentoLegal.Text = snpTemp.Fields("cdTipoDocumentoLegal").Value
                        Me.mskcdTipoDocumentoLegal.Description = BuscaDescricao("TipoDocumentoLegal", Me.mskcdTipoDocumentoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal")
                        ' Null dates clear the mask. Other dates are shown as dd/mm/yyyy.
                        If IsNull(snpTemp.Fields("DtEmissao").Value) Then
                            Me.mskDtEmissao.Clear()
                        Else
                            Me.mskDtEmissao.Text = VB6Methods.Format6(snpTemp.Fields("DtEmissao").Value, "dd/mm/yyyy", 0, 0)
                        End If
                        If IsNull(snpTemp.Fields("dtPublicacao").Value) Then
                            Me.mskDtPublicacao.Clear()
                        Else
                            Me.mskDtPublicacao.Text = VB6Methods.Format6(snpTemp.Fields("dtPublicacao").Value, "dd/mm/yyyy", 0, 0)
                        End If
                        If IsNull(snpTemp.Fields("dtVigencia").Value) Then
                            Me.mskDtVigencia.Clear()
                        Else
                            Me.mskDtVigencia.Text = VB6Methods.Format6(snpTemp.Fields("dtVigencia").Value, "dd/mm/yyyy", 0, 0)
                        End If
                        Me.txtDsDocumento.Text = snpTemp.Fields("DsDocumentoLegal").Value
                        glfDsDocumento = Me.txtDsDocumento.Text
                        ' A fundamentação code is kept only when its description, trimmed, equals
                        ' the document description. This mirrors mskCdFundamentacao_Leave, which
                        ' copies that description into txtDsDocumento. If the document reads "Lei
                        ' A" and the fundamentação reads "Lei B", the code is cleared.
                        Me.mskCdFundamentacao.Text = snpTemp.Fields("CdFundamentacaoLegal").Value
                        glfDsFundamentacao = BuscaDescricao("FundamentacaoLegal", Me.mskCdFundamentacao.Text, "CdFundamentacaoLegal", "DsFundamentacaoLegal")
                        If Trim(Me.txtDsDocumento.Text) <> Trim(glfDsFundamentacao) Then
                            Me.mskCdFundamentacao.Clear()
                            glfDsFundamentacao = ""
                        End If
                        Me.mskcdNaturezaDocto.Text = snpTemp.Fields("cdNaturezaDocumentoLegal").Value
                        Me.mskcdNaturezaDocto.Description = BuscaDescricao("NaturezaDocumentoLegal", Me.mskcdNaturezaDocto.Text, "cdNaturezaDocumentoLegal", "DsNaturezaDocumentoLegal")
                        Me.mskcdTipoPublicacao.Text = snpTemp.Fields("CdTipoPublicacao").Value
                        Me.mskcdTipoPublicacao.Description = BuscaDescricao("TipoPublicacao", Me.mskcdTipoPublicacao.Text, "CdTipoPublicacao", "DsTipoPublicacao")
                        Me.mskDtAnoOficial.Text = snpTemp.Fields("DtAnoOficial").Value

                        ' A null in any of these optional columns leaves whatever the control
                        ' already held.
                        If IsNull(snpTemp.Fields("nrProtocolo").Value) = False Then Me.txtNrProtocolo.Text = snpTemp.Fields("nrProtocolo").Value

                        If IsNull(snpTemp.Fields("nrResolucao").Value) = False Then Me.txtNrResolucao.Text = snpTemp.Fields("nrResolucao").Value

                        ' The stored cdTipoSelecao is used directly as the combo index. A null or
                        ' zero value leaves the current selection in place.
                        If (IsNull(snpTemp.Fields("cdTipoSelecao").Value) = False) And (snpTemp.Fields("cdTipoSelecao").Value > 0) Then
                            Me.cboTipoSelecao.ListIndex = snpTemp.Fields("cdTipoSelecao").Value
                        End If

                        If IsNull(snpTemp.Fields("dsCaminhoArquivo").Value) = False Then Me.txtCaminhoArquivo.Text = snpTemp.Fields("dsCaminhoArquivo").Value

                        ' The Tag carries the file id, or 0 when none exists.
                        ' HabilitaDesabilitaVisualizarArquivo is called at the end, after the Tag
                        ' is set.
                        If IsNull(snpTemp.Fields("ID_ARQUIVO").Value) = False Then Me.txtCaminhoArquivo.Tag = snpTemp.Fields("ID_ARQUIVO").Value Else Me.txtCaminhoArquivo.Tag = 0


                        ' A null NrOficial becomes an empty string instead of leaving the previous
                        ' text.
                        Me.txtnrOficial.Text = If(IsNull(snpTemp.Fields("NrOficial").Value) = False, snpTemp.Fields("NrOficial").Value, "")
                        'dados para tela de edital
                        If IsNull(snpTemp.Fields("CdTipoDocumentoEdital").Value) = False Then Me.mskcdTipoDocumentoEdital.Text = snpTemp.Fields("CdTipoDocumentoEdital").Value
                        If IsNull(snpTemp.Fields("DtAnoDocumentoEdital").Value) = False Then Me.mskDtAnoDocumentoEdital.Text = snpTemp.Fields("DtAnoDocumentoEdital").Value
                        If IsNull(snpTemp.Fields("NrDocumentoEdital").Value) = False Then Me.txtNrDoctoEdital.Text = snpTemp.Fields("NrDocumentoEdital").Value
                        ' The edital type description is looked up from whatever the edital type
                        ' field now holds, even when the row had no edital type.
                        Me.lbldsTipoDocumentoEdital.Caption = BuscaDescricao("TipoDocumentoLegal", Me.mskcdTipoDocumentoEdital.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal")

                        ' Exclui is enabled only here, on the branch where a row was found.
                        Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form)


                        'Carrega Módulo global de Ato Legal 
                        glbDocumentoLegal.Ano = snpTemp.Fields("dtAnoDocumentoLegal").Value
                        ' The global document key comes from the row itself, so a type-0 search
                        ' still stores the actual type found.
                        glbDocumentoLegal.Numero = snpTemp.Fields("nrDocumentoLegal").Value
                        glbDocumentoLegal.TipoDocumento = snpTemp.Fields("cdTipoDocumentoLegal").Value


                        ' The TCE parameters take the year from the form and the number from
                        ' glfNrDocto. The type is set only when positive; otherwise the parameter
                        ' keeps its previous value.
                        locParametrosTCE.FieldByName("DtAnoDocumentoLegal").Value = Val(mskDtAnoDocumento.Text)
                        locParametrosTCE.FieldByName("NrDocumentoLegal").Value = glfNrDocto

                        If (Val(mskcdTipoDocumentoLegal.Text) > 0) Then
                            locParametrosTCE.FieldByName("CdTipoDocumentoLegal").Value = mskcdTipoDocumentoLegal.Text
                        End If
                        ' Ler runs only after all key parameters are assigned.
                        locFactoryTriggerTCE.Ler(locParametrosTCE)

                        HabilitaDesabilitaVisualizarArquivo()
                    End If
                End With
            Finally
                ' The recordset is closed in Finally, whether filling the form succeeds or throws.
                snpTemp.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Clears the form, cascading through the key fields so a partially typed key can survive.
    ''' </summary>
    Private Sub Limpa_form()
        Try

            ' These checks run before txtNrDocto is cleared. If the number was "15" and the year
            ' "2023", both year and type are kept and only the number is emptied. If the number
            ' was already empty, the year is cleared, but the type is still checked against the
            ' year's earlier value.
            If Me.mskDtAnoDocumento.Text = "" Then
                Me.mskcdTipoDocumentoLegal.Clear()
            End If
            If Me.txtNrDocto.Text = "" Then
                Me.mskDtAnoDocumento.Clear()
            End If
            glfNrDocto = ""
            Me.txtNrDocto.Clear()
            Me.txtcdLotacao.Clear()
            Me.lblnmLotacao.Caption = ""
            Me.mskDtEmissao.Clear()
            Me.mskDtPublicacao.Clear()
            Me.mskDtVigencia.Clear()
            Me.mskCdFundamentacao.Clear()
            glfDsFundamentacao = ""
            Me.txtDsDocumento.Clear()
            glfDsDocumento = ""
            Me.mskcdTipoPublicacao.Clear()
            Me.mskDtAnoOficial.Clear()
            Me.txtnrOficial.Clear()
            Me.txtNrProtocolo.Clear()
            Me.txtNrResolucao.Clear()
            Me.txtCaminhoArquivo.Clear()
            ' The Tag is reset to "0" before the visualize-file button is refreshed, so the button
            ' reflects a form with no file.
            Me.txtCaminhoArquivo.Tag = "0"
            HabilitaDesabilitaVisualizarArquivo()
            Me.mskcdTipoDocumentoEdital.Clear()
            Me.lbldsTipoDocumentoEdital.Caption = ""
            Me.mskDtAnoDocumentoEdital.Clear()
            Me.txtNrDoctoEdital.Clear()
            Me.mskcdNaturezaDocto.Clear()
            Me.cboTipoSelecao.ListIndex = 0

            ' txtNrDocto is always empty at this point, so the test depends only on the year. Both
            ' branches disable Grava and Exclui; only the empty-year path can reset the layout.
            If Me.mskDtAnoDocumento.Text = "" AndAlso Me.txtNrDocto.Text = "" Then
                Me.sbbButtonBar.Buttons("Grava").Enabled = False
                Me.sbbButtonBar.Buttons("Exclui").Enabled = False
                ' With no type either, the edital layout is restored. Its height is 7585 plus the
                ' TCE fields, matching the edital branch of mskcdTipoDocumentoLegal_Leave.
                If Me.mskcdTipoDocumentoLegal.Text = "" Then
                    Me.cboTipoSelecao.Visible = False
                    Me.lblTipoSelecao.Visible = False
                    Me.fraEdital.Visible = True

                    If supAmbienteDesktop() Then Me.cmdMovimento.Top = 6820
                    supFormHeight(Me.Form, 7585 + locFactoryTriggerTCE.HeightCamposTCE)
                End If
            Else
                Me.sbbButtonBar.Buttons("Grava").Enabled = False
                Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            ' The TCE fields are cleared, and the mouse pointer is reset in case a wait cursor was
            ' left on.
            locFactoryTriggerTCE.LimparForm()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the fundamentação code and, when it exists, copies its description into the
    ''' document description.
    ''' </summary>
    Public Sub mskCdFundamentacao_Leave()
        Try

            ' Leaving for cmdMovimento or cmdM skips validation.
            If Me.Form.ActiveControl6 Is Me.cmdMovimento Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdM Then Exit Sub

            If supValidaCampo(mskCdFundamentacao) = False Then Exit Sub

            ' An empty code is stored as "0" with no description, so the lookup below is skipped.
            If Me.mskCdFundamentacao.Text = "" Then
                Me.mskCdFundamentacao.Text = "0"
                glfDsFundamentacao = ""
            End If

            If Val(Me.mskCdFundamentacao.Text) > 0 Then
                glfDsFundamentacao = BuscaDescricao("FundamentacaoLegal", Me.mskCdFundamentacao.Text, "CdFundamentacaoLegal", "DsFundamentacaoLegal")
                If glfDsFundamentacao = "" Then
                    supSMsgBox("Fundamentação Legal não cadastrada.")
                    ' An unknown code shows a message and puts focus back on the field.
                    supVoltaCampo(Me.mskCdFundamentacao)
                    Exit Sub
                Else
                    Me.txtDsDocumento.Text = glfDsFundamentacao
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the nature code. Only positive codes are looked up, so an empty field is turned
    ''' into "0" without any message.
    ''' </summary>
    Public Sub mskcdNaturezaDocto_Leave()
        Try
            If Me.Form.ActiveControl6 Is Me.cmdMovimento Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdM Then Exit Sub
            If supValidaCampo(mskcdNaturezaDocto) = False Then Exit Sub

            If Val(Me.mskcdNaturezaDocto.Text) > 0 Then
                Me.mskcdNaturezaDocto.Description = BuscaDescricao("NaturezaDocumentoLegal", Me.mskcdNaturezaDocto.Text, "CdNaturezaDocumentoLegal", "DsNaturezaDocumentoLegal")
                If Me.mskcdNaturezaDocto.Description = "" Then
                    supSMsgBox("Natureza do documento não cadastrada.")
                    supVoltaCampo(Me.mskcdNaturezaDocto)
                    Exit Sub
                End If
            End If

            If Me.mskcdNaturezaDocto.Text = "" Then
                Me.mskcdNaturezaDocto.Text = "0"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the edital document type in two steps: first that it exists, then, from the same
    ''' type row, its inTipoEdital column.
    ''' </summary>
    Public Sub mskcdTipoDocumentoEdital_Leave()
        Try

            If Me.Form.ActiveControl6 Is Me.cmdMovimento Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdM Then Exit Sub

            If supValidaCampo(mskcdTipoDocumentoEdital) = False Then Exit Sub

            ' "0" and empty both mean no edital type, so neither one is looked up.
            If Me.mskcdTipoDocumentoEdital.Text <> "0" And Me.mskcdTipoDocumentoEdital.Text <> "" Then
                Me.lbldsTipoDocumentoEdital.Caption = BuscaDescricao("TipoDocumentoLegal", Me.mskcdTipoDocumentoEdital.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal")
                If Trim(Me.lbldsTipoDocumentoEdital.Caption) = "" Then
                    supSMsgBox("Tipo de documento legal não cadastrado.")
                    supVoltaCampo(Me.mskcdTipoDocumentoEdital)
                    Exit Sub
                End If
            End If

            If Me.mskcdTipoDocumentoEdital.Text <> "0" And Me.mskcdTipoDocumentoEdital.Text <> "" Then
                ' A code that fails the inTipoEdital test is rejected: the label is blanked and
                ' focus returns to the field.
                If Not Val(BuscaDescricao("TipoDocumentoLegal", Me.mskcdTipoDocumentoEdital.Text, "CdTipoDocumentoLegal", "inTipoEdital")) Then
                    supSMsgBox("O Tipo de Documento legal não é Edital/Lei.")
                    Me.lbldsTipoDocumentoEdital.Caption = ""
                    supVoltaCampo(Me.mskcdTipoDocumentoEdital)
                    Exit Sub
                End If
            End If

            ' An explicit "0" clears the label. An empty field leaves the label as it was.
            If Me.mskcdTipoDocumentoEdital.Text = "0" Then
                Me.lbldsTipoDocumentoEdital.Caption = ""
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the main document type and rebuilds the layout and TCE fields for it.
    ''' </summary>
    Public Sub mskcdTipoDocumentoLegal_Leave()
        Try
            ' Leaving for a navigation button or the button bar skips validation, so browsing
            ' records is not interrupted.
            If Me.Form.ActiveControl6 Is Me.cmdPrimeiroDocto Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdDoctoAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdProximoDocto Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdUltimoDocto Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.sbbButtonBar Then Exit Sub

            If supValidaCampo(Me.mskcdTipoDocumentoLegal) = False Then Exit Sub

            If Me.mskcdTipoDocumentoLegal.Text <> "" Then
                Me.mskcdTipoDocumentoLegal.Description = BuscaDescricao("TipoDocumentoLegal", Me.mskcdTipoDocumentoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal")
                If Trim(Me.mskcdTipoDocumentoLegal.Description) = "" Then
                    supSMsgBox("Tipo de documento não cadastrado.")
                    supVoltaCampo(Me.mskcdTipoDocumentoLegal)
                    Exit Sub
                End If
            End If

            ' An empty type becomes "0" after the existence check, so type 0 is never reported as
            ' unknown.
            If Me.mskcdTipoDocumentoLegal.Text = "" Then
                Me.mskcdTipoDocumentoLegal.Text = "0"
            End If

            ' A type whose inTipoEdital reads as 0 gets the selection-type layout with the edital
            ' frame hidden. This includes type 0 and any empty lookup result. The heights differ
            ' by 1200 (7585 - 6385), and the cmdMovimento positions differ by the same amount
            ' (6820 - 5620).
            If Val(BuscaDescricao("TipoDocumentoLegal", Me.mskcdTipoDocumentoLegal.Text, "CdTipoDocumentoLegal", "inTipoEdital")) = 0 Then
                Me.cboTipoSelecao.Visible = True
                Me.lblTipoSelecao.Visible = True
                Me.fraEdital.Visible = False
                If supAmbienteDesktop() Then Me.cmdMovimento.Top = 5620
                supFormHeight(Me.Form, 6385 + locFactoryTriggerTCE.HeightCamposTCE)

                ' Both layouts zero the TCE year and number and, on desktop, record the new form
                ' height before Ler reloads the TCE fields.
                locParametrosTCE.FieldByName("DtAnoDocumentoLegal").Value = 0
                locParametrosTCE.FieldByName("NrDocumentoLegal").Value = 0
                If supAmbienteDesktop() Then
                    locParametrosTCE.FieldByName("Form_Height").Value = Me.Form.Height
                End If

                locFactoryTriggerTCE.Ler(locParametrosTCE)

            Else
                Me.cboTipoSelecao.Visible = False
                Me.lblTipoSelecao.Visible = False
                Me.fraEdital.Visible = True
                If supAmbienteDesktop() Then Me.cmdMovimento.Top = 6820
                supFormHeight(Me.Form, 7585 + locFactoryTriggerTCE.HeightCamposTCE)

                locParametrosTCE.FieldByName("DtAnoDocumentoLegal").Value = 0
                locParametrosTCE.FieldByName("NrDocumentoLegal").Value = 0
                If supAmbienteDesktop() Then
                    locParametrosTCE.FieldByName("Form_Height").Value = Me.Form.Height
                End If

                locFactoryTriggerTCE.Ler(locParametrosTCE)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdTipoPublicacao_Leave()
        Try

            If Me.Form.ActiveControl6 Is Me.cmdMovimento Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdM Then Exit Sub

            If supValidaCampo(mskcdTipoPublicacao) = False Then Exit Sub

            If Val(Me.mskcdTipoPublicacao.Text) > 0 Then
                Me.mskcdTipoPublicacao.Description = BuscaDescricao("TipoPublicacao", Me.mskcdTipoPublicacao.Text, "CdTipoPublicacao", "DsTipoPublicacao")
                If Me.mskcdTipoPublicacao.Description = "" Then
                    supSMsgBox("Tipo de publicação não cadastrada.")
                    supVoltaCampo(Me.mskcdTipoPublicacao)
                    Exit Sub
                End If
            End If

            If Me.mskcdTipoPublicacao.Text = "" Then
                Me.mskcdTipoPublicacao.Text = "0"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' F2 in the year field moves focus to the query button and runs its click handler directly.
    ''' </summary>
    Public Sub mskDtAnoDocumento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            If KeyCode = Keys.F2 Then
                supVoltaCampo(cmdConsultaDocto)
                cmdConsultaDocto_Click()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the year unless focus left for the query button or a navigation button.
    ''' </summary>
    Public Sub mskDtAnoDocumento_Leave()
        Try

            If Me.Form.ActiveControl6 Is Me.cmdConsultaDocto Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdPrimeiroDocto Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdDoctoAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdProximoDocto Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdUltimoDocto Then Exit Sub

            If supValidaCampo(Me.mskDtAnoDocumento) = False Then Exit Sub
            ' For a zero year, the Select Case matches only when focus moved to txtNrDocto, and
            ' that case carries out no statements.
            If Val(Me.mskDtAnoDocumento.Text) = 0 Then
                Select Case True
                    Case Me.Form.ActiveControl6 Is Me.txtNrDocto
                End Select
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
