''' <summary>
''' Wires a parameter-consultation form to a controller object, to which it hands its controls and
''' forwards almost every event. The controller is created on first access to Controlador, so any
''' handler can be the first to use it. The form does only a few things itself: it centres and
''' colours the notice panel on load, and it starts or ends manual drags on the two list boxes.
''' Drags start in MouseMove only while the controller's locBotao1 flag is true, so the drag
''' behaviour depends on state the controller keeps.
''' </summary>
Public Class frmParametrizacaoConsulta

    Implements SULibrary.ISUFormControlado(Of clrParametrizacaoConsulta)

    ''' <summary>
    ''' Holds the single controller for this form; it stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrParametrizacaoConsulta

    Public ReadOnly Property Controlador() As clrParametrizacaoConsulta Implements SULibrary.ISUFormControlado(Of clrParametrizacaoConsulta).Controlador
        Get
            ' Lazy creation: the first handler to run builds the controller, and every later
            ' access returns that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As Torravo.GP.clrParametrizacaoConsulta Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrParametrizacaoConsulta).CriaAssociaControlador
        ' The object initializer assigns these control references after the constructor returns,
        ' so the constructor sees only the form. The controller can reach only the controls listed
        ' here, so a new control must be added to this list.
        Return New Torravo.GP.clrParametrizacaoConsulta(Me) With {.sbbButtonBar = sbbButtonBar, .mskCdTabela = mskCdTabela, .lbldsTabela = lbldsTabela, .lstProcesso = lstProcesso, .cmdPrimeiroTipoProcesso = cmdPrimeiroTipoProcesso, .cmdProximoTipoProcesso = cmdProximoTipoProcesso, .cmdTipoProcessoAnterior = cmdTipoProcessoAnterior, .cmdUltimoTipoProcesso = cmdUltimoTipoProcesso, .lstTipoProcesso = lstTipoProcesso, .lblPnlAviso = lblPnlAviso, .pnlAviso = pnlAviso}
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region " Controles "

    ''' <summary>
    ''' The remaining handlers only delegate, so the behaviour of each event lives in the
    ''' controller's method of the same name.
    ''' </summary>
    Private Sub mskCdTabela_ButtonClick() Handles mskCdTabela.ButtonClick
        Controlador.mskCdTabela_ButtonClick()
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

    Private Sub cmdPrimeiroTipoProcesso_Click() Handles cmdPrimeiroTipoProcesso.Click
        Controlador.cmdPrimeiroTipoProcesso_Click()
    End Sub

    Private Sub cmdProximoTipoProcesso_Click() Handles cmdProximoTipoProcesso.Click
        Controlador.cmdProximoTipoProcesso_Click()
    End Sub

    Private Sub cmdTipoProcessoAnterior_Click() Handles cmdTipoProcessoAnterior.Click
        Controlador.cmdTipoProcessoAnterior_Click()
    End Sub

    Private Sub cmdUltimoTipoProcesso_Click() Handles cmdUltimoTipoProcesso.Click
        Controlador.cmdUltimoTipoProcesso_Click()
    End Sub

    ''' <summary>
    ''' Centres the notice panel before the controller's load logic runs. For example, a form height
    ''' of 600 and a panel height of 100 give Top = (600 - 100) / 2 = 250.
    ''' </summary>
    Private Sub Form_Load()
        Me.pnlAviso.Top = (Me.Height - Me.pnlAviso.Height) / 2
        Me.pnlAviso.Left = (Me.Width - Me.pnlAviso.Width) / 2
        ' Converts an OLE-format colour value to a .NET Color for the panel background.
        Me.pnlAviso.BackColor = VBLibrary.VB6Support.FromOleColor6(&H80FFFF)
        Me.pnlAviso.ForeColor = Color.Blue
        Controlador.Form_Load()
    End Sub

    Private Sub lstProcesso_Click() Handles lstProcesso.Click
        ' In the VB6 Drag convention, 1 begins and 2 ends a manual drag. Ending any pending drag
        ' here keeps a plain click from leaving the list in drag mode.
        Me.lstProcesso.Drag((2))
        Controlador.lstProcesso_Click()
    End Sub

    Private Sub lstProcesso_DblClick() Handles lstProcesso.DblClick
        Controlador.lstProcesso_DblClick()
    End Sub

    Private Sub lstProcesso_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.DragDrop
        ' Ends the drag before the controller handles the drop, so the drop is processed only
        ' once.
        Me.lstProcesso.Drag((2))
        Controlador.lstProcesso_DragDrop(Source, x, Y)
    End Sub

    Private Sub lstProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstProcesso.KeyUp
        Controlador.lstProcesso_KeyUp(KeyCode, Shift)
    End Sub

    Private Sub lstProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.MouseDown
        Controlador.lstProcesso_MouseDown(Button, Shift, x, Y)
    End Sub

    Private Sub lstProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.MouseMove
        Try
            ' A drag starts only while the controller reports locBotao1 as true. Any exception is
            ' passed with Err to supTrataErro instead of propagating from the mouse event.
            If Controlador.locBotao1 Then
                Me.lstProcesso.Drag((1))
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lstProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.MouseUp
        ' Releasing the mouse ends any drag that MouseMove started before the controller handles
        ' the release.
        Me.lstProcesso.Drag((2))
        Controlador.lstProcesso_MouseUp(Button, Shift, x, Y)
    End Sub

    Private Sub lstTipoProcesso_Click() Handles lstTipoProcesso.Click
        ' A click on lstTipoProcesso ends a drag on lstProcesso, the other list, before
        ' delegating.
        Me.lstProcesso.Drag((2))
        Controlador.lstTipoProcesso_Click()
    End Sub

    Private Sub lstTipoProcesso_DblClick() Handles lstTipoProcesso.DblClick
        Controlador.lstTipoProcesso_DblClick()
    End Sub

    Private Sub lstTipoProcesso_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.DragDrop
        Me.lstProcesso.Drag((2))
        Controlador.lstTipoProcesso_DragDrop(Source, x, Y)
    End Sub

    Private Sub lstTipoProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstTipoProcesso.KeyUp
        Controlador.lstTipoProcesso_KeyUp(KeyCode, Shift)
    End Sub

    Private Sub lstTipoProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.MouseDown
        Controlador.lstTipoProcesso_MouseDown(Button, Shift, x, Y)
    End Sub

    Private Sub lstTipoProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.MouseMove
        Try
            ' This applies the same locBotao1 gate as lstProcesso, so both lists start drags under
            ' the same controller state.
            If Controlador.locBotao1 Then
                Me.lstTipoProcesso.Drag((1))
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lstTipoProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.MouseUp
        ' This list ends its own drag on release, mirroring lstProcesso_MouseUp.
        Me.lstTipoProcesso.Drag((2))
        Controlador.lstTipoProcesso_MouseUp(Button, Shift, x, Y)
    End Sub

    Private Sub mskCdTabela_Enter() Handles mskCdTabela.Enter
        Controlador.mskCdTabela_Enter()
    End Sub

    Private Sub mskCdTabela_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdTabela.KeyDown
        ' KeyCode and Shift are passed ByRef, so changes the controller makes to them reach back
        ' to this handler's caller.
        Controlador.mskCdTabela_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskCdTabela_Leave() Handles mskCdTabela.Leave
        Controlador.mskCdTabela_Leave()
    End Sub

#End Region

End Class
