' Each user event on this form is handed to a single controller object, which keeps the logic and
' acts on the form's controls. The Controlador property creates that controller on first use and
' caches it, so every handler below shares one instance and its state. Controls are attached to
' the controller when it is created.
Imports SULibrary

Partial Public Class frmCargaInicial
    Implements ISUFormControlado(Of clrCargaInicial)

    ''' <summary>
    ''' Nothing until the Controlador property is first read; then holds the one controller for the
    ''' form's lifetime.
    ''' </summary>
    Private glfControlador As clrCargaInicial

    Public ReadOnly Property Controlador As clrCargaInicial Implements ISUFormControlado(Of clrCargaInicial).Controlador
        Get
            ' Lazy creation means whichever event fires first builds the controller, and later
            ' events reuse it.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrCargaInicial Implements ISUFormControlado(Of clrCargaInicial).CriaAssociaControlador
        ' The object initializer assigns the control references after the constructor runs, so the
        ' constructor itself sees these fields unset.
        Return New clrCargaInicial(Me) With {.txtNmArquivo = Me.txtNmArquivo, _
                                             .optImporta = Me.optImporta, _
                                             .optExporta = Me.optExporta, _
                                             .pnlAviso = Me.pnlAviso, _
                                             .cmdCancelaProcesso = Me.cmdCancelaProcesso, _
                                             .cmdAchaArquivo = Me.cmdAchaArquivo, _
                                             .sbbButtonBar = Me.sbbButtonBar}
    End Function

    Private Sub txtNmArquivo_ButtonClick() Handles txtNmArquivo.ButtonClick
        Me.Controlador.txtNmArquivo_ButtonClick()
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Me.Controlador.cmdCancelaProcesso_Click()
    End Sub

    ''' <summary>
    ''' The ByRef arguments are passed on as they are, so any change the controller makes to them
    ''' reaches this handler's caller.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Me.Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles Me.Load
        ' Load is forwarded like every other event; no handler here does work of its own.
        Me.Controlador.Form_Load()
    End Sub

    Private Sub optExporta_Click() Handles optExporta.Click
        Me.Controlador.optExporta_Click()
    End Sub

    Private Sub optImporta_Click() Handles optImporta.Click
        Me.Controlador.optImporta_Click()
    End Sub

    Private Sub txtNmArquivo_Leave() Handles txtNmArquivo.Leave
        Me.Controlador.txtNmArquivo_Leave()
    End Sub

End Class
