' Routes every user action on this form to a separate controller object, keeping no screen logic
' in the form itself. The controller is built on first use and receives the form plus five of its
' controls: the organogram, functional-indicator and user fields, the button bar and the lotação
' grid. Each event handler only forwards its call, so behaviour changes belong in the controller.
Imports SULibrary

Partial Class frmPermissaoLotacaoIndicadorFuncional
    Implements ISUFormControlado(Of clrPermissaoLotacaoIndicadorFuncional)

    ''' <summary>
    ''' Stays Nothing until the Controlador property is first read, then holds the one controller
    ''' shared by all handlers.
    ''' </summary>
    Private glfControlador As clrPermissaoLotacaoIndicadorFuncional

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador() As clrPermissaoLotacaoIndicadorFuncional Implements ISUFormControlado(Of clrPermissaoLotacaoIndicadorFuncional).Controlador
        Get
            ' Lazy creation means the first handled event builds the controller; later events
            ' reuse the same instance.
            If (Me.glfControlador Is Nothing) Then
                Me.glfControlador = Me.CriaAssociaControlador()
            End If
            Return Me.glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrPermissaoLotacaoIndicadorFuncional Implements ISUFormControlado(Of clrPermissaoLotacaoIndicadorFuncional).CriaAssociaControlador
        ' The With block copies the current control references, so if this ran before the controls
        ' existed, the controller would hold Nothing for them.
        Return New clrPermissaoLotacaoIndicadorFuncional(Me) With {.mskcdOrganograma = Me.mskcdOrganograma, .mskIndicadorFuncional = Me.mskIndicadorFuncional, .mskCdUsuario = Me.mskCdUsuario, .sbbButtonBar = Me.sbbButtonBar, .trgLotacao = Me.trgLotacao}
    End Function

    Private Sub mskcdOrganograma_ButtonClick() Handles mskcdOrganograma.ButtonClick
        Controlador.mskcdOrganograma_ButtonClick()
    End Sub

    Private Sub mskcdOrganograma_Leave() Handles mskcdOrganograma.Leave
        Controlador.mskcdOrganograma_Leave()
    End Sub

    Private Sub mskCdUsuario_ButtonClick() Handles mskCdUsuario.ButtonClick
        Controlador.mskCdUsuario_ButtonClick()
    End Sub

    Private Sub mskIndicadorFuncional_ButtonClick() Handles mskIndicadorFuncional.ButtonClick
        Controlador.mskIndicadorFuncional_ButtonClick()
    End Sub

    Private Sub mskIndicadorFuncional_Leave() Handles mskIndicadorFuncional.Leave
        Controlador.mskIndicadorFuncional_Leave()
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

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskCdUsuario_Leave() Handles mskCdUsuario.Leave
        Controlador.mskCdUsuario_Leave()
    End Sub

    Private Sub trgLotacao_CellChange() Handles trgLotacao.CellChange
        Controlador.trgLotacao_CellChange()
    End Sub

    Private Sub TrgLotacao_click() Handles trgLotacao.Click
        Controlador.TrgLotacao_click()
    End Sub

    Private Sub trgLotacao_ButtonClick() Handles trgLotacao.ButtonClick
        Controlador.trgLotacao_ButtonClick()
    End Sub

    Private Sub TrgLotacao_DblClick() Handles trgLotacao.DblClick
        Controlador.TrgLotacao_DblClick()
    End Sub

    Private Sub trgLotacao_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgLotacao.FetchToolTip
        ' Value is ByRef and passed straight on, so tooltip text the controller assigns, if its
        ' parameter is ByRef too, returns to the grid.
        Controlador.trgLotacao_FetchToolTip(Row, col, ColumnText, Value)
    End Sub

End Class
