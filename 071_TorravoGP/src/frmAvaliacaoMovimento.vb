' A form that passes its user-interface events on to a controller, which holds direct references
' to the form's controls and does the actual work. The controller is built lazily the first time
' the Controlador property is read. Each handler below then calls the controller method of the
' same name with the same arguments. Because every handler goes through that property, they all
' share one controller instance and any state it keeps.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports GP.Comum
Imports GP.DAO
Partial Public Class frmAvaliacaoMovimento
    Implements SULibrary.ISUFormControlado(Of clrAvaliacaoMovimento)

#Region "Propriedades"

    ''' <summary>
    ''' Cached controller; it stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrAvaliacaoMovimento

    Public ReadOnly Property Controlador() As clrAvaliacaoMovimento Implements SULibrary.ISUFormControlado(Of clrAvaliacaoMovimento).Controlador
        Get
            ' The controller is created only once, so later reads return the same object and the
            ' controller's state persists across events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrAvaliacaoMovimento Implements SULibrary.ISUFormControlado(Of clrAvaliacaoMovimento).CriaAssociaControlador
        ' The controller receives the form itself plus each control it works with. A control the
        ' controller needs must be assigned here too. Calling this public function directly builds
        ' a separate controller that is not stored in glfControlador.
        Return New clrAvaliacaoMovimento(Me) With {.mskdtAte = mskdtAte, .mskDtDe = mskDtDe, .sbbButtonBar = sbbButtonBar, .optMatricula = optMatricula, .cmdCancelaProcesso = cmdCancelaProcesso, .pnlAviso = pnlAviso, .chkIgnora = chkIgnora, .trgMovimento = trgMovimento, .lblSituacaoContrato = lblSituacaoContrato, .mskDataAdmissao = mskDataAdmissao, .trgSequencia = trgSequencia, .fraAvaliacao = fraAvaliacao, .fraPessoa = fraPessoa, .optSeleciona = optSeleciona, .txtNmFuncionario = txtNmFuncionario, .txtCdMatricula = txtCdMatricula, .mskSqContrato = mskSqContrato}
    End Function

#End Region

#Region "Eventos"

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference, so a value the controller sets reaches the caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskDtAte_ButtonClick() Handles mskdtAte.ButtonClick
        Controlador.mskDtAte_ButtonClick()
    End Sub

    Private Sub mskdtAte_Leave() Handles mskdtAte.Leave
        Controlador.mskdtAte_Leave()
    End Sub

    Private Sub mskDtDe_ButtonClick() Handles mskDtDe.ButtonClick
        Controlador.mskDtDe_ButtonClick()
    End Sub

    Private Sub optMatricula_Click() Handles optMatricula.Click
        Controlador.optMatricula_Click()
    End Sub

    Private Sub optSeleciona_Click() Handles optSeleciona.Click
        Controlador.optSeleciona_Click()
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
    ''' parEvento is handed to the controller unchanged, so the controller decides what each named
    ''' button-bar event does.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub trgSequencia_ButtonClick() Handles trgSequencia.ButtonClick
        Controlador.trgSequencia_ButtonClick()
    End Sub

    Private Sub trgSequencia_DblClick() Handles trgSequencia.DblClick
        Controlador.trgSequencia_DblClick()
    End Sub

    Private Sub trgSequencia_RowDelete(ByVal Row As Integer) Handles trgSequencia.RowDelete
        Controlador.trgSequencia_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' All three arguments are ByRef, so the cell text the controller writes into Value flows back
    ''' to the grid.
    ''' </summary>
    Private Sub trgSequencia_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgSequencia.Fetch
        Controlador.trgSequencia_Fetch(Row, col, Value)
    End Sub

    ''' <summary>
    ''' The controller supplies the tooltip text by writing it into Value.
    ''' </summary>
    Private Sub trgSequencia_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgSequencia.FetchToolTip
        Controlador.trgSequencia_FetchToolTip(Row, col, ColumnText, Value)
    End Sub

    Private Sub trgSequencia_RowInsert(ByVal Row As Integer) Handles trgSequencia.RowInsert
        Controlador.trgSequencia_RowInsert(Row)
    End Sub

    Private Sub trgSequencia_Leave() Handles trgSequencia.Leave
        Controlador.trgSequencia_Leave()
    End Sub

    ''' <summary>
    ''' Value and Cancel are ByRef, so the controller can rewrite the edited text or set Cancel, and
    ''' the grid sees the result.
    ''' </summary>
    Public Sub trgSequencia_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgSequencia.CellValidate
        Controlador.trgSequencia_CellValidate(Row, col, Value, Cancel)
    End Sub

#End Region

End Class
