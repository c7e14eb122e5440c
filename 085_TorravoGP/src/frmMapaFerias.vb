' A thin view for a vacation-map report screen that forwards every handled control event to a
' clrMapaFerias controller, where the logic lives. The controller is built lazily on first access
' to Controlador and is handed the form plus its situation, date, option, tipo-ferias and
' button-bar controls, so form and controller act on the same control instances.
' InitializeComponents raises the base ObjectIsInitializing flag only while the designer code
' runs.
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SUControls
Partial Public Class frmMapaFerias
    Inherits frmBase
    Implements ISUFormControlado(Of clrMapaFerias)

#Region "Controlador"
    ''' <summary>
    ''' Stays Nothing until Controlador is first read; after that the same instance serves every
    ''' event.
    ''' </summary>
    Private glfControlador As clrMapaFerias
    Public Shadows ReadOnly Property Controlador() As clrMapaFerias Implements ISUFormControlado(Of clrMapaFerias).Controlador
        Get
            ' Lazy creation means a handler that fires before Form_Load still gets a working
            ' controller.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrMapaFerias Implements ISUFormControlado(Of clrMapaFerias).CriaAssociaControlador
        ' The object initializer sets these control properties after the clrMapaFerias constructor
        ' returns, so that constructor cannot use them yet; calling this function directly yields
        ' a fresh controller that is not stored in glfControlador.
        Return New clrMapaFerias(Me) With {.CboInSituacao = Me.CboInSituacao,
                                           .OptDtInicioProgramacao = Me.OptDtInicioProgramacao,
                                           .chkImpTodasDeAte = Me.chkImpTodasDeAte,
                                           .OptDataPagamento = Me.OptDataPagamento,
                                           .sbbButtonBar = Me.sbbButtonBar,
                                           .mskCdTipoFerias = Me.mskCdTipoFerias,
                                           .mskDtDe = Me.mskDtDe,
                                           .MskDtAte = Me.MskDtAte,
                                           .optPeriodoAberto = Me.optPeriodoAberto,
                                           .optPeriodoFechado = Me.optPeriodoFechado,
                                           .chkSaltaPagMatricula = Me.chkSaltaPagMatricula,
                                           .optTodosPeriodos = Me.optTodosPeriodos}
    End Function
#End Region

#Region "Controles"
    Private Sub CboInSituacao_Leave() Handles CboInSituacao.Leave
        Controlador.CboInSituacao_Leave()
    End Sub

    Private Sub OptDataPagamento_Click() Handles OptDataPagamento.Click
        Controlador.OptDataPagamento_Click()
    End Sub

    Private Sub OptDtInicioProgramacao_Click() Handles OptDtInicioProgramacao.Click
        Controlador.OptDtInicioProgramacao_Click()
    End Sub

    ''' <summary>
    ''' The button-bar event name is passed through unchanged; the controller chooses what to do
    ''' from its value.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskCdTipoFerias_ButtonClick() Handles mskCdTipoFerias.ButtonClick
        Controlador.mskCdTipoFerias_ButtonClick()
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

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdTipoFerias_Leave() Handles mskCdTipoFerias.Leave
        Controlador.mskCdTipoFerias_Leave()
    End Sub
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
