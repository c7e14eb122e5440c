''' <summary>
''' The screen of clrAlvara (in no file until now): the registrations with a permit (RaisFuncionario),
''' laid out as 111's frmTCMGEmpresasAgrupadas with the controller's three columns (registration,
''' contract, name).
''' </summary>
Partial Public Class frmAlvara
    Implements SULibrary.ISUFormControlado(Of clrAlvara)

    ''' <summary>
    ''' Builds the controller on the first read and keeps it in glfControlador, so every handler
    ''' below works with one controller bound to this form. The lower-case controlador in the
    ''' handlers is this same property, because VB ignores case.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrAlvara Implements SULibrary.ISUFormControlado(Of clrAlvara).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Private glfControlador As clrAlvara
    ''' <summary>
    ''' Creates a new controller on each call and does not store it; only Controlador keeps one, so
    ''' a direct call yields a second controller. The With values are assigned after clrAlvara's
    ''' constructor returns, so that constructor cannot see sbbButtonBar or tgrnrCampo yet.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrAlvara Implements SULibrary.ISUFormControlado(Of clrAlvara).CriaAssociaControlador
        Return New clrAlvara(Me) With {.sbbButtonBar = sbbButtonBar, _
                                                      .tgrnrCampo = tgrnrCampo}
    End Function
    Private Sub Form_Load()
        controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        controlador.Form_Paint()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        controlador.tgrnrCampo_ButtonClick()
    End Sub
    Private Sub tgrnrCampo_RowDelete(ByVal Row As System.Int32) Handles tgrnrCampo.RowDelete
        controlador.tgrnrCampo_RowDelete(Row)
    End Sub
    Private Sub tgrnrCampo_RowInsert(ByVal Row As System.Int32) Handles tgrnrCampo.RowInsert
        controlador.tgrnrCampo_RowInsert(Row)
    End Sub
    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        controlador.tgrnrCampo_Click()
    End Sub
    Private Sub tgrnrCampo_Enter() Handles tgrnrCampo.Enter
        controlador.tgrnrCampo_Enter()
    End Sub
    ''' <summary>
    ''' KeyAscii is ByRef, so a value the controller leaves in it goes back to the grid's KeyPress.
    ''' </summary>
    Private Sub tgrnrCampo_KeyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
        controlador.tgrnrCampo_KeyPress(KeyAscii)
    End Sub
    Private Sub tgrnrCampo_Leave() Handles tgrnrCampo.Leave
        controlador.tgrnrCampo_Leave()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.ObjectIsInitializing = False
    End Sub

End Class
