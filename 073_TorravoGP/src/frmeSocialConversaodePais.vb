''' <summary>
''' Screen that hands all of its logic to a controller. The controller is created once, on first
''' access, and receives the form plus its combo box, grid and button bar. Each handled event (combo
''' click, save, clear, load, unload) only forwards to the controller method with the matching name.
''' </summary>
Public Class frmeSocialConversaodePais
    Implements SULibrary.ISUFormControlado(Of clreSocialConversaodePais)

    Private glfControlador As clreSocialConversaodePais
    Public ReadOnly Property Controlador() As clreSocialConversaodePais Implements SULibrary.ISUFormControlado(Of clreSocialConversaodePais).Controlador
        Get
            ' Lazy creation ensures a single controller per form instance, shared by all the
            ' forwarding handlers below.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clreSocialConversaodePais Implements SULibrary.ISUFormControlado(Of clreSocialConversaodePais).CriaAssociaControlador
        ' The controls are assigned by the initializer after the constructor returns, so they are
        ' not available inside the controller's constructor.
        Return New clreSocialConversaodePais(Me) With {
            .cboBanco = cboBanco,
            .trgConversaoPais = trgConversaoPais,
            .sbbButtonBar = sbbButtonBar
        }
    End Function
    ''' <summary>
    ''' The combo box click carries no arguments, so the controller must read the current selection
    ''' itself.
    ''' </summary>
    Private Sub cboBanco_Click() Handles cboBanco.Click
        Controlador.cboBanco_Click()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
