''' <summary>
''' The screen of clrTCSPAgentesPoliticos (in no file until now; written after its sibling frmTORSATECTipoCargo):
''' each event handler below only forwards to the controller, which holds this screen's logic.
''' </summary>
Public Class frmTCSPAgentesPoliticos
    Implements SULibrary.ISUFormControlado(Of clrTCSPAgentesPoliticos)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrTCSPAgentesPoliticos
    ''' <summary>
    ''' The interface is named with Torravo.GP.clrTCSPAgentesPoliticos while the property returns
    ''' clrTCSPAgentesPoliticos; for the Implements to compile, both must be the same type.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrTCSPAgentesPoliticos Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTCSPAgentesPoliticos).Controlador
        Get
            If glfControlador Is Nothing Then
                ' Calls CriaAssociaControlador without parentheses, which VB accepts, and caches
                ' the result for every later read.
                glfControlador = Me.CriaAssociaControlador
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCSPAgentesPoliticos Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTCSPAgentesPoliticos).CriaAssociaControlador
        ' Hands the controller the code and description fields, the bar and the four navigation
        ' buttons; these are set after the constructor returns.
        Return New clrTCSPAgentesPoliticos(Me) With {.cmdAnterior = Me.cmdAnterior,
                                              .mskcd = Me.mskcd,
                                              .txtDs = Me.txtDs,
                                              .sbbButtonBar = Me.sbbButtonBar,
                                              .cmdPrimeiro = Me.cmdPrimeiro,
                                              .cmdProximo = Me.cmdProximo,
                                              .cmdUltimo = Me.cmdUltimo}
    End Function
    ''' <summary>
    ''' Previous, first, next and last each forward their own Click, so moving through records is
    ''' wholly the controller's.
    ''' </summary>
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        Me.Controlador.cmdAnterior_Click()
    End Sub
    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
        Me.Controlador.mskcd_ButtonClick()
    End Sub
    ''' <summary>
    ''' Exclui, Grava and Limpa on the bar each go to their own controller method.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Me.Controlador.cmdPrimeiro_Click()
    End Sub
    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Me.Controlador.cmdProximo_Click()
    End Sub
    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        Me.Controlador.cmdUltimo_Click()
    End Sub
    Private Sub Form_Load() Handles MyBase.Load
        Me.Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint() Handles MyBase.Paint
        Me.Controlador.Form_Paint()
    End Sub
    ''' <summary>
    ''' Cancel and UnloadMode are passed by reference; a Cancel the controller sets goes back to the
    ''' QueryUnload event.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles Me.QueryUnload
        Me.Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub
    ''' <summary>
    ''' The code and the description both forward Leave, so the controller sees each value as focus
    ''' moves on.
    ''' </summary>
    Private Sub mskcd_Leave() Handles mskcd.Leave
        Me.Controlador.mskcd_Leave()
    End Sub
    Private Sub txtDs_Leave() Handles txtDs.Leave
        Me.Controlador.txtDs_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
