' Forwards each form and control event shown here to a controller of type
' clrParametrosComprovanteWEB, which holds the screen's logic. The controller is created lazily on
' the first read of Controlador and cached in glfControlador, so whichever handler fires first
' builds it. When it is created, it receives the form and references to the button bar, both grids
' and the tab control. ByRef arguments are passed straight through, so the controller's changes to
' them reach the caller.
Partial Public Class frmParametrosComprovanteWEB
    Implements SULibrary.ISUFormControlado(Of clrParametrosComprovanteWEB)

    Private glfControlador As clrParametrosComprovanteWEB

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador As clrParametrosComprovanteWEB Implements SULibrary.ISUFormControlado(Of clrParametrosComprovanteWEB).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrParametrosComprovanteWEB Implements SULibrary.ISUFormControlado(Of clrParametrosComprovanteWEB).CriaAssociaControlador
        ' Each call builds a new controller, so code should read Controlador to reuse the cached
        ' instance.
        Dim lobjControlador As New clrParametrosComprovanteWEB(Me)

        With lobjControlador
            .sbbButtonBar = sbbButtonBar
            .trgParamCCIntranet = trgParamCCIntranet
            .trgExclusao = trgExclusao
            .SSTabComprovante = SSTabComprovante
        End With

        Return lobjControlador
    End Function

    ''' <summary>
    ''' Cancel is ByRef, so the controller can set it and the caller sees the new value.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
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

    Private Sub Form_KeyPress(ByRef KeyAscii As Short)
        Controlador.Form_KeyPress(KeyAscii)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Leave() Handles sbbButtonBar.Leave
        Controlador.sbbButtonBar_Leave()
    End Sub

    Private Sub SSTabComprovante_Click(ByRef PreviousTab As Short) Handles SSTabComprovante.Click
        Controlador.SSTabComprovante_Click(PreviousTab)
    End Sub

    Private Sub trgExclusao_CellChange() Handles trgExclusao.CellChange
        Controlador.trgExclusao_CellChange()
    End Sub

    Private Sub trgExclusao_Enter() Handles trgExclusao.Enter
        Controlador.trgExclusao_Enter()
    End Sub

    Private Sub trgParamCCIntranet_CellChange() Handles trgParamCCIntranet.CellChange
        Controlador.trgParamCCIntranet_CellChange()
    End Sub

    Private Sub trgParamCCIntranet_Enter() Handles trgParamCCIntranet.Enter
        Controlador.trgParamCCIntranet_Enter()
    End Sub

    ''' <summary>
    ''' Both arguments are ByRef, so the controller can change the target tab or cancel the switch.
    ''' </summary>
    Private Sub SSTabComprovante_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTabComprovante.Changing
        Controlador.SSTabComprovante_Changing(NextTab, Cancel)
    End Sub
End Class
