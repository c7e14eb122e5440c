''' <summary>
''' Serves as the window for a removal certificate and keeps no logic of its own: each event handler
''' passes straight to a clrCertidaoRemocao controller. The controller is created on first use and
''' is given the form and its date, time-band group, checkbox and button-bar controls, so that it
''' can read and update them. Every handler reaches it through the Controlador property, so all
''' calls share one instance.
''' </summary>
Public Class frmCertidaoRemocao
    Implements SULibrary.ISUFormControlado(Of clrCertidaoRemocao)

    Public ReadOnly Property Controlador() As clrCertidaoRemocao Implements SULibrary.ISUFormControlado(Of clrCertidaoRemocao).Controlador
        Get
            ' The first access creates the controller and caches it, so later handlers reuse the
            ' same state instead of building a new controller each time.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Holds Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrCertidaoRemocao

    Public Function CriaAssociaControlador() As clrCertidaoRemocao Implements SULibrary.ISUFormControlado(Of clrCertidaoRemocao).CriaAssociaControlador
        ' The object initializer sets the control references after the constructor has run, so the
        ' constructor itself cannot use them.
        Return New clrCertidaoRemocao(Me) With {
               .mskDtDe = mskDtDe,
               .mskDtAte = mskDtAte,
               .mskcdGrupofaixaTempo = mskcdGrupofaixaTempo,
               .chkOutrosEmpregos = chkOutrosEmpregos,
                .chkFev28 = chkFev28,
                .sbbButtonBar = sbbButtonBar
               }
    End Function

    Private Sub chkOutrosEmpregos_Leave() Handles chkOutrosEmpregos.Leave
        Controlador.chkOutrosEmpregos_Leave()
    End Sub

    Private Sub mskcdGrupofaixaTempo_ButtonClick() Handles mskcdGrupofaixaTempo.ButtonClick
        Controlador.mskcdGrupofaixaTempo_ButtonClick()
    End Sub

    Private Sub mskcdGrupofaixaTempo_Leave() Handles mskcdGrupofaixaTempo.Leave
        Controlador.mskcdGrupofaixaTempo_Leave()
    End Sub

    Private Sub mskDtAte_ButtonClick() Handles mskDtAte.ButtonClick
        Controlador.mskDtAte_ButtonClick()
    End Sub

    Private Sub MskDtAte_Leave() Handles mskDtAte.Leave
        Controlador.MskDtAte_Leave()
    End Sub

    Private Sub mskDtDe_ButtonClick() Handles mskDtDe.ButtonClick
        Controlador.mskDtDe_ButtonClick()
    End Sub

    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        Controlador.mskDtDe_Leave()
    End Sub

    ''' <summary>
    ''' The event name is passed through unchanged, and the controller decides what to do from that
    ''' string.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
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

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
