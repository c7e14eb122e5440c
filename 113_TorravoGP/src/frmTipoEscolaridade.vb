' A form that holds no behaviour of its own: each event from its code field, navigation buttons,
' button bar and trgCargo grid is passed to one clrTipoEscolaridade controller. The controller is
' built the first time Controlador is read, from the form and references to its controls. Each
' handler reaches it through that property, so whichever event fires first creates it.
Partial Public Class frmTipoEscolaridade
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTipoEscolaridade)

    ''' <summary>
    ''' Cached controller; it stays Nothing until Controlador is first read and is then reused by
    ''' every later read.
    ''' </summary>
    Private glfControlador As clrTipoEscolaridade

    Public ReadOnly Property Controlador() As clrTipoEscolaridade Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTipoEscolaridade).Controlador
        Get
            ' Building the controller only once lets all handlers share one instance and whatever
            ' state it keeps between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTipoEscolaridade Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTipoEscolaridade).CriaAssociaControlador
        ' The object initializer assigns the control references after the constructor has run, so
        ' that constructor sees only the form. A control the controller needs must also be added
        ' to this list.
        Return New clrTipoEscolaridade(Me) With _
                                {.mskCdTipoEscolaridade = Me.mskCdTipoEscolaridade, .mskNmTipoEscolaridade = Me.mskNmTipoEscolaridade, _
                                 .cmdEscolaridadePrimeiro = Me.cmdEscolaridadePrimeiro, _
                                 .cmdEscolaridadeAnterior = Me.cmdEscolaridadeAnterior, _
                                 .cmdEscolaridadeProximo = Me.cmdEscolaridadeProximo, _
                                 .cmdEscolaridadeUltimo = Me.cmdEscolaridadeUltimo, _
                                 .sbbButtonBar = Me.sbbButtonBar, .trgCargo = Me.trgCargo}
    End Function

    Private Sub mskCdTipoEscolaridade_ButtonClick() Handles mskCdTipoEscolaridade.ButtonClick
        Controlador.mskCdTipoEscolaridade_ButtonClick()
    End Sub

    Private Sub mskCdTipoEscolaridade_Leave() Handles mskCdTipoEscolaridade.Leave
        Controlador.mskCdTipoEscolaridade_Leave()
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

    ''' <summary>
    ''' Load goes through the same property as the other handlers and gets no special setup here.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub cmdEscolaridadeAnterior_Click() Handles cmdEscolaridadeAnterior.Click
        Controlador.cmdEscolaridadeAnterior_Click()
    End Sub

    Private Sub cmdEscolaridadePrimeiro_Click() Handles cmdEscolaridadePrimeiro.Click
        Controlador.cmdEscolaridadePrimeiro_Click()
    End Sub

    Private Sub cmdEscolaridadeProximo_Click() Handles cmdEscolaridadeProximo.Click
        Controlador.cmdEscolaridadeProximo_Click()
    End Sub

    Private Sub cmdEscolaridadeUltimo_Click() Handles cmdEscolaridadeUltimo.Click
        Controlador.cmdEscolaridadeUltimo_Click()
    End Sub

    Private Sub trgCargo_ButtonClick() Handles trgCargo.ButtonClick
        Controlador.trgCargo_ButtonClick()
    End Sub

    ''' <summary>
    ''' The grid's row index is passed through unchanged to the controller.
    ''' </summary>
    Private Sub trgCargo_RowDelete(ByVal Row As Integer) Handles trgCargo.RowDelete
        Controlador.trgCargo_RowDelete(Row)
    End Sub

    Private Sub trgCargo_RowInsert(ByVal Row As Integer) Handles trgCargo.RowInsert
        Controlador.trgCargo_RowInsert(Row)
    End Sub

    Private Sub trgCargo_Leave() Handles trgCargo.Leave
        Controlador.trgCargo_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
