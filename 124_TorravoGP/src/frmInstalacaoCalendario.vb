' A window built on frmBase that holds no logic of its own: every handler below passes straight to
' a clrInstalacaoCalendario controller, reached through the Controlador property. The controller
' is made on first access and that one instance is kept for the rest of the form's life. When it
' is created it receives the form itself plus references to the combo boxes, check boxes, button
' bar, labels, frames and masked fields, so it reads and changes those controls directly. A
' control the controller has to work with must therefore be added to the initializer in
' CriaAssociaControlador.
Imports SULibrary
Public Class frmInstalacaoCalendario
    Inherits frmBase
    Implements ISUFormControlado(Of clrInstalacaoCalendario)

    ''' <summary>
    ''' Cached controller; Nothing until Controlador is first read, then set once and reused by
    ''' every handler.
    ''' </summary>
    Private glfControlador As clrInstalacaoCalendario

    Public Overloads ReadOnly Property Controlador As clrInstalacaoCalendario Implements ISUFormControlado(Of clrInstalacaoCalendario).Controlador
        Get
            ' Lazy creation: whichever event or caller first reads the property builds the
            ' controller, so later handlers all reach the same instance and the same control
            ' references.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller on every call and does not store it; only the Controlador getter
    ''' caches the result, so calling this directly gives a second, separate controller.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrInstalacaoCalendario Implements ISUFormControlado(Of clrInstalacaoCalendario).CriaAssociaControlador
        ' The object initializer assigns the form's control references to matching members of the
        ' controller after its constructor runs with the form as argument; a control left out here
        ' is not passed to the controller from this form.
        Return New clrInstalacaoCalendario(Me) With {.cbocdSituacao = Me.cbocdSituacao, _
                                                     .cbostCalendario = Me.cbostCalendario, _
                                                     .chkinContaAte31 = Me.chkinContaAte31, _
                                                     .chkinContaFevAte30 = Me.chkinContaFevAte30, _
                                                     .sbbButtonBar = Me.sbbButtonBar, _
                                                     .Label1 = Me.Label1, _
                                                     .Label3 = Me.Label3, _
                                                     .lblCategoria = Me.lblCategoria, _
                                                     .fraVerba_000 = Me.fraVerba_000, _
                                                     .fraVerba_001 = Me.fraVerba_001, _
                                                     .fraVerba_002 = Me.fraVerba_002, _
                                                     .fraVerba_003 = Me.fraVerba_003, _
                                                     .mskcdVerba_000 = Me.mskcdVerba_000, _
                                                     .mskcdVerba_001 = Me.mskcdVerba_001, _
                                                     .mskcdVerba_002 = Me.mskcdVerba_002, _
                                                     .mskcdVerba_003 = Me.mskcdVerba_003 _
                                                     }
    End Function

#Region "Handles do Controlador"
    ''' <summary>
    ''' Each handler forwards with no arguments; the controller works from the control references it
    ''' was given, not from the event's sender or event data.
    ''' </summary>
    Private Sub cbocdSituacao_Click() Handles cbocdSituacao.Click
        Controlador.cbocdSituacao_Click()
    End Sub

    Private Sub cbocdSituacao_Leave() Handles cbocdSituacao.Leave
        Controlador.cbocdSituacao_Leave()
    End Sub

    Private Sub cbostCalendario_Click() Handles cbostCalendario.Click
        Controlador.cbostCalendario_Click()
    End Sub

    Private Sub cbostCalendario_Leave() Handles cbostCalendario.Leave
        Controlador.cbostCalendario_Leave()
    End Sub

    Private Sub chkinContaAte31_Leave() Handles chkinContaAte31.Leave
        Controlador.chkinContaAte31_Leave()
    End Sub

    Private Sub chkinContaFevAte30_Leave() Handles chkinContaFevAte30.Leave
        Controlador.chkinContaFevAte30_Leave()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdVerba_000_ButtonClick() Handles mskcdVerba_000.ButtonClick
        Controlador.mskcdVerba_000_ButtonClick()
    End Sub

    Private Sub mskcdVerba_001_ButtonClick() Handles mskcdVerba_001.ButtonClick
        Controlador.mskcdVerba_001_ButtonClick()
    End Sub

    Private Sub mskcdVerba_002_ButtonClick() Handles mskcdVerba_002.ButtonClick
        Controlador.mskcdVerba_002_ButtonClick()
    End Sub

    Private Sub mskcdVerba_003_ButtonClick() Handles mskcdVerba_003.ButtonClick
        Controlador.mskcdVerba_003_ButtonClick()
    End Sub

    Private Sub mskcdVerba_000_Leave() Handles mskcdVerba_000.Leave
        Controlador.mskCdVerba_000_Leave()
    End Sub

    Private Sub mskcdVerba_001_Leave() Handles mskcdVerba_001.Leave
        Controlador.mskCdVerba_001_Leave()
    End Sub

    Private Sub mskcdVerba_002_Leave() Handles mskcdVerba_002.Leave
        Controlador.mskCdVerba_002_Leave()
    End Sub

    Private Sub mskcdVerba_003_Leave() Handles mskcdVerba_003.Leave
        Controlador.mskCdVerba_003_Leave()
    End Sub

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

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller assigns to it reaches the code that raised
    ''' the unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
#End Region

End Class
