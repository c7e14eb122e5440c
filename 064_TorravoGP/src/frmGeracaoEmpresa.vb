' Thin form that forwards its button-bar events and its controls' Leave events to a
' clrGeracaoEmpresa controller. The controller is built on first use of Controlador and is handed
' the form itself plus references to its controls, so it reads and changes the screen directly.
' Every handler goes through Controlador, so whichever event comes first creates the controller.
Imports GP.Global

Imports GPVA
Imports GPCT
Imports GPCS
Imports SULibrary
Partial Friend Class frmGeracaoEmpresa
	Implements ISUFormControlado(Of clrGeracaoEmpresa)
    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrGeracaoEmpresa

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador() As clrGeracaoEmpresa Implements ISUFormControlado(Of clrGeracaoEmpresa).Controlador
        Get
            ' Lazy creation: later reads return the same instance, so all handlers share one
            ' controller and its state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrGeracaoEmpresa Implements ISUFormControlado(Of clrGeracaoEmpresa).CriaAssociaControlador
        ' Control references are copied into the controller only here, at creation; a control the
        ' controller needs must be listed here or the controller never receives it.
        Return New clrGeracaoEmpresa(Me) With {.mskCdEmpresaDestino = Me.mskCdEmpresaDestino, .mskDtFolha = Me.mskDtFolha, .sbbButtonBar = Me.sbbButtonBar, .grdSelecionaEmpresa = Me.grdSelecionaEmpresa, .pnlAviso = Me.pnlAviso, .lblAviso = Me.lblAviso, .ListDir = Me.ListDir, .txtNmEmpresaDestino = Me.txtNmEmpresaDestino, .txtNaEmpresaDestino = Me.txtNaEmpresaDestino, .chkIncluiTabelas = Me.chkIncluiTabelas, .ListFiles = Me.ListFiles, .fraEmpresaDestino = Me.fraEmpresaDestino, .Frame3D1 = Me.Frame3D1}
    End Function

#Region "Controles form"
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel is ByRef so the controller can change it and the caller sees the new value.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub grdSelecionaEmpresa_Leave() Handles grdSelecionaEmpresa.Leave
        Controlador.grdSelecionaEmpresa_Leave()
    End Sub
    Private Sub mskCdEmpresaDestino_Leave() Handles mskCdEmpresaDestino.Leave
        Controlador.mskCdEmpresaDestino_Leave()
    End Sub
    Private Sub mskDtFolha_Leave() Handles mskDtFolha.Leave
        Controlador.mskDtFolha_Leave()
    End Sub
    Private Sub txtNaEmpresaDestino_Leave() Handles txtNaEmpresaDestino.Leave
        Controlador.txtNaEmpresaDestino_Leave()
    End Sub
    Private Sub txtNmEmpresaDestino_Leave() Handles txtNmEmpresaDestino.Leave
        Controlador.txtNmEmpresaDestino_Leave()
    End Sub
#End Region

End Class
