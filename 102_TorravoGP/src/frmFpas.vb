' Acts as a thin view for the Fpas screen: each event handler forwards to the same-named method on
' one clrFpas controller, which holds the screen logic. The controller is created on first read of
' Controlador and wired to the code mask box, the description text box, the button bar and the
' four navigation buttons. The path is UI event, then the form handler, then the controller.
Imports SUControls
Imports SULibrary

Public Class frmFpas
    Implements ISUFormControlado(Of clrFpas)

    ''' <summary>
    ''' Holds the single controller instance for this form; only the Controlador getter assigns it.
    ''' </summary>
    Private glfControlador As clrFpas

    Public ReadOnly Property Controlador() As clrFpas Implements ISUFormControlado(Of clrFpas).Controlador
        Get
            ' Lazy creation means the first handler to run, normally Form_Load, builds the
            ' controller, and later reads reuse it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Function CriaAssociaControlador() As clrFpas Implements ISUFormControlado(Of clrFpas).CriaAssociaControlador
        ' The object initializer assigns the control references after the clrFpas constructor
        ' returns, so the constructor sees only the form. Any control field still Nothing at this
        ' moment reaches the controller as Nothing.
        Return New clrFpas(Me) With {
            .mskcdfpas = mskcdfpas,
            .txtdsfpas = txtdsfpas,
            .sbbButtonBar = sbbButtonBar,
            .cmdFpasAnterior = cmdFpasAnterior,
            .cmdPrimeirofpas = cmdPrimeirofpas,
            .cmdProximoFpas = cmdProximoFpas,
            .cmdUltimoFpas = cmdUltimoFpas
        }
    End Function

    Private Sub MskCdFpas_ButtonClick() Handles mskcdfpas.ButtonClick
        Controlador.MskCdFpas_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub cmdFpasAnterior_Click() Handles cmdFpasAnterior.Click
        Controlador.cmdFpasAnterior_Click()
    End Sub

    ''' <summary>
    ''' Passes the mouse-down arguments to the controller unchanged; the other navigation buttons
    ''' follow the same pattern.
    ''' </summary>
    Private Sub cmdFpasAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdFpasAnterior.MouseDown
        Controlador.cmdFpasAnterior_MouseDown(Button, Shift, x, Y)
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeirofpas_Click() Handles cmdPrimeirofpas.Click
        Controlador.cmdPrimeirofpas_Click()
    End Sub

    Private Sub cmdPrimeirofpas_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeirofpas.MouseDown
        Controlador.cmdPrimeirofpas_MouseDown(Button, Shift, x, Y)
    End Sub

    Private Sub cmdProximoFpas_Click() Handles cmdProximoFpas.Click
        Controlador.cmdProximoFpas_Click()
    End Sub

    Private Sub cmdProximoFpas_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximoFpas.MouseDown
        Controlador.cmdProximoFpas_MouseDown(Button, Shift, x, Y)
    End Sub

    Private Sub cmdUltimoFpas_Click() Handles cmdUltimoFpas.Click
        Controlador.cmdUltimoFpas_Click()
    End Sub

    Private Sub cmdUltimoFpas_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimoFpas.MouseDown
        Controlador.cmdUltimoFpas_MouseDown(Button, Shift, x, Y)
    End Sub

    ''' <summary>
    ''' Usually the first read of Controlador, so this is where the controller gets created and
    ''' wired.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub MskCdFpas_Leave() Handles mskcdfpas.Leave
        Controlador.MskCdFpas_Leave()
    End Sub

    Private Sub TxtDsFpas_Leave() Handles txtdsfpas.Leave
        Controlador.TxtDsFpas_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Call InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
