' Windows form that does no work of its own: each handled control event is passed unchanged to a
' matching method on a clrGeraEmpregadorWeb controller. The controller is created lazily on first
' use of Controlador, receives the form and references to its controls, and is then reused for all
' later events, so any state it holds persists for the form's lifetime.
Imports GP.Comum

Partial Public Class frmGeraEmpregadorWeb
    Implements SULibrary.ISUFormControlado(Of clrGeraEmpregadorWeb)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read; only that property assigns it.
    ''' </summary>
    Private glfControlador As clrGeraEmpregadorWeb

    Public ReadOnly Property Controlador As clrGeraEmpregadorWeb Implements SULibrary.ISUFormControlado(Of clrGeraEmpregadorWeb).Controlador
        Get
            ' Creates once, so every event handler shares the same controller instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrGeraEmpregadorWeb Implements SULibrary.ISUFormControlado(Of clrGeraEmpregadorWeb).CriaAssociaControlador
        ' Passes the form and its own control instances, so the controller reads and changes the
        ' live controls directly.
        Return New clrGeraEmpregadorWeb(Me) With {.txtNMArquivo = txtNMArquivo,
                                                  .sbbButtonBar = sbbButtonBar,
                                                  .chkSeguroDesemprego = chkSeguroDesemprego,
                                                  .cmdCancelaProcesso = cmdCancelaProcesso,
                                                  .mskdtCompetencia = mskdtCompetencia,
                                                  .mskdtCompetenciaAte = mskdtCompetenciaAte,
                                                  .pnlAviso = pnlAviso,
                                                  .cmd = cmd}
    End Function

    Private Sub chkSeguroDesemprego_Click() Handles chkSeguroDesemprego.Click
        Controlador.chkSeguroDesemprego_Click()
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' The event name string is forwarded as is; the controller decides what it means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub txtNmArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
        Controlador.txtNmArquivo_ButtonClick()
    End Sub

    Private Sub txtNMArquivo_Enter() Handles txtNMArquivo.Enter
        Controlador.txtNMArquivo_Enter()
    End Sub

    Private Sub txtNmArquivo_Leave() Handles txtNMArquivo.Leave
        Controlador.txtNmArquivo_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
