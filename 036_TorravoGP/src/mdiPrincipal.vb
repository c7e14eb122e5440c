' Main MDI window: Load fits it to the screen and fills shared globals (system name, caption,
' company name, reference date) and the status bar. Exit from the button bar or menu calls
' Unload6. QueryUnload then lets supMDIFormQueryUnload decide cancellation, and Unload closes the
' active platform's database connections and clears shared globals. Several handlers pass caught
' errors to supTrataErro.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Partial Friend Class mdiPrincipal
    Inherits SUControls.SUMdiForm  'DEVE ser SUMdiForm e nunca MdiForm

    ''' <summary>
    ''' Set to True at the end of Load and cleared on the first Activate after it.
    ''' </summary>
    Private glfPrimeiraVez As Boolean

    'Cntrl+R cria ancestral procedures daqui...
    Private Sub Cria_48_Parametro()

    End Sub
    '...até aqui. Os procedures são criados em cada MdiForm assim feito

    Private Sub Cria_48_Periodo()

    End Sub

    Private Sub Cria_48_Quadrimestre()

    End Sub

    '#########################################################################
    Private Sub MDIForm_Activate()
        '#########################################################################

        Try
            If glfPrimeiraVez Then
                glfPrimeiraVez = False
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    '#########################################################################
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        '#########################################################################
        'DESCRIÇÃO: Descarrega Formulários. (SE NÃO TIVER MDIPRINCIPAL, DEVE-SE EXCLUIR ESTE PROCEDURE)

        Try
            ' A nonzero result from supMDIFormQueryUnload cancels the close.
            Cancel = supMDIFormQueryUnload()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    '#########################################################################
    Private Sub MDIForm_Unload(ByRef Cancel As Short)
        '#########################################################################
        'DESCRIÇÃO: Fechar conexões com o banco.

        If glbPlataforma = ePlataforma.SQLSERVER Then
            glbDataBaseEmpresa.Close()
            glbDatabase.Close()
        End If

        ' The two conditions are complementary, so exactly one pair of company and main
        ' connections is closed: the SQL Server ones or the ODBC ones.
        If glbPlataforma <> ePlataforma.SQLSERVER Then
            glbDatabaseEmpresaODBC.Close()
            glbDataBaseODBC.Close()
        End If

        ' Shared objects are dropped only after the connections are closed.
        glbHierarquiaMenus = Nothing
        glbGenericas = Nothing
        glbProtecaoTela = Nothing

    End Sub

    '#########################################################################
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        '#########################################################################
        'DESCRIÇÃO: Evento automático chamado pelo CLIQUE do botão
        '           na ButtonBar.

        Try
            ' Only "Saída" is acted on; any other event name passes without effect.
            Select Case parEvento
                Case "Saída"
                    Call cmdSaida_Click()
            End Select

        Catch ex As Exception
            ' Errors here are shown as a translated message box instead of going to supTrataErro.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    '#########################################################################
    Private Sub cmdSaida_Click()
        '#########################################################################
        'DESCRIÇÃO: Finalização da Aplicação

        Try
            ' Unload6 starts this form's QueryUnload/Unload sequence; AppMainForm's handler then
            ' closes the launcher if nothing cancelled.
            Unload6(Me)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    '#########################################################################
    Private Sub cmdSobre_Click()
        '#########################################################################

    End Sub

    '#########################################################################
    Private Sub MDIForm_Load()
        '#########################################################################
        'DESCRIÇÃO: Ajuste da configuração dos serviços requeridos.

        Try
            'Mensagens aguardando...
            Screen6.MousePointer = 11

            'Configura o posicionamento da tela
            Me.Top = 0
            ' Anchors the form at the top-left corner and at full screen width; the height becomes
            ' the screen height plus 160.
            Me.Left = 0
            Me.Width = Screen6.Width
            Call supFormHeight(Me, 160 + Screen6.Height)

            glbnmSistema = "GPcetil - Gestão de Pessoal"

            ' UCase makes the check case-insensitive. Under GP, the designer caption is saved to
            ' glbCaption and the company comes from "Parametros". Otherwise the form takes
            ' glbCaption, reads the company from "Empresa" and reads the reference date.
            If UCase(App6.EXEName) = "GP" Then

                glbCaption = Me.Caption
                glbNomeEmpresa = LeNomeEmpresa("Parametros")

            Else

                Me.Caption = glbCaption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
                glbDtRef = LeDataReferencia()

            End If

            glbHabiltaConsultaDemAtivos = 0

            ' Admitidos starts visible and Demitidos hidden. Under GP, glbDtRef is not read here,
            ' so DataRef shows its existing value as month/year.
            stbMDI.Panels("Admitidos").Visible = True
            stbMDI.Panels("Demitidos").Visible = False
            stbMDI.Panels("DataRef").Text = Format6(glbDtRef, "mm/yyyy", 0, 0)

            'Mensagens aguardando...
            Screen6.MousePointer = 0

            ' Set last, so it is True only if Load finished without error.
            glfPrimeiraVez = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Same exit path as cmdSaida_Click, without a Try block around Unload6.
    ''' </summary>
    Private Sub mnusaida_E46_Click()
        '#########################################################################
        'DESCRIÇÃO: Finalização da Aplicação

        Unload6(Me)

    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click

        Try
            frmContratoDup.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub


End Class
