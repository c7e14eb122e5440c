' Windows form whose load and button bar print and clear events are each forwarded to one
' controller of type clrRelacaoAcessoContracheque. The Controlador property creates that
' controller on first access and then reuses it.
Imports Torravo.SU
Imports SULibrary

Partial Public Class frmRelacaoAcessoContracheque
    Inherits frmBase
    Implements ISUFormControlado(Of clrRelacaoAcessoContracheque)

#Region "Region: Propriedades"
    Private glfControlador As clrRelacaoAcessoContracheque
    Public ReadOnly Property Controlador As clrRelacaoAcessoContracheque Implements ISUFormControlado(Of clrRelacaoAcessoContracheque).Controlador
        Get
            ' Lazy creation means the first caller builds the controller, and later calls get the
            ' same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
#End Region

#Region "Region: Criação do Controlador"
    Public Function CriaAssociaControlador() As clrRelacaoAcessoContracheque Implements ISUFormControlado(Of clrRelacaoAcessoContracheque).CriaAssociaControlador
        ' The control references are read at creation, so this must run after the controls exist.
        Return New clrRelacaoAcessoContracheque(Me) With {.sbbButtonBar = Me.sbbButtonBar,
                                                          .chkListaDivergente = Me.chkListaDivergente}
    End Function
#End Region

#Region "Region: Eventos Form"
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub
#End Region

#Region "Region: Eventos buttonBar"
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
