' Turns the form into a thin shell: each event it handles is forwarded to a controller that holds
' the screen's logic. The controller is built on first use of the Controlador property and is
' given references to the form's input, status and button controls. Every later event goes to that
' same cached instance. The controls must already exist when the property is first read, or the
' controller receives empty references.
Imports SULibrary

Public Class frmTORSATECGera
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTORSATECGera)

    ''' <summary>
    ''' Cached controller. It stays empty until Controlador is first read, and only that property
    ''' assigns it.
    ''' </summary>
    Private glfControlador As clrTORSATECGera

    Public ReadOnly Property Controlador() As clrTORSATECGera Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTORSATECGera).Controlador
        Get
            ' Lazy creation means any state the controller keeps survives from one event to the
            ' next.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTORSATECGera Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTORSATECGera).CriaAssociaControlador
        ' The object initializer copies whichever control references the fields hold at this
        ' moment. A control swapped in later would not be seen by the controller.
        Return New clrTORSATECGera(Me) With {.txtNMArquivo = txtNMArquivo,
                                         .mskCdUG = mskCdUG,
                                         .lblCdUG = lblCdUG,
                                         .cmd = cmd,
                                         .sbbButtonBar = sbbButtonBar,
                                         .cmdCancelaProcesso = cmdCancelaProcesso,
                                         .Frame3D2 = Frame3D2,
                                         .pnlAviso = pnlAviso,
                                         .mskdtCompetencia = mskdtCompetencia,
                                         .mskdtCompetenciaAte = mskdtCompetenciaAte}
    End Function

    Private Sub mskcdUG_ButtonClick() Handles mskCdUG.ButtonClick
        Controlador.mskcdUG_ButtonClick()
    End Sub

    Private Sub mskcdUG_Leave() Handles mskCdUG.Leave
        Controlador.mskcdUG_Leave()
    End Sub


    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
        Controlador.txtNMArquivo_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub


    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef here, but the caller sees a change only if the controller also takes it by
    ''' reference.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub txtnmArquivo_Enter() Handles txtNMArquivo.Enter
        Controlador.txtnmArquivo_Enter()
    End Sub

    ''' <summary>
    ''' The same ByRef rule decides whether the controller can change or suppress the typed key.
    ''' </summary>
    Private Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivo.KeyPress
        Controlador.txtNMArquivo_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave
        Controlador.txtNMArquivo_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
