' Event handlers for a company maintenance screen: when a control loses focus or is clicked, they
' validate it, enable or disable dependent fields, switch the inscription mask, keep two remainder
' checkboxes exclusive, and manage the logo picture. Most Leave handlers first pass their control
' to supValidaCampo and stop when it returns False, so follow-up steps run only for an accepted
' value. Every public handler wraps its body in Try and passes Err to supTrataErro, so errors are
' handled there instead of reaching the caller. The only shared instance state is snpWork; the SQL
' text and database handles are globals.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Class clrManutencaoEmpresa
    Inherits Global.SULibrary.SUControlador

    ''' <summary>
    ''' Recordset reused on every call of cboFichaRegistroPreenchimento_Leave; it is opened by
    ''' supCreateRecordset there and closed after the read.
    ''' </summary>
    Private snpWork As DAORecordset

    ''' <summary>
    ''' The controls are public WithEvents references that the handlers read and write directly, so
    ''' each must be assigned before any handler runs.
    ''' </summary>
    Public WithEvents cmbEsocialIsenta As Global.SUControls.ISUComboBox

    Public WithEvents cmbEsocialSiglaMinisterio As Global.SUControls.ISUComboBox

    Public WithEvents cboFichaRegistroPreenchimento As Global.SUControls.ISUComboBox

    Public WithEvents sbbButtonBar As Global.SUControls.ISUButtonBar

    Public WithEvents optFilial As Global.SUControls.ISUOptionButton

    Public WithEvents MsknrRegistroFichaInicial As Global.SUControls.ISUMask

    Public WithEvents CboInCentralizaEmpresa As Global.SUControls.ISUComboBox

    Public WithEvents mskCdFilialRecFGTS As Global.SUControls.ISUMask

    Public WithEvents cboInOptanteSimples As Global.SUControls.ISUComboBox

    Public WithEvents cboTpEmpresa As Global.SUControls.ISUComboBox

    Public WithEvents cboTpInscricao As Global.SUControls.ISUComboBox

    Public WithEvents mskNrInscricao As Global.SUControls.ISUMask

    Public WithEvents chkinAdtoLiquido As Global.SUControls.ISUCheckBox

    Public WithEvents chkinPensaoCLT As Global.SUControls.ISUCheckBox

    Public WithEvents chkinPequenoPorte As Global.SUControls.ISUCheckBox

    Public WithEvents chkinPermiteFaltaAfastFerias As Global.SUControls.ISUCheckBox

    Public WithEvents ChkinPermitePagtoFeriasAposIni As Global.SUControls.ISUCheckBox

    Public WithEvents chkModuloResto As Global.SUControls.ISUCheckBox

    Public WithEvents chkResto As Global.SUControls.ISUCheckBox

    Public WithEvents chkPermitirProgFeriasRetroativa As Global.SUControls.ISUCheckBox

    Public WithEvents chkProvisao As Global.SUControls.ISUCheckBox

    Public WithEvents cmbEhEFR As Global.SUControls.ISUComboBox

    Public WithEvents mskInscricaoEFR As Global.SUControls.ISUMask

    Public WithEvents cmbEsocialClassificacaoTributaria As Global.SUControls.ISUComboBox

    Public WithEvents cmbEsocialConstrutora As Global.SUControls.ISUComboBox

    Public WithEvents cmbEsocialCooperativa As Global.SUControls.ISUComboBox

    Public WithEvents cmbEsocialDesoneracaoFolha As Global.SUControls.ISUComboBox

    Public WithEvents cmbEsocialPoder As Global.SUControls.ISUComboBox

    Public WithEvents picTabs As Global.SUControls.ISUSSTab

    Public WithEvents cmbEsocialRegistroEletronico As Global.SUControls.ISUComboBox

    Public WithEvents CmdConsultaFoto As Global.SUControls.ISUCommandButton

    Public WithEvents imgLogotipo As Global.SUControls.ISUImage

#Region "cboFichaRegistroPreenchimento_Leave"
    ''' <summary>
    ''' Sets the starting register number field and the Renumerar button from the filling mode.
    ''' "Manual" disables both and forces the number to "0". Any other text enables them only when
    ''' optFilial is not selected, then reloads the stored starting number, replacing whatever was
    ''' typed.
    ''' </summary>
    Public Sub cboFichaRegistroPreenchimento_Leave()

        Try

            If cboFichaRegistroPreenchimento.Text = "Manual" Then
                MsknrRegistroFichaInicial.Enabled = False
                MsknrRegistroFichaInicial.Text = "0"
                sbbButtonBar.Buttons("Renumerar").Enabled = False
            Else

                If optFilial.Value = True Then
                    MsknrRegistroFichaInicial.Enabled = False
                    sbbButtonBar.Buttons("Renumerar").Enabled = False
                Else
                    MsknrRegistroFichaInicial.Enabled = True
                    sbbButtonBar.Buttons("Renumerar").Enabled = True
                End If

                ' The query has no WHERE clause; only the first row returned is read.
                glbSQL = "select nrRegistroFichaInicial from empresa"
                ' On failure the method returns with the enabled states already applied but the
                ' number text left unchanged.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.Padrao, glbPlataforma, snpWork) Then
                    Return
                End If
                ' An empty result shows "0"; otherwise the first row's value is copied. For
                ' example, a stored 150 appears as "150".
                If Not snpWork.EOF Then
                    Call snpWork.MoveFirst()
                    MsknrRegistroFichaInicial.Text = snpWork("nrRegistroFichaInicial").Value
                Else
                    MsknrRegistroFichaInicial.Text = "0"
                End If
                snpWork.Close()

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "CboInCentralizaEmpresa_Leave"
    ''' <summary>
    ''' Only ListIndex 1 enables the FGTS branch code. Any other index, including -1 for no
    ''' selection, disables it and resets text and description so no stale branch code remains.
    ''' </summary>
    Public Sub CboInCentralizaEmpresa_Leave()

        Try

            If Not supValidaCampo(CboInCentralizaEmpresa) Then
                Return
            End If

            If CboInCentralizaEmpresa.ListIndex = 1 Then
                mskCdFilialRecFGTS.Enabled = True
            Else
                mskCdFilialRecFGTS.Enabled = False
                mskCdFilialRecFGTS.Text = "0"
                mskCdFilialRecFGTS.Description = ""
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "cboInOptanteSimples_Leave"
    Public Sub cboInOptanteSimples_Leave()

        Try

            Call supValidaCampo(cboInOptanteSimples)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "cboTpEmpresa_Leave"
    Public Sub cboTpEmpresa_Leave()

        Try

            Call supValidaCampo(cboTpEmpresa)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "cboTpInscricao_Leave"
    ''' <summary>
    ''' Picks the inscription mask by list position after validation.
    ''' </summary>
    Public Sub cboTpInscricao_Leave()

        Try

            If Not supValidaCampo(cboTpInscricao) Then
                Return
            End If

            ' Indexes 0 and 3 use punctuated masks and switch ThousandDelimiter off. Other indexes
            ' get the plain 14-digit mask without touching ThousandDelimiter, so moving from index
            ' 0 to 2 keeps it False.
            If cboTpInscricao.ListIndex = 0 Then
                Me.mskNrInscricao.ThousandDelimiter = False
                Me.mskNrInscricao.Mask = "000.000.000/0000-00"
            ElseIf cboTpInscricao.ListIndex = 3 Then
                Me.mskNrInscricao.ThousandDelimiter = False
                Me.mskNrInscricao.Mask = "000.000.000-00"
            Else
                Me.mskNrInscricao.Mask = "00000000000000"
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "chkinAdtoLiquido_Leave"
    Public Sub chkinAdtoLiquido_Leave()

        Try

            Call supValidaCampo(chkinAdtoLiquido)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "chkinPensaoCLT_Leave"
    Public Sub chkinPensaoCLT_Leave()

        Try

            Call supValidaCampo(chkinPensaoCLT)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "chkinPequenoPorte_Leave"
    Public Sub chkinPequenoPorte_Leave()

        Try

            Call supValidaCampo(chkinPequenoPorte)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "chkinPermiteFaltaAfastFerias_Leave"
    Public Sub chkinPermiteFaltaAfastFerias_Leave()

        Try

            Call supValidaCampo(chkinPermiteFaltaAfastFerias)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "ChkinPermitePagtoFeriasAposIni_Leave"
    Public Sub ChkinPermitePagtoFeriasAposIni_Leave()

        Try

            Call supValidaCampo(ChkinPermitePagtoFeriasAposIni)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "chkModuloResto_Click"
    ''' <summary>
    ''' Clears chkResto when this box becomes checked (Value 1). Unchecking does nothing, so both
    ''' boxes may end up unchecked but never both checked through these handlers.
    ''' </summary>
    Public Sub chkModuloResto_Click()

        Try

            If chkModuloResto.Value = 1 Then
                chkResto.Value = 0
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "chkPermitirProgFeriasRetroativa_Leave"
    Public Sub chkPermitirProgFeriasRetroativa_Leave()

        Try

            Call supValidaCampo(chkPermitirProgFeriasRetroativa)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "chkProvisao_Leave"
    Public Sub chkProvisao_Leave()

        Try

            Call supValidaCampo(chkProvisao)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "chkResto_Click"
    ''' <summary>
    ''' Mirror of chkModuloResto_Click; setting the other box to 0 cannot cascade, because its
    ''' handler acts only on Value 1.
    ''' </summary>
    Public Sub chkResto_Click()

        Try

            If chkResto.Value = 1 Then
                chkModuloResto.Value = 0
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' ListIndex 0 enables the EFR inscription; any other index, including no selection, disables
    ''' it and clears its content. It has no Try, so errors go to the caller.
    ''' </summary>
    Private Sub HabilitaDesabilitaInscricaoEFR()

        If cmbEhEFR.ListIndex = 0 Then
            mskInscricaoEFR.Enabled = True
        Else
            mskInscricaoEFR.Enabled = False
            mskInscricaoEFR.Clear()
        End If

    End Sub

#Region "cmbEsocialClassificacaoTributaria_Leave"
    ''' <summary>
    ''' Same pattern as the other eSocial combos: validate, then call supCampoPreenchido. Its result
    ''' is ignored, since nothing follows it.
    ''' </summary>
    Public Sub cmbEsocialClassificacaoTributaria_Leave()

        Try

            If Not supValidaCampo(cmbEsocialClassificacaoTributaria) Then
                Return
            End If

            Call supCampoPreenchido(cmbEsocialClassificacaoTributaria)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "cmbEsocialConstrutora_Leave"
    Public Sub cmbEsocialConstrutora_Leave()

        Try

            If Not supValidaCampo(cmbEsocialConstrutora) Then
                Return
            End If

            Call supCampoPreenchido(cmbEsocialConstrutora)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "cmbEsocialCooperativa_Leave"
    Public Sub cmbEsocialCooperativa_Leave()

        Try

            If Not supValidaCampo(cmbEsocialCooperativa) Then
                Return
            End If

            Call supCampoPreenchido(cmbEsocialCooperativa)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "cmbEsocialDesoneracaoFolha_Leave"
    Public Sub cmbEsocialDesoneracaoFolha_Leave()

        Try

            If Not supValidaCampo(cmbEsocialDesoneracaoFolha) Then
                Return
            End If

            Call supCampoPreenchido(cmbEsocialDesoneracaoFolha)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "cmbEsocialIsenta_Click"
    ''' <summary>
    ''' Reruns subControleCamposIsenta on click, so dependent fields update immediately instead of
    ''' waiting for focus to leave.
    ''' </summary>
    Public Sub cmbEsocialIsenta_Click()

        Try

            subControleCamposIsenta()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "cmbEsocialIsenta_Leave"
    Public Sub cmbEsocialIsenta_Leave()

        Try

            If Not supValidaCampo(cmbEsocialIsenta) Then
                Return
            End If

            Call supCampoPreenchido(cmbEsocialIsenta)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "cmbEsocialPoder_Leave"
    ''' <summary>
    ''' Three gates in order: validation, the filled check, then a selection check. When no item is
    ''' selected (ListIndex below 0), a message with style 48 (exclamation) is shown and focus is
    ''' sent back to the tab control.
    ''' </summary>
    Public Sub cmbEsocialPoder_Leave()

        Try

            If Not supValidaCampo(cmbEsocialPoder) Then
                Return
            End If

            If Not supCampoPreenchido(cmbEsocialPoder) Then
                Return
            End If

            If cmbEsocialPoder.ListIndex < 0 Then

                supSMsgBox("O Campo Poder na guia Informações sobre Ente Federativo é de preenchimento obrigatório!", 48)
                Call supVoltaCampo(picTabs)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "cmbEsocialRegistroEletronico_Leave"
    Public Sub cmbEsocialRegistroEletronico_Leave()

        Try

            If Not supValidaCampo(cmbEsocialRegistroEletronico) Then
                Return
            End If

            Call supCampoPreenchido(cmbEsocialRegistroEletronico)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "cmbEsocialSiglaMinisterio_Leave"
    Public Sub cmbEsocialSiglaMinisterio_Leave()

        Try

            If Not supValidaCampo(cmbEsocialSiglaMinisterio) Then
                Return
            End If

            ' The filled check runs only when the Isenta combo text is exactly "1 - Sim"; any
            ' other text, including an empty one, skips it.
            If cmbEsocialIsenta.Text = "1 - Sim" Then
                Call supCampoPreenchido(cmbEsocialSiglaMinisterio)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Opens the photo viewer for the logo and applies its result on the desktop environment.
    ''' </summary>
    Public Sub CmdConsultaFoto_Click()

        Try

            ' Returns unless the button itself is the active control, so calls made while focus is
            ' elsewhere do nothing.
            If (Form.ActiveControl6 Is CmdConsultaFoto) = False Then
                Return
            End If

            Dim w_06 As New frmVeFoto
            With w_06
                .Imagem = imgLogotipo
                ' Shown modally (style 1), so Retorno is read only after the viewer closes.
                .Show(1, Nothing)
                If supAmbienteDesktop() = True Then
                    ' "Exclui" clears the picture. Any other non-empty return is loaded as the
                    ' picture and kept in Form.Tag. An empty return leaves both unchanged.
                    If .Retorno = "Exclui" Then
                        CObj(imgLogotipo).Picture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                    ElseIf .Retorno <> "" Then
                        CObj(imgLogotipo).Picture = VB6Methods.LoadPicture6(.Retorno, Nothing, Nothing, Nothing, Nothing)
                        Form.Tag = .Retorno
                    End If
                End If
            End With
            ' Drops the reference to the closed viewer.
            w_06 = Nothing

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On the desktop environment, clears the logo and empties Form.Tag, which
    ''' CmdConsultaFoto_Click uses to hold the loaded path. Elsewhere it does nothing.
    ''' </summary>
    Public Sub cmdExclui_Click()

        Try

            If supAmbienteDesktop() = True Then
                CObj(imgLogotipo).Picture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                Form.Tag = ""
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
