' Partial form class that keeps no logic of its own and hands its events to a controller. The
' controller is built once, on first use, and is given the form and its controls. Each handler
' then calls the controller method of the same name and passes its arguments through unchanged.
Partial Class frmLANVILIX_293_Gera
    Implements SULibrary.ISUFormControlado(Of clrLANVILIX_293_Gera)

    Private glfControlador As clrLANVILIX_293_Gera

    Public ReadOnly Property Controlador() As clrLANVILIX_293_Gera Implements SULibrary.ISUFormControlado(Of clrLANVILIX_293_Gera).Controlador
        Get
            ' Lazy creation means the first handler call builds the controller, and every later
            ' call reuses that same instance and its state.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLANVILIX_293_Gera Implements SULibrary.ISUFormControlado(Of clrLANVILIX_293_Gera).CriaAssociaControlador
        ' The controller reaches the form's controls only through these assignments, so any
        ' control it needs must be passed here.
        Return New clrLANVILIX_293_Gera(Me) With {.mskdtCompetencia = Me.mskdtCompetencia, .cboPoder = Me.cboPoder,
        .DirArquivo = Me.DirArquivo, .sbbButtonBar = Me.sbbButtonBar, .chkServidor = Me.chkServidor,
        .chkFolha = Me.chkFolha, .chkLancamento = Me.chkLancamento, .mskUnidadeAuditada = Me.mskUnidadeAuditada}
    End Function

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskDtCompetencia_ButtonClick() Handles mskdtCompetencia.ButtonClick
        Controlador.mskDtCompetencia_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' The event name string goes to the controller untouched, and the controller decides which
    ''' action to take from it.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub glfclsTCERJ_293_BLL_Notifica(ByVal mensagem1 As String,
   ByVal mensagem2 As String, ByVal mensagem3 As String, ByVal mensagem4 As String)
        Controlador.glfclsTCERJ_293_BLL_Notifica(mensagem1, mensagem2, mensagem3, mensagem4)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
