' Lets the user enter GFIP installation data on two tabbed pages, including registration numbers,
' a responsible party, a philanthropy exemption percentage and a grid of numbered fields. The form
' itself holds almost no logic: on first use it creates a clrinstalacaogfip controller and hands
' it references to its own controls. Nearly every control event is then forwarded unchanged to the
' controller method of the same name. The border styles of the two pages are set before the
' controller's Form_Load runs. Only the mouse-up on the percentage box is handled here.
Partial Public Class frminstalacaogfip
    Implements SULibrary.ISUFormControlado(Of clrinstalacaogfip)

    Public ReadOnly Property Controlador As clrinstalacaogfip Implements SULibrary.ISUFormControlado(Of clrinstalacaogfip).Controlador
        Get
            ' The controller is created on first read rather than in the constructor, so the
            ' control references it copies are taken only when an event or Load first needs it.
            If Me.glfControlador Is Nothing Then
                ' The instance is cached here so that every later event reaches the same
                ' controller and any state it keeps.
                Me.glfControlador = Me.CriaAssociaControlador
            End If
            Return Me.glfControlador
        End Get
    End Property
    Private glfControlador As clrinstalacaogfip

    Function CriaAssociaControlador() As clrinstalacaogfip Implements SULibrary.ISUFormControlado(Of clrinstalacaogfip).CriaAssociaControlador
        ' The controller gets the form itself and direct references to these controls. It reaches
        ' the UI only through what is listed here, so a control it needs must be added to this
        ' initializer.
        Return New clrinstalacaogfip(Me) With {.picTabs = Me.picTabs,
                                               .tgrnrCampo = Me.tgrnrCampo,
                                               .chkEndereco = Me.chkEndereco,
                                               .cboAlteraCNAE = Me.cboAlteraCNAE,
                                               .cboTpInscricao = Me.cboTpInscricao,
                                               .mskNrInscricao = Me.mskNrInscricao,
                                               .txtPcIsencaoFilantropia = Me.txtPcIsencaoFilantropia,
                                               .cboTpInscricaoResp = Me.cboTpInscricaoResp,
                                               .mskNrInscricaoResp = Me.mskNrInscricaoResp,
                                               .txtNmResponsavel = Me.txtNmResponsavel,
                                               .sbbButtonBar = Me.sbbButtonBar,
                                               .lblmsgAgrupada = Me.lblmsgAgrupada,
                                               .picPagina1 = Me.picPagina1,
                                               .picPagina2 = Me.picPagina2}
    End Function


    Private Sub cboTpInscricao_Leave() Handles cboTpInscricao.Leave
        Me.Controlador.cboTpInscricao_Leave()
    End Sub

    Private Sub cboTpInscricaoResp_Leave() Handles cboTpInscricaoResp.Leave
        Me.Controlador.cboTpInscricaoResp_Leave()
    End Sub

    ''' <summary>
    ''' PreviousTab is received by reference and forwarded as the same variable.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Me.Controlador.picTabs_Click(PreviousTab)
    End Sub

    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        Me.Controlador.tgrnrCampo_Click()
    End Sub

    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Me.Controlador.tgrnrCampo_ButtonClick()
    End Sub

    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        Me.Controlador.tgrnrCampo_RowInsert(Row)
    End Sub

    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        Me.Controlador.tgrnrCampo_RowDelete(Row)
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Page setup is wrapped in its own Try, so a failure is reported through supTrataErro and the
    ''' controller's Form_Load still runs afterwards.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Try
            'Colocando Control BorderStyle = None para 
            'funcionar corretamente (com estar em um container)
            picPagina1.BorderStyle = 0
            ' Both pages sit inside the tab container, so their borders are removed first, as the
            ' comment above explains.
            picPagina2.BorderStyle = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

        Me.Controlador.Form_Load()

    End Sub

    Private Sub mskNrInscricao_Leave() Handles mskNrInscricao.Leave
        Me.Controlador.mskNrInscricao_Leave()
    End Sub

    Private Sub mskNrInscricaoResp_Leave() Handles mskNrInscricaoResp.Leave
        Me.Controlador.mskNrInscricaoResp_Leave()
    End Sub

    Private Sub txtPcIsencaoFilantropia_Enter() Handles txtPcIsencaoFilantropia.Enter
        Me.Controlador.txtPcIsencaoFilantropia_Enter()
    End Sub

    Private Sub txtPcIsencaoFilantropia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtPcIsencaoFilantropia.KeyDown
        Me.Controlador.txtPcIsencaoFilantropia_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtPcIsencaoFilantropia_Leave() Handles txtPcIsencaoFilantropia.Leave
        Me.Controlador.txtPcIsencaoFilantropia_Leave()
    End Sub

    Private Sub txtPcIsencaoFilantropia_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtPcIsencaoFilantropia.MouseUp

        Try
            ' Setting the selection length to zero after a click leaves the caret where the user
            ' clicked, with no text selected. This is done here and not in the controller.
            txtPcIsencaoFilantropia.TextBox.SelectionLength = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        ' NextTab and the Cancel flag are passed on by reference, which lets the controller see
        ' the pending tab and stop the switch.
        Me.Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
