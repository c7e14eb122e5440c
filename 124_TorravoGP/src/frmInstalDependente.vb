' Form code with no logic of its own: each event handler passes straight to a clrInstalDependente
' controller. The controller is built on first use of the Controlador property and gets references
' to the button bar, grid, combo boxes and masked fields. It therefore acts on the same controls
' the form shows. Form_Load, Form_KeyDown and Form_Unload have no Handles clause, so they run only
' when called.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports GP
Imports GP.Comum
Imports SULibrary
Imports SUControls

Partial Public Class frmInstalDependente
    Implements ISUFormControlado(Of clrInstalDependente)

    ''' <summary>
    ''' Cached controller. It stays Nothing until Controlador is first read, and that one instance
    ''' then serves every later event.
    ''' </summary>
    Private glfControlador As clrInstalDependente

    Public ReadOnly Property Controlador() As clrInstalDependente Implements SULibrary.ISUFormControlado(Of clrInstalDependente).Controlador
        Get
            ' Calling CriaAssociaControlador directly returns a fresh controller that is not
            ' stored in glfControlador.
            If glfControlador Is Nothing Then
                glfControlador = Me.CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrInstalDependente Implements SULibrary.ISUFormControlado(Of clrInstalDependente).CriaAssociaControlador
        ' The initializer copies the control references as they are at that moment. If Controlador
        ' is read before InitializeComponent creates the controls, the controller keeps Nothing
        ' for them.
        Return New clrInstalDependente(Me) _
            With {.sbbButtonBar = sbbButtonBar, _
             .grdRegistros = grdRegistros, _
             .cboInLimite = cboInLimite, _
             .mskNrIdadeLimite = mskNrIdadeLimite, _
             .cboinProporcionalInicio = cboinProporcionalInicio, _
             .mskCdVerba = mskCdVerba _
             }
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Eventos dos Componentes..."

    Private Sub cboInLimite_Leave() Handles cboInLimite.Leave
        Controlador.cboInLimite_Leave()
    End Sub

    Private Sub cboinProporcionalInicio_Leave() Handles cboinProporcionalInicio.Leave
        Controlador.cboinProporcionalInicio_Leave()
    End Sub

    ''' <summary>
    ''' The grid's row index passes through unchanged, and the controller decides what the deletion
    ''' does.
    ''' </summary>
    Private Sub grdRegistros_RowDelete(ByVal Row As Integer) Handles grdRegistros.RowDelete
        Controlador.grdRegistros_RowDelete(Row)
    End Sub

    Private Sub mskcdVerba_ButtonClick() Handles mskCdVerba.ButtonClick
        Controlador.mskcdVerba_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

#End Region

#Region "Eventos do Formulário..."

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so any value the controller writes back reaches the caller.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so the controller's answer can be read back by whoever calls this.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

#Region "Eventos do Grid..."

    Private Sub grdRegistros_DblClick() Handles grdRegistros.DblClick
        Controlador.grdRegistros_DblClick()
    End Sub

#End Region ' *** "Eventos do Grid..."

    Private Sub mskCdVerba_Leave() Handles mskCdVerba.Leave
        Controlador.mskCdVerba_Leave()
    End Sub

    Private Sub mskNrIdadeLimite_Leave() Handles mskNrIdadeLimite.Leave
        Controlador.mskNrIdadeLimite_Leave()
    End Sub

#End Region ' *** Eventos do Formulário...

End Class
