' Form that edits whether an integration is used and, if it is, the directory path it uses.
' Form_Load creates the parameters service and fills the controls from the stored record through
' subCarregaTela. Saving validates the choice and the path, writes them into the same view model
' object, and saves it inside a transaction together with date, user and log text. The "#LIMPAR#"
' Tag set on the first load is consumed by the first Paint, which then turns on KeyPreview.
Partial Public Class frmParametrosIntegracaoPM

    Private glfParametrosIntegracaoPMServico As GARMETIX.Financeira.CP.Aplicacao.IParametrosIntegracaoPMServico
    ''' <summary>
    ''' Holds the record last read by subCarregaTela and is reused on save, so a loaded Id is
    ''' carried back to Salvar; when it is Nothing, a new view model is created at save time.
    ''' </summary>
    Private glfViewModel As GARMETIX.Financeira.CP.Aplicacao.ParametrosIntegracaoPMViewModel
#Region " Métodos Gerais "

    Private Sub subCarregaTela(ByVal parTAGLimpa As Boolean)

        ' A view model counts as an existing record only when it is not Nothing and its Id is
        ' above zero; otherwise the defaults "C:\" and option 1 are shown.
        glfViewModel = glfParametrosIntegracaoPMServico.Obter(glbDataBaseCPODBC)
        If IsNothing(glfViewModel) = False AndAlso glfViewModel.Id > 0 Then

            txtdsCaminho.Text = glfViewModel.Caminho

            ' If Integracao matches neither value, neither option is set here.
            If glfViewModel.Integracao = GARMETIX.Financeira.Dominio.StatusIntegracao.NaoUtiliza Then
                optFormaIntegracao(0).Value = True
            End If
            If glfViewModel.Integracao = GARMETIX.Financeira.Dominio.StatusIntegracao.Utiliza Then
                optFormaIntegracao(1).Value = True
            End If

        Else
            txtdsCaminho.Text = "C:\"
            optFormaIntegracao(1).Value = True
        End If
        ' A stored or default path that no longer exists is replaced with "C:\"; the False flag is
        ' passed here, while save and Leave pass True.
        If txtdsCaminho.Text <> "" Then
            If Not (fugDiretorioExiste(txtdsCaminho.Text, False)) Then
                txtdsCaminho.Text = "C:\"
            End If
        End If

        ' Only the initial load passes True, so Limpa (False) never re-arms the Paint handler.
        Me.Tag = IIf(parTAGLimpa, "#LIMPAR#", "")
    End Sub
#End Region

#Region " Form "

    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        ' Created before subCarregaTela, which calls Obter on it.
        glfParametrosIntegracaoPMServico = New GARMETIX.Financeira.CP.Aplicacao.ParametrosIntegracaoPMServico(False)
        subCarregaTela(True)
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Me.KeyPreview = True
        End If
    End Sub

    Private Sub optFormaIntegracao_Click(ByRef Index As Short)
        ' Option 0 hides the path frame; the form is re-centred after the visibility change.
        If optFormaIntegracao(0).Value Then
            fraUtilizaIntegracao.Visible = False
        Else
            fraUtilizaIntegracao.Visible = True
        End If

        supCentralizaForm(Me)
    End Sub

    Private Sub optFormaIntegracao_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
        If optFormaIntegracao(0).Value Then
            fraUtilizaIntegracao.Visible = False
        Else
            fraUtilizaIntegracao.Visible = True
        End If

        supCentralizaForm(Me)
    End Sub

#End Region

#Region " SbbButtonBar "

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava


        If supPermiteGravacao(Me, False, True) Then

            ' The path is required only when option 1 is selected.
            If optFormaIntegracao(1).Value Then
                If Not supCampoPreenchido(txtdsCaminho) Then
                    supVoltaCampo(txtdsCaminho)
                    Exit Sub
                End If
            End If

            If IsNothing(glfViewModel) Then
                glfViewModel = New GARMETIX.Financeira.CP.Aplicacao.ParametrosIntegracaoPMViewModel
            End If

            ' With integration off, the path is overwritten with "c:\" and saved as is, so no
            ' directory check is done.
            If optFormaIntegracao(0).Value Then
                txtdsCaminho.Text = "c:\"
                glfViewModel.Caminho = txtdsCaminho.Text
                glfViewModel.Integracao = GARMETIX.Financeira.Dominio.StatusIntegracao.NaoUtiliza
            Else
                If Not fugDiretorioExiste(txtdsCaminho.Text, True) Then
                    subVoltaCampo(txtdsCaminho)
                    Exit Sub
                Else
                    glfViewModel.Integracao = GARMETIX.Financeira.Dominio.StatusIntegracao.Utiliza
                    glfViewModel.Caminho = txtdsCaminho.Text
                End If
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass 'ampulheta

            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Try
                    ' On a false return from Salvar, the transaction is rolled back and the sub
                    ' exits, but Finally still runs.
                    sugBeginTrans()

                    glfViewModel.DataMovimento = GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento
                    glfViewModel.CodigoUsuario = glbCdUsuario
                    glfViewModel.DescricaoLog = Me.Caption

                    If Not glfParametrosIntegracaoPMServico.Salvar(glfViewModel, glbDataBaseCPODBC, glbDataBaseMvtoODBC) Then

                        Call sugRollBack()

                        Exit Sub
                    End If


                    Call sugCommitTrans()
                    Call SugEnviarLogRemoto()

                Catch ex As Exception
                    sugRollBack()
                    sugTrataMensagensSistema(ex)
                Finally
                    ' Runs after success, failure or exception alike: the pointer is restored,
                    ' Grava is disabled and the form is closed.
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault 'normal
                    sbbButtonBar.ButtonEnabled("Grava") = False
                    supFechaForm2(Me)
                End Try

            End If

        End If

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        subCarregaTela(False)
    End Sub

#End Region

    Private Sub txtdsCaminho_ButtonClick() Handles txtdsCaminho.ButtonClick
        Dim strDiretorio As String

        ' An empty return leaves the current text unchanged.
        strDiretorio = fugSelecionaDiretorio()

        If strDiretorio <> "" Then
            txtdsCaminho.Text = strDiretorio
        End If
    End Sub

    Private Sub txtdsCaminho_Leave() Handles txtdsCaminho.Leave
        ' A non-blank path that exists enables Grava; a missing one sends focus back to the field.
        If supValidaCampo(txtdsCaminho) Then
            If Trim(txtdsCaminho.Text) <> "" Then
                If (Not (fugDiretorioExiste(txtdsCaminho.Text, True))) Then
                    supVoltaCampo(txtdsCaminho)
                    Exit Sub
                Else
                    sbbButtonBar.ButtonEnabled("Grava") = True
                End If
            End If
        End If
    End Sub
End Class
