' The form passes its control events to a single clrImprimeEtiqueta controller, which it creates
' on first use and shares with every handler. The controller receives the form itself and its date
' and report-code masks, three checkboxes and the button bar, so it can read and change them
' directly. Each handler simply calls the controller method of the same name, so the controller
' holds all of the behaviour.
Partial Class frmImprimeEtiqueta
    Implements SULibrary.ISUFormControlado(Of clrImprimeEtiqueta)

    'Bloco de Controle Inserido - Não apagar ou alterar qquer linha abaixo até o próximo aviso
    Private glfControlador As clrImprimeEtiqueta
    Public ReadOnly Property Controlador As clrImprimeEtiqueta Implements SULibrary.ISUFormControlado(Of clrImprimeEtiqueta).Controlador
        Get
            ' The controller is built lazily on the first access from any handler, usually Load,
            ' so InitializeComponent must already have created the controls it captures.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrImprimeEtiqueta Implements SULibrary.ISUFormControlado(Of clrImprimeEtiqueta).CriaAssociaControlador
        ' The properties are set once, at creation. A control that the controller needs must be
        ' added here, or it stays Nothing there.
        Return New clrImprimeEtiqueta(Me) With {.mskDataCompetencia = mskDataCompetencia, _
                                                .chkCartaoPonto = chkCartaoPonto, _
                                                .chkChapeira = chkChapeira, _
                                                .sbbButtonBar = sbbButtonBar, _
                                                .mskCdRelatorio = mskCdRelatorio, _
                                                .chkSaltaPagina = chkSaltaPagina}
    End Function
    Private Sub chkCartaoPonto_Leave() Handles chkCartaoPonto.Leave
        Controlador.chkCartaoPonto_Leave()
    End Sub
    'Fim do bloco de controle
    Private Sub chkChapeira_Leave() Handles chkChapeira.Leave
        Controlador.chkChapeira_Leave()
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        ' The event name is passed on unchanged, so the controller decides what each extra
        ' button-bar event means.
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskCdRelatorio_ButtonClick() Handles mskCdRelatorio.ButtonClick
        Controlador.mskCdRelatorio_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdRelatorio_Leave() Handles mskCdRelatorio.Leave
        Controlador.mskcdRelatorio_Leave()
    End Sub

    'Bloco de Controle Inserido - Não apagar ou alterar qquer linha abaixo até o próximo aviso
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()

        ' Chamada necessária para o Windows Form Designer.
        InitializeComponents()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
