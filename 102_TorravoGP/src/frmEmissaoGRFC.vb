' A partial form class that keeps almost no logic of its own and forwards its control events to a
' lazily built controller, which receives the form and references to its controls when it is
' created. Form_Load first changes the layout according to glbItemSelect and only then calls the
' controller's Form_Load. Other than Form_Load, each handler is a one-line delegation, so
' behaviour changes belong in the controller.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Partial Public Class frmEmissaoGRFC
    Inherits frmBase
    Implements ISUFormControlado(Of clrEmissaoGRFC)

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the first access creates it.
    ''' </summary>
    Private glfControlador As clrEmissaoGRFC
    Public ReadOnly Property Controlador As clrEmissaoGRFC Implements ISUFormControlado(Of clrEmissaoGRFC).Controlador
        Get
            ' The first handler or Form_Load to reach this builds the controller, so the controls
            ' must already exist, because their references are copied into it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrEmissaoGRFC Implements ISUFormControlado(Of clrEmissaoGRFC).CriaAssociaControlador
        ' Hands over the form itself plus each control the controller works with; a control that
        ' is not listed in this initializer cannot be reached by the controller.
        Return New clrEmissaoGRFC(Me) With {.mskdtCompetencia = mskdtCompetencia, .mskDtDissidio = mskDtDissidio, .cboTipoCalculo = cboTipoCalculo, .CboTpAtividade = CboTpAtividade, .chkEmAtraso = chkEmAtraso, .txtVlInFgts = txtVlInFgts, .txtVlInMulta = txtVlInMulta, .sbbButtonBar = sbbButtonBar, .mskdtEmissao = mskdtEmissao, .cmdCancela = cmdCancela, .pnlProcesso = pnlProcesso, .pnlProgresso = pnlProgresso, .MskNrVias = MskNrVias, .lblGrau = lblGrau, .fraAtraso = fraAtraso}
    End Function

    Private Sub CboTpAtividade_Leave() Handles CboTpAtividade.Leave
        Controlador.CboTpAtividade_Leave()
    End Sub

    Private Sub chkEmAtraso_Click() Handles chkEmAtraso.Click
        Controlador.chkEmAtraso_Click()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskDtDissidio_ButtonClick() Handles mskDtDissidio.ButtonClick
        Controlador.mskDtDissidio_ButtonClick()
    End Sub

    Private Sub mskdtEmissao_ButtonClick() Handles mskdtEmissao.ButtonClick
        Controlador.mskdtEmissao_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        ' Value 1 only hides the "Gera" button, value 2 switches to the GRRF generation layout,
        ' and any other value leaves the layout as designed.
        If glbItemSelect = 1 Then
            Me.HelpContextID = modGPLIB.mdiPrincipal.menuGuiasFR.HelpContextID
            sbbButtonBar.Buttons.Item("Gera").Visible = False
        ElseIf glbItemSelect = 2 Then
            Me.HelpContextID = modGPLIB.mdiPrincipal.menuGuiasGG.HelpContextID
            sbbButtonBar.Buttons.Item("Imprime").Visible = False
            Me.Text = "Geração da GRRF"

            MskNrVias.Visible = False
            CboTpAtividade.Visible = False
            lblGrau.Visible = False

            fraAtraso.Visible = False

            ' Moves the dissidio date field up into the hidden combo's position, and the panels
            ' and cancel button onto the hidden vias field's row, which closes the gaps.
            mskDtDissidio.Top = CboTpAtividade.Top
            pnlProcesso.Top = MskNrVias.Top
            pnlProgresso.Top = MskNrVias.Top
            cmdCancela.Top = MskNrVias.Top

            ' Shrinks the form by the hidden frame's height; for example, a 4000-high form with a
            ' 900-high frame ends up 3100 high.
            Me.Height = Me.Height - fraAtraso.Height
        End If
        ' Runs after the layout changes, so the controller sees the final visibility and
        ' positions.
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel is passed ByRef, so any value the controller writes to it reaches this event's
        ' caller.
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskDtDissidio_Leave() Handles mskDtDissidio.Leave
        Controlador.mskDtDissidio_Leave()
    End Sub

    Private Sub mskDtEmissao_Leave() Handles mskdtEmissao.Leave
        Controlador.mskDtEmissao_Leave()
    End Sub

    Private Sub txtVlInFGTS_Enter() Handles txtVlInFgts.Enter
        Controlador.txtVlInFGTS_Enter()
    End Sub

    Private Sub txtVlInFgts_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlInFgts.KeyDown
        ' KeyCode and Shift are ByRef, so changes the controller makes to them are passed back.
        Controlador.txtVlInFgts_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlInFGTS_Leave() Handles txtVlInFgts.Leave
        Controlador.txtVlInFGTS_Leave()
    End Sub

    Private Sub txtVlInMulta_Enter() Handles txtVlInMulta.Enter
        Controlador.txtVlInMulta_Enter()
    End Sub

    Private Sub txtVlInMulta_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlInMulta.KeyDown
        Controlador.txtVlInMulta_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlInMulta_Leave() Handles txtVlInMulta.Leave
        Controlador.txtVlInMulta_Leave()
    End Sub
End Class
