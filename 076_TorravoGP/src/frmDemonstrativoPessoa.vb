' The form passes its load, button-bar and option-entry events to a controller object, which does
' the actual work. The controller is created on first access and is given references to the form's
' button bar, contract option buttons, the all option and the alphabetical check box, so every
' handler uses that one instance.
Imports SULibrary.Rotinas
Imports VBLibrary
Imports VBLibrary.Strings

Partial Public Class frmDemonstrativoPessoa
	Implements SULibrary.ISUFormControlado(Of clrDemonstrativoPessoa)

    Private glfControlador As clrDemonstrativoPessoa
    Public ReadOnly Property Controlador() As clrDemonstrativoPessoa Implements SULibrary.ISUFormControlado(Of clrDemonstrativoPessoa).Controlador
        Get
            ' The first handler to read Controlador creates it, whichever event fires first, and
            ' later reads return the same object.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrDemonstrativoPessoa Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrDemonstrativoPessoa).CriaAssociaControlador
        ' The controls are assigned after the constructor runs, so the constructor itself gets
        ' only the form.
        Return New clrDemonstrativoPessoa(Me) With {.sbbButtonBar = Me.sbbButtonBar, .optSemContrato = Me.optSemContrato, .optComContrato = Me.optComContrato, .optDoisContratos = Me.optDoisContratos, .chkAlfabetica = Me.chkAlfabetica, .optTodos = Me.optTodos}
    End Function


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


    Private Sub optComContrato_Enter() Handles optComContrato.Enter
        Controlador.optComContrato_Enter()
    End Sub

    Private Sub optDoisContratos_Enter() Handles optDoisContratos.Enter
        Controlador.optDoisContratos_Enter()
    End Sub

    Private Sub optSemContrato_Enter() Handles optSemContrato.Enter
        Controlador.optSemContrato_Enter()
    End Sub

    Private Sub optTodos_Enter() Handles optTodos.Enter
        Controlador.optTodos_Enter()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        ' The override sets ObjectIsInitializing while the designer setup runs, then clears it.
        Me.InitializeComponents()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()

        Me.ObjectIsInitializing = False
    End Sub
End Class
