' Builds an evaluation-registration form in which every event handler only forwards the event to a
' controller object of type clrAvaliacaoCadastro. The form creates its controller lazily, on first
' use of the Controlador property. It gives the controller the form itself and references to its
' masked inputs, three grids, copy and paste buttons and button bar. The controller then does all
' the work on those controls.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.Compatibility.VB6

Imports GP.Comum
Imports GP.Dominio

Imports SULibrary
Imports SUControls
Public Class frmAvaliacaoCadastro
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrAvaliacaoCadastro)

    Private glfControlador As clrAvaliacaoCadastro

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador As clrAvaliacaoCadastro Implements SULibrary.ISUFormControlado(Of clrAvaliacaoCadastro).Controlador
        Get
            ' The controller is built at most once per form instance, and later calls reuse it.
            ' Because every handler goes through this property, the first event raised creates the
            ' controller.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrAvaliacaoCadastro Implements ISUFormControlado(Of clrAvaliacaoCadastro).CriaAssociaControlador
        ' The object initializer assigns the control references after the clrAvaliacaoCadastro
        ' constructor has run. The constructor therefore sees only the form, and the control
        ' fields are filled in afterwards.
        Return New clrAvaliacaoCadastro(Me) With {
            .mskcdAvaliacao = Me.mskcdAvaliacao,
            .mskdsAvaliacao = Me.mskdsAvaliacao,
            .mskSequencia = Me.mskSequencia,
            .msknrDivisorPontos = Me.msknrDivisorPontos,
            .trgFator = Me.trgFator,
            .trgQuestao = Me.trgQuestao,
            .trgAlternativa = Me.trgAlternativa,
            .cmdCola = Me.cmdCola,
            .cmdCopia = Me.cmdCopia,
            .sbbButtonBar = Me.sbbButtonBar}
    End Function

    Private Sub cmdCola_Click() Handles cmdCola.Click
        Controlador.cmdCola_Click()
    End Sub

    Private Sub cmdCopia_Click() Handles cmdCopia.Click
        Controlador.cmdCopia_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller sets is passed back to the caller of this
    ''' handler.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdAvaliacao_ButtonClick() Handles mskcdAvaliacao.ButtonClick
        Controlador.mskcdAvaliacao_ButtonClick()
    End Sub

    Private Sub mskcdAvaliacao_Leave() Handles mskcdAvaliacao.Leave
        Controlador.mskcdAvaliacao_Leave()
    End Sub

    Private Sub mskdsAvaliacao_Leave() Handles mskdsAvaliacao.Leave
        Controlador.mskdsAvaliacao_Leave()
    End Sub

    Private Sub mskSequencia_ButtonClick() Handles mskSequencia.ButtonClick
        Controlador.mskSequencia_ButtonClick()
    End Sub

    Private Sub mskSequencia_Leave() Handles mskSequencia.Leave
        Controlador.mskSequencia_Leave()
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

    ''' <summary>
    ''' The event name is passed through unchanged for button bar actions outside the named Exclui,
    ''' Grava, Imprime and Limpa events.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub trgAlternativa_RowDelete(Row As Integer) Handles trgAlternativa.RowDelete
        Controlador.trgAlternativa_RowDelete(Row)
    End Sub

    Private Sub trgAlternativa_RowInsert(Row As Integer) Handles trgAlternativa.RowInsert
        Controlador.trgAlternativa_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' Of the three grids, only the alternatives grid also forwards its Leave event. The factor and
    ''' question grids forward only row insert and delete.
    ''' </summary>
    Private Sub trgAlternativa_Leave() Handles trgAlternativa.Leave
        Controlador.trgAlternativa_Leave()
    End Sub

    Private Sub trgFator_RowDelete(Row As Integer) Handles trgFator.RowDelete
        Controlador.trgFator_RowDelete(Row)
    End Sub

    Private Sub trgFator_RowInsert(Row As Integer) Handles trgFator.RowInsert
        Controlador.trgFator_RowInsert(Row)
    End Sub

    Private Sub trgQuestao_RowDelete(Row As Integer) Handles trgQuestao.RowDelete
        Controlador.trgQuestao_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' As with the other grids, the row index is forwarded exactly as the grid reports it.
    ''' </summary>
    Private Sub trgQuestao_RowInsert(Row As Integer) Handles trgQuestao.RowInsert
        Controlador.trgQuestao_RowInsert(Row)
    End Sub

End Class
