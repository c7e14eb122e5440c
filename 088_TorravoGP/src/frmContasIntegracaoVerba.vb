' Serves as the view for a screen that edits accounting "contas" per "verba": every control event
' caught here does nothing but forward to a single clrContasIntegracaoVerba controller. That
' controller is built lazily by the Controlador property on first use, receiving the form and
' references to its editing controls, the tgrContas grid, the copy panel and the button bar. Grid
' events pass their ByRef arguments through, so the controller can supply or veto cell values. All
' later events reuse the same controller, so any state it keeps lasts for the life of the form.
Imports SULibrary
Imports SUControls

Partial Public Class frmContasIntegracaoVerba
    Implements SULibrary.ISUFormControlado(Of clrContasIntegracaoVerba)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read; after that it holds the one controller every
    ''' handler forwards to.
    ''' </summary>
    Private glfControlador As clrContasIntegracaoVerba

    ''' <summary>
    ''' Shadows hides any base-class member named Controlador, so calls through a base-typed
    ''' reference will not reach this lazy getter.
    ''' </summary>
    Public Shadows ReadOnly Property Controlador() As clrContasIntegracaoVerba Implements SULibrary.ISUFormControlado(Of clrContasIntegracaoVerba).Controlador
        Get
            'Associa Controlador
            If glfControlador Is Nothing Then
                ' The first event that touches Controlador creates the controller; from then on
                ' the same instance is returned.
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller on every call, so handlers should go through Controlador rather than
    ''' calling this directly, or they would lose the shared instance.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrContasIntegracaoVerba Implements SULibrary.ISUFormControlado(Of clrContasIntegracaoVerba).CriaAssociaControlador
        ' The With initializer assigns these control references only after the constructor has
        ' finished, so the constructor itself sees only the form passed as Me.
        Return New clrContasIntegracaoVerba(Me) With {
            .mskcdVerbaCopia = mskcdVerbaCopia,
            .panCopia = panCopia,
            .sbbButtonBar = sbbButtonBar,
            .tgrContas = tgrContas,
            .mskCdVerbaRetencao = mskCdVerbaRetencao,
            .cboNaturezaConta = cboNaturezaConta,
            .chkinTotalFilial = chkinTotalFilial,
            .cmdCancelCopia = cmdCancelCopia,
            .cmdOKCopia = cmdOKCopia,
            .mskcdtipointegracao = mskcdtipointegracao,
            .mskCdVerbaContabil = mskCdVerbaContabil,
            .msknrSequenciaIndicador = msknrSequenciaIndicador,
            .txtcdTipo = txtcdTipo,
            .lblDsVerbaContabil = lblDsVerbaContabil,
            .lbldsSequenciaIndicador = lbldsSequenciaIndicador,
            .lbldsClassificacao = lbldsClassificacao,
            .cmdConsultaIndicadorCad = cmdConsultaIndicadorCad,
            .cmdConsultaTipo = cmdConsultaTipo,
            .cmdConsultaVerbaContabil = cmdConsultaVerbaContabil,
            .lbldsVerbaRetencao = lbldsVerbaRetencao,
            .lbldsTipoIntegracao = lbldsTipoIntegracao
        }
    End Function

    Private Sub cboNaturezaConta_Leave() Handles cboNaturezaConta.Leave
        ' Leave handlers like this one let the controller check or look up a field's value as
        ' focus moves off it.
        Controlador.cboNaturezaConta_Leave()
    End Sub

    Private Sub chkinTotalFilial_Leave() Handles chkinTotalFilial.Leave
        Controlador.chkinTotalFilial_Leave()
    End Sub

    Private Sub cmdCancelCopia_Click() Handles cmdCancelCopia.Click
        ' The copy panel's cancel and OK buttons are routed separately from the button bar's
        ' commands.
        Controlador.cmdCancelCopia_Click()
    End Sub

    Private Sub cmdOKCopia_Click() Handles cmdOKCopia.Click
        Controlador.cmdOKCopia_Click()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdVerbaCopia_ButtonClick() Handles mskcdVerbaCopia.ButtonClick
        Controlador.mskcdVerbaCopia_ButtonClick()
    End Sub

    Private Sub mskcdVerbaCopia_Leave() Handles mskcdVerbaCopia.Leave
        Controlador.mskcdVerbaCopia_Leave()
    End Sub

    Private Sub msknrSequenciaIndicador_ButtonClick() Handles msknrSequenciaIndicador.ButtonClick
        Controlador.msknrSequenciaIndicador_ButtonClick()
    End Sub

    Private Sub cmdConsultaIndicadorCad_Click() Handles cmdConsultaIndicadorCad.Click
        Controlador.cmdConsultaIndicadorCad_Click()
    End Sub

    Private Sub cmdConsultaTipo_Click() Handles cmdConsultaTipo.Click
        Controlador.cmdConsultaTipo_Click()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        ' Button bar events without their own handler arrive here, and parEvento is passed on
        ' unchanged for the controller to dispatch.
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub txtcdTipo_ButtonClick() Handles txtcdTipo.ButtonClick
        Controlador.txtcdTipo_ButtonClick()
    End Sub

    Private Sub mskcdtipointegracao_ButtonClick() Handles mskcdtipointegracao.ButtonClick
        Controlador.mskcdtipointegracao_ButtonClick()
    End Sub

    Private Sub cmdConsultaVerbaContabil_Click() Handles cmdConsultaVerbaContabil.Click
        Controlador.cmdConsultaVerbaContabil_Click()
    End Sub

    Private Sub mskCdVerbaContabil_ButtonClick() Handles mskCdVerbaContabil.ButtonClick
        Controlador.mskCdVerbaContabil_ButtonClick()
    End Sub

    Private Sub mskCdVerbaRetencao_ButtonClick() Handles mskCdVerbaRetencao.ButtonClick
        Controlador.mskCdVerbaRetencao_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        ' Exclui, Grava, Imprime and Limpa each get a dedicated handler, one per button bar
        ' command.
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdtipointegracao_Leave() Handles mskcdtipointegracao.Leave
        Controlador.mskcdtipointegracao_Leave()
    End Sub

    Private Sub mskCdVerbaContabil_Leave() Handles mskCdVerbaContabil.Leave
        Controlador.mskCdVerbaContabil_Leave()
    End Sub

    Private Sub mskCdVerbaRetencao_Leave() Handles mskCdVerbaRetencao.Leave
        Controlador.mskCdVerbaRetencao_Leave()
    End Sub

    Private Sub msknrSequenciaIndicador_Leave() Handles msknrSequenciaIndicador.Leave
        Controlador.msknrSequenciaIndicador_Leave()
    End Sub

    Private Sub tgrContas_CellChange() Handles tgrContas.CellChange
        Controlador.tgrContas_CellChange()
    End Sub

    Private Sub tgrContas_ButtonClick() Handles tgrContas.ButtonClick
        Controlador.tgrContas_ButtonClick()
    End Sub

    Private Sub tgrContas_ColumnChange() Handles tgrContas.ColumnChange
        Controlador.tgrContas_ColumnChange()
    End Sub

    Private Sub tgrContas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrContas.Fetch
        ' Row, Col and Value are ByRef here, so the grid reads whatever the controller leaves in
        ' Value for the cell it is asking about.
        Controlador.tgrContas_Fetch(Row, Col, Value)
    End Sub

    Private Sub tgrContas_Enter() Handles tgrContas.Enter
        Controlador.tgrContas_Enter()
    End Sub

    Private Sub tgrContas_KeyPress(ByRef KeyAscii As Short) Handles tgrContas.KeyPress
        ' KeyAscii is passed by reference, letting a change the controller makes reach the grid
        ' when it is also taken ByRef there.
        Controlador.tgrContas_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrContas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrContas.CellValidate
        ' Setting Cancel inside the controller is how a cell edit gets rejected. Because the
        ' arguments are ByRef, the grid sees the final value when this returns.
        Controlador.tgrContas_CellValidate(Row, Col, Value, Cancel)
    End Sub

    Private Sub txtcdTipo_Leave() Handles txtcdTipo.Leave
        ' Handles focus leaving txtcdTipo. Like every handler in this form, it keeps no logic of
        ' its own and hands off to the controller.
        Controlador.txtcdTipo_Leave()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
