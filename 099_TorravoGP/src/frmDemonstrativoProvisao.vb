''' <summary>
''' Runs a form whose behaviour is all handled by a clrDemonstrativoProvisao controller: the cancel
''' button, button-bar, load and unload handlers each forward to the controller method of the same
''' name. The controller is built on first access through Controlador, receiving the form and the
''' controls it drives.
''' </summary>
Public Class frmDemonstrativoProvisao
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrDemonstrativoProvisao)

    Private glfControlador As clrDemonstrativoProvisao
    Public ReadOnly Property Controlador() As clrDemonstrativoProvisao Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrDemonstrativoProvisao).Controlador
        Get
            ' The first access creates the controller, and later accesses return that same
            ' instance, so all handlers share one controller and its state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrDemonstrativoProvisao Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrDemonstrativoProvisao).CriaAssociaControlador
        ' Passes the form itself plus these five control references, assigned to the controller's
        ' members of the same names.
        Return New clrDemonstrativoProvisao(Me) With {.chkAdto13Slr = Me.chkAdto13Slr, _
                                                    .cmdCancela = Me.cmdCancela, _
                                                    .sbbButtonBar = Me.sbbButtonBar, _
                                                    .mskDtDe = Me.mskDtDe, _
                                                    .pnlExecucao = Me.pnlExecucao
                                                    }

    End Function
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As System.String) Handles sbbButtonBar.OutrosEventos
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
    ''' <summary>
    ''' Cancel is ByRef, so any value the controller sets reaches this method's caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
