' Form whose logic lives in a controller object that is created lazily and wired to the form's
' controls. Event handlers forward button-bar, cancel-button and load events to same-named
' controller methods. The drive picker is handled here: it points the directory list at the chosen
' drive and reports errors.
Partial Public Class frmTCMGGeraArquivos

    Private glfControlador As clrTCMGGeraArquivos

#Region "Rotinas"
    Public ReadOnly Property Controlador() As clrTCMGGeraArquivos Implements SULibrary.ISUFormControlado(Of clrTCMGGeraArquivos).Controlador
        Get
            ' The controller is created and wired on first access, so any handler can be the first
            ' to use it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCMGGeraArquivos Implements SULibrary.ISUFormControlado(Of clrTCMGGeraArquivos).CriaAssociaControlador
        ' The controller gets the form plus references to its controls, so its methods can read
        ' and change this form's inputs directly.
        Dim loControlador As New clrTCMGGeraArquivos(Me)
        With loControlador
            .sbbButtonBar = sbbButtonBar
            .Frame3D1 = Frame3D1
            .Frame3D2 = Frame3D2
            .cmdCancelaProcesso = cmdCancelaProcesso
            .mskdtCompetencia = mskdtCompetencia
            .pnlAviso = pnlAviso

            .DriveArquivo = DriveArquivo
            .DirArquivo = DirArquivo
            .mskdtCompetenciaAte = mskdtCompetenciaAte
        End With
        Return loControlador
    End Function

    Private Sub DriveArquivo_Change() Handles DriveArquivo.Change
        On Error GoTo TrataErro
        DirArquivo.Path = DriveArquivo.Drive

        Exit Sub
TrataErro:
        Select Case Err.Number
            ' Run-time error 68 means the device is unavailable, so the drive list falls back to
            ' its first entry instead of staying on the bad drive.
            Case 68
                supSMsgBox("Unidade não está disponível!", vbExclamation + vbOKOnly)
                DriveArquivo.Drive = DriveArquivo.List(0)
            Case Else
                supSMsgBox(Err.Description, vbExclamation + vbOKOnly)
                ' Any other error is shown, and execution continues after the failed path
                ' assignment.
                Resume Next
        End Select
    End Sub

    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
    End Sub


    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub


    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
