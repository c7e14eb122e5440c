' A form that hands all of its behaviour to a clrEvolucaoVerba controller. It builds no logic of
' its own: each control and form event is forwarded to the controller method of the same name. The
' controller is created on first use of the Controlador property and receives the form plus
' references to its category, calculation-type, grid, button-bar and two date controls.
Imports SUControls.SUButtonBarButton

Public Class frmEvolucaoVerba
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrEvolucaoVerba)

    ''' <summary>
    ''' Declared WithEvents so the form can handle events that the controller raises.
    ''' </summary>
    Private WithEvents glfControlador As clrEvolucaoVerba

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public Function CriaAssociaControlador() As clrEvolucaoVerba Implements SULibrary.ISUFormControlado(Of clrEvolucaoVerba).CriaAssociaControlador
        ' The object initializer sets the control references after the constructor has run, so the
        ' constructor itself cannot rely on them.
        Return New clrEvolucaoVerba(Me) With {.cboCategoria = Me.cboCategoria, .trgVerbas = Me.trgVerbas, .cboTipoCalculo = Me.cboTipoCalculo, .sbbButtonBar = Me.sbbButtonBar, .mskdtReferencia = Me.mskdtReferencia, .MskDtReferenciaFinal = Me.MskDtReferenciaFinal}
    End Function
    Public ReadOnly Property Controlador As clrEvolucaoVerba Implements SULibrary.ISUFormControlado(Of clrEvolucaoVerba).Controlador
        Get
            ' Every handler goes through this property, so the first event to fire, normally Load,
            ' creates the controller, and later calls reuse it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Private Sub cboCategoria_Leave() Handles cboCategoria.Leave
        Controlador.cboCategoria_Leave()
    End Sub

    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Controlador.cboTipoCalculo_Leave()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller sets on it reaches the unload mechanism.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub trgVerbas_Click() Handles trgVerbas.Click
        Controlador.trgVerbas_Click()
    End Sub

    Private Sub trgVerbas_ButtonClick() Handles trgVerbas.ButtonClick
        Controlador.trgVerbas_ButtonClick()
    End Sub

    Private Sub trgVerbas_ColumnChange() Handles trgVerbas.ColumnChange
        Controlador.trgVerbas_ColumnChange()
    End Sub

    Private Sub trgVerbas_RowInsert(ByVal Row As Integer) Handles trgVerbas.RowInsert
        Controlador.trgVerbas_RowInsert(Row)
    End Sub

    Private Sub trgVerbas_RowDelete(ByVal Row As Integer) Handles trgVerbas.RowDelete
        Controlador.trgVerbas_RowDelete(Row)
    End Sub
End Class
