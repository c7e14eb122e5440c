' A report form that forwards its checkbox clicks and its button-bar print and clear events to a
' clrRelAlteracaoCadastral controller, keeping no logic itself. The controller is built the first
' time Controlador is read and is reused after that. It receives the form and references to its
' controls, so every handler acts through one shared instance.
Imports SUControls.Enumeracoes
Imports System.Windows.Forms
Imports System.Drawing
Imports VB = Microsoft.VisualBasic


Partial Public Class frmRelAlteracaoCadastral
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrRelAlteracaoCadastral)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the single controller.
    ''' </summary>
    Private glfControlador As clrRelAlteracaoCadastral

#Region "Controles"
    Public ReadOnly Property Controlador() As clrRelAlteracaoCadastral Implements SULibrary.ISUFormControlado(Of clrRelAlteracaoCadastral).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return (glfControlador)
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrRelAlteracaoCadastral Implements SULibrary.ISUFormControlado(Of clrRelAlteracaoCadastral).CriaAssociaControlador
        ' The controller receives the form's live controls, not copies. A control the controller
        ' must drive has to be assigned in this initializer, or the controller cannot reach it.
        Return (New clrRelAlteracaoCadastral(Me) With {.chkAgentes = chkAgentes,
                                           .chkTodos = chkTodos,
                                           .chkAtos = chkAtos,
                                           .chkCargo = chkCargo,
                                           .chkFuncao = chkFuncao,
                                           .cboPeriodo = cboPeriodo,
                                           .sbbButtonBar = sbbButtonBar,
                                           .mskExercicio = mskExercicio
                                           })
    End Function

#End Region

#Region "Eventos de Controles"
    Private Sub chkAgentes_Click() Handles chkAgentes.Click
        Controlador.chkAgentes_Click()
    End Sub

    Private Sub chkAtos_Click() Handles chkAtos.Click
        Controlador.chkAtos_Click()
    End Sub

    Private Sub chkCargo_click() Handles chkCargo.Click
        Controlador.chkCargo_click()
    End Sub

    Private Sub chkFuncao_Click() Handles chkFuncao.Click
        Controlador.chkFuncao_Click()
    End Sub

    Private Sub chkTodos_Click() Handles chkTodos.Click
        Controlador.chkTodos_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' The button bar's custom events reach the controller the same way as the checkbox clicks.
    ''' </summary>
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
