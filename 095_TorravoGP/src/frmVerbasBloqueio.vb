' Routes every event the form handles to a clrVerbasBloqueio controller that it creates lazily.
' The Controlador property builds the controller through CriaAssociaControlador on first access
' and keeps it in glfControlador, so whichever handler fires first triggers creation. The new
' controller receives the form itself, then the button bar and both lists. Each handler passes its
' arguments unchanged, by reference, to the controller method of the same name.
Partial Public Class frmVerbasBloqueio
    Implements SULibrary.ISUFormControlado(Of clrVerbasBloqueio)


    ''' <summary>
    ''' Nothing until Controlador is first read; afterwards every handler reuses this one instance.
    ''' </summary>
    Private glfControlador As clrVerbasBloqueio                                'Ponteiro para a Classe que Controla o Form

#Region " Implementacao da Interface "

    ''' <summary>
    ''' Checks for Nothing on each read, so creation happens once per form instance; nothing here
    ''' resets the field.
    ''' </summary>
    ReadOnly Property Controlador() As clrVerbasBloqueio Implements SULibrary.ISUFormControlado(Of clrVerbasBloqueio).Controlador
        Get
            If glfControlador Is Nothing Then
                'Aqui é que é criada a Instancia da Classe Controladora
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds the controller with the form, then hands it the three controls. Calling this directly
    ''' returns a separate controller that is not stored in glfControlador, so the handlers would
    ''' not use it.
    ''' </summary>
    Function CriaAssociaControlador() As clrVerbasBloqueio Implements SULibrary.ISUFormControlado(Of clrVerbasBloqueio).CriaAssociaControlador
        Dim llfControlador As New clrVerbasBloqueio(Me)                        'Instancio a Classe que Controla o Form
        'este comando determina que todos os eventos que ela gerencia, passam primeiro pelo form e depois
        ' é que esse form passa para a classe
        llfControlador.sbbButtonBar = Me.sbbButtonBar
        ' These assignments run after the clrVerbasBloqueio constructor returns, so the controller
        ' holds the controls only once this method finishes.
        llfControlador.lstProcesso = Me.lstProcesso
        llfControlador.lstTipoProcesso = Me.lstTipoProcesso
        Return llfControlador                                              'retorno o objeto criado para a instancia de teste de Null
    End Function

    ''' <summary>
    ''' Button bar events carry no arguments and go straight to the matching controller method.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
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

#End Region

    ''' <summary>
    ''' If no other event has reached Controlador yet, this call creates the controller before its
    ''' Form_Load runs.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub lstProcesso_Click() Handles lstProcesso.Click
        Controlador.lstProcesso_Click()
    End Sub

    Private Sub lstProcesso_DblClick() Handles lstProcesso.DblClick
        Controlador.lstProcesso_DblClick()
    End Sub

    ''' <summary>
    ''' Arguments are ByRef here and in the call, so a value the controller changes is written back
    ''' to the event's own variables.
    ''' </summary>
    Private Sub lstProcesso_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.DragDrop
        Controlador.lstProcesso_DragDrop(Source, x, Y)
    End Sub

    Private Sub lstProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstProcesso.KeyUp
        Controlador.lstProcesso_KeyUp(KeyCode, Shift)
    End Sub

    Private Sub lstProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.MouseDown
        Controlador.lstProcesso_MouseDown(Button, Shift, x, Y)
    End Sub

    Private Sub lstProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.MouseMove
        Controlador.lstProcesso_MouseMove(Button, Shift, x, Y)
    End Sub

    Private Sub lstProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.MouseUp
        Controlador.lstProcesso_MouseUp(Button, Shift, x, Y)
    End Sub

    ''' <summary>
    ''' The lstTipoProcesso handlers mirror the lstProcesso ones, forwarding to separately named
    ''' controller methods with the same argument shapes.
    ''' </summary>
    Private Sub lstTipoProcesso_Click() Handles lstTipoProcesso.Click
        Controlador.lstTipoProcesso_Click()
    End Sub

    Private Sub lstTipoProcesso_DblClick() Handles lstTipoProcesso.DblClick
        Controlador.lstTipoProcesso_DblClick()
    End Sub

    Private Sub lstTipoProcesso_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.DragDrop
        Controlador.lstTipoProcesso_DragDrop(Source, x, Y)
    End Sub

    Private Sub lstTipoProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstTipoProcesso.KeyUp
        Controlador.lstTipoProcesso_KeyUp(KeyCode, Shift)
    End Sub

    Private Sub lstTipoProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.MouseDown
        Controlador.lstTipoProcesso_MouseDown(Button, Shift, x, Y)
    End Sub

    Private Sub lstTipoProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.MouseMove
        Controlador.lstTipoProcesso_MouseMove(Button, Shift, x, Y)
    End Sub

    ''' <summary>
    ''' Like the other mouse handlers, passes button, shift state and coordinates in the order the
    ''' event supplies them.
    ''' </summary>
    Private Sub lstTipoProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.MouseUp
        Controlador.lstTipoProcesso_MouseUp(Button, Shift, x, Y)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
