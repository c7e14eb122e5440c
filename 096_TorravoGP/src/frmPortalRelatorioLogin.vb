' A report form that keeps no logic of its own and passes its load, unload and button-bar events
' to a controller of type clrPortalRelatorioLogin. The controller is created on first use and
' receives the form, the button bar and two option controls. Each handler reaches it through the
' interface property.
Imports SULibrary

Public Class frmPortalRelatorioLogin
    Implements ISUFormControlado(Of clrPortalRelatorioLogin)

    Private glfControlador As clrPortalRelatorioLogin
    Public Overloads ReadOnly Property Controlador() As clrPortalRelatorioLogin Implements ISUFormControlado(Of clrPortalRelatorioLogin).Controlador
        Get
            ' The controller is built once, when first requested, and then reused, so whichever
            ' event fires first creates it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Overloads Function CriaAssociaControlador() As clrPortalRelatorioLogin Implements ISUFormControlado(Of clrPortalRelatorioLogin).CriaAssociaControlador
        Return New clrPortalRelatorioLogin(Me) With {.sbbButtonBar = sbbButtonBar, _
                                               .optListaDivergente = optListaDivergente, _
                                               .optListaLogon = optListaLogon}
    End Function
    Private Sub Form_Load()
        Call CType(Me, ISUFormControlado(Of clrPortalRelatorioLogin)).Controlador.Form_Load()
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)
        ' The form is hidden before the controller's unload handling runs, and Cancel is passed on
        ' by reference.
        Me.Hide()
        Call CType(Me, ISUFormControlado(Of clrPortalRelatorioLogin)).Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Call CType(Me, ISUFormControlado(Of clrPortalRelatorioLogin)).Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call CType(Me, ISUFormControlado(Of clrPortalRelatorioLogin)).Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Call CType(Me, ISUFormControlado(Of clrPortalRelatorioLogin)).Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
