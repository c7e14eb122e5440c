' Form half of a form/controller pair: each button-bar and grid event handled here is forwarded
' unchanged to a clrSigBolsista instance, which holds the behaviour. That controller is built
' lazily on first access to Controlador and receives the form plus its button bar and tgrnrCampo
' grid, so every handler reaches the same instance and shares its state.
Partial Public Class frmSigBolsista
     Implements SULibrary.ISUFormControlado(Of clrSigBolsista)

#Region " Controlador "
    Private WithEvents glfControlador As clrSigBolsista
    Public ReadOnly Property Controlador() As clrSigBolsista Implements SULibrary.ISUFormControlado(Of clrSigBolsista).Controlador
        Get
            ' The first handler or caller to read the property creates the controller; building
            ' the form does not.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrSigBolsista Implements ISUFormControlado(Of clrSigBolsista).CriaAssociaControlador
        ' The object initializer assigns the bar and grid only after the constructor has run, so
        ' the controller's constructor cannot rely on them being set yet.
        Return New clrSigBolsista(Me) With {.sbbButtonBar = sbbButtonBar, .tgrnrCampo = tgrnrCampo}
    End Function
#End Region

#Region " Eventos "

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub tgrnrCampo_RowDelete(Row As Integer) Handles tgrnrCampo.RowDelete
        Controlador.tgrnrCampo_RowDelete(Row)
    End Sub

    Private Sub tgrnrCampo_Leave() Handles tgrnrCampo.Leave
        Controlador.tgrnrCampo_Leave()
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
