' Form half of a form/controller pair: it lazily creates one clrRelatorioEmissao bound to its
' button bar, date masks and chkReemitir, and forwards print, clear, other-button and load events
' to it.
Partial Public Class frmRelatorioEmissao

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Controlador"
    Private glfControlador As clrRelatorioEmissao
    Public ReadOnly Property Controlador As clrRelatorioEmissao Implements SULibrary.ISUFormControlado(Of clrRelatorioEmissao).Controlador
        Get
            ' Built on first access and cached, so every handler reaches the same controller and
            ' state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrRelatorioEmissao Implements SULibrary.ISUFormControlado(Of clrRelatorioEmissao).CriaAssociaControlador
        ' Calling this directly yields a separate controller not stored in glfControlador.
        Return New clrRelatorioEmissao(Me) With {
            .sbbButtonBar = sbbButtonBar,
            .mskDataEmissao = mskDataEmissao,
            .mskDtDe = mskDtDe,
            .mskdtAte = mskdtAte,
            .chkReemitir = chkReemitir
        }
    End Function

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    ''' <summary>
    ''' The event name passes through unchanged for the controller to interpret.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
#End Region
End Class
