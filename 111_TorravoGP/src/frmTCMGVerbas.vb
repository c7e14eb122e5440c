' Routes the user interface events of this form to a controller object of type clrTCMGVerbas,
' which holds the actual handling logic. The controller is created lazily on first use and
' receives references to the form's masked fields, filter combos, grids, tab control and button
' bar. Each event handler forwards to the matching controller method, usually with no work of its
' own. The one exception is the publication-date button, which first stores calendar coordinates
' in shared module fields.
#Region " GP: Frame de Verbas - Geração de Txt "

Public Class frmTCMGVerbas
    Implements SULibrary.ISUFormControlado(Of clrTCMGVerbas)

    ' ::::::::::: OBJETO CONTROLADOR

    Private glfControlador As clrTCMGVerbas

    ''' <summary>
    ''' Every handler goes through this property rather than the field, so whichever event fires
    ''' first creates the controller, and later events reuse that same instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrTCMGVerbas _
    Implements SULibrary.ISUFormControlado(Of clrTCMGVerbas).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Being public, a direct call builds a new controller that is not stored in glfControlador.
    ''' The controls are copied as they are at call time, so they should already be created by
    ''' InitializeComponent before the first access.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTCMGVerbas _
        Implements SULibrary.ISUFormControlado(Of clrTCMGVerbas).CriaAssociaControlador
        Dim ctrl As New clrTCMGVerbas(Me)
        With ctrl
            .mskdtCompetencia = mskdtCompetencia
            .mskvlTetoRemuneratorio = mskvlTetoRemuneratorio
            .mskdsJustificativa = mskdsJustificativa
            .mskNumeroLei = mskNumeroLei
            .mskDtPublicacaoLei = mskDtPublicacaoLei
            .cboFiltroRemuneracao = cboFiltroRemuneracao
            .trgRemuneracao = trgRemuneracao
            .cboFiltroDescontos = cboFiltroDescontos
            .trgDescontos = trgDescontos
            .SSTabVerbas = SSTabVerbas
            .sbbButtonBar = sbbButtonBar
            .trgDeducoesTetoRemun = trgDeducoesTetoRemun
        End With
        Return ctrl
    End Function

    ''' <summary>
    ''' Each handler below passes its event straight to the controller method of the same name.
    ''' </summary>
    Private Sub cboFiltroRemuneracao_Click() Handles cboFiltroRemuneracao.Click
        Controlador.cboFiltroRemuneracao_Click()
    End Sub

    Private Sub cboFiltroDescontos_Click() Handles cboFiltroDescontos.Click
        Controlador.cboFiltroDescontos_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskdsJustificativa_Leave() Handles mskdsJustificativa.Leave
        Controlador.mskdsJustificativa_Leave()
    End Sub

    Private Sub mskdtCompetencia_ButtonClick() Handles mskdtCompetencia.ButtonClick
        Controlador.mskdtCompetencia_ButtonClick()
    End Sub

    Private Sub mskdtCompetencia_Leave() Handles mskdtCompetencia.Leave
        Controlador.mskdtCompetencia_Leave()
    End Sub

    Private Sub mskDtPublicacaoLei_ButtonClick() Handles mskDtPublicacaoLei.ButtonClick
        ' The coordinates are computed from the form and control positions, with a fixed 3200
        ' added to the top. For example, form Top 1000 and field Top 500 give 4700. They are set
        ' before the controller call, so the module fields are current when it runs. The
        ' competence-date button does not set them.
        modComum.glbTopCalendario = Me.Top + Me.mskDtPublicacaoLei.Top + 3200
        modComum.glbLeftCalendario = Me.Left + Me.mskDtPublicacaoLei.Left
        Controlador.mskDtPublicacaoLei_ButtonClick()
    End Sub

    Private Sub mskNumeroLei_Leave() Handles mskNumeroLei.Leave
        Controlador.mskNumeroLei_Leave()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are forwarded exactly as received from the control.
    ''' </summary>
    Private Sub mskvlTetoRemuneratorio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskvlTetoRemuneratorio.KeyDown
        Controlador.mskvlTetoRemuneratorio_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskvlTetoRemuneratorio_Leave() Handles mskvlTetoRemuneratorio.Leave
        Controlador.mskvlTetoRemuneratorio_Leave()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub trgDeducoesTetoRemun_Enter() Handles trgDeducoesTetoRemun.Enter
        Controlador.trgDeducoesTetoRemun_Enter()
    End Sub

    Private Sub trgDeducoesTetoRemun_Leave() Handles trgDeducoesTetoRemun.Leave
        Controlador.trgDeducoesTetoRemun_Leave()
    End Sub

    ''' <summary>
    ''' The row number from the grid event is passed on unchanged.
    ''' </summary>
    Private Sub trgDescontos_RowDelete(ByVal Row As Integer) Handles trgDescontos.RowDelete
        Controlador.trgDescontos_RowDelete(Row)
    End Sub

    Private Sub trgDescontos_Enter() Handles trgDescontos.Enter
        Controlador.trgDescontos_Enter()
    End Sub

    Private Sub trgDescontos_Leave() Handles trgDescontos.Leave
        Controlador.trgDescontos_Leave()
    End Sub

    Private Sub trgRemuneracao_ButtonClick() Handles trgRemuneracao.ButtonClick
        Controlador.trgRemuneracao_ButtonClick()
    End Sub

    ''' <summary>
    ''' As with trgDescontos, the deleted row's index goes to the controller untouched.
    ''' </summary>
    Private Sub trgRemuneracao_RowDelete(ByVal Row As Integer) Handles trgRemuneracao.RowDelete
        Controlador.trgRemuneracao_RowDelete(Row)
    End Sub

    Private Sub trgRemuneracao_Enter() Handles trgRemuneracao.Enter
        Controlador.trgRemuneracao_Enter()
    End Sub

    Private Sub trgRemuneracao_Leave() Handles trgRemuneracao.Leave
        Controlador.trgRemuneracao_Leave()
    End Sub

    Private Sub trgDescontos_ButtonClick() Handles trgDescontos.ButtonClick
        Controlador.trgDescontos_ButtonClick()
    End Sub

    ''' <summary>
    ''' The deductions grid button is forwarded like the other grid buttons.
    ''' </summary>
    Private Sub trgDeducoesTetoRemun_ButtonClick() Handles trgDeducoesTetoRemun.ButtonClick
        Controlador.trgDeducoesTetoRemun_ButtonClick()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class

#End Region
