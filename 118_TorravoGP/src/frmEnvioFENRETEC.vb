' Connects the screen's controls to a controller object and forwards each user event to it. The
' controller is created lazily on first access. It receives this form and references to the grids,
' combos, masked edits, labels and buttons, so it works directly on those controls. Each handler
' calls the matching controller method. The form keeps only a loading flag, which the paint
' routine uses to size the grid.
Imports System.ComponentModel.DataAnnotations

Imports GP.Comum
Imports SULibrary
Imports SUControls

''' <summary>
''' Screen shell: each event is forwarded to clrEnvioFENRETEC, which holds the logic.
''' </summary>
Public Class frmEnvioFENRETEC
    Implements ISUFormControlado(Of clrEnvioFENRETEC)

    ''' <summary>
    ''' While True, the next paint sets the grid line height and column width, then resets the flag
    ''' to False, so that sizing runs once for each time the flag is raised.
    ''' </summary>
    Dim carregandoForm As Boolean

#Region "Objeto Controlador"
    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the property is first read.
    ''' </summary>
    Dim glfControlador As clrEnvioFENRETEC
    Public ReadOnly Property Controlador As clrEnvioFENRETEC Implements ISUFormControlado(Of clrEnvioFENRETEC).Controlador
        Get
            ' The first read builds and caches the controller, and later reads return the same
            ' instance, so every handler shares one controller state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrEnvioFENRETEC Implements ISUFormControlado(Of clrEnvioFENRETEC).CriaAssociaControlador
        ' The object initializer assigns the control references after the constructor runs, so the
        ' constructor body cannot rely on these properties being set yet.
        Return New clrEnvioFENRETEC(Me) With {
            .gridEventos = gridEventos,
            .gridAguardandoProcessamento = gridAguardandoProcessamento,
            .gridProcessados = gridProcessados,
            .gridEventosLote = gridEventosLote,
            .cboEvento = cboEvento,
            .CboSituacao = CboSituacao,
            .cboUG = cboUG,
            .mskDtDe = mskDtDe,
            .sbbButtonBar = sbbButtonBar,
            .CheckTodos = CheckTodos,
            .suTabEventos = suTabEventos,
            .lblQuantidadeEventos = lblQuantidadeEventos,
            .lblProcessadosComSucesso = lblProcessadosComSucesso,
            .lblEventosProntosParaEnvio = lblEventosProntosParaEnvio,
            .lvlEventosComErro = lvlEventosComErro,
            .lblEventosComCriticas = lblEventosComCriticas,
            .lblEventosPendentes = lblEventosPendentes,
            .edtLocalizar = edtLocalizar,
            .lblLocalizarResultado = lblLocalizarResultado,
            .lblEventosSelecionados = lblEventosSelecionados,
            .mskDtInicioConsulta = mskDtInicioConsulta,
            .mskHoraInicioConsulta = mskHoraInicioConsulta,
            .mskDtFimConsulta = mskDtFimConsulta,
            .mskHoraFimConsulta = mskHoraFimConsulta,
            .mskConsultaTce = mskConsultaTce,
            .cboUGConsulta = cboUGConsulta,
            .lblAlertaEnvioCargos = lblAlertaEnvioCargos,
            .cmdPlanilhaFolha = cmdPlanilhaFolha
        }
    End Function
#End Region

#Region "Carregar"

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

#End Region

#Region "Botões"

    Private Sub SbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Controlador.SbbButtonBar_Limpa()

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        Controlador.sbbButtonBar_OutrosEventos(parEvento)

    End Sub

#End Region

#Region "Grid"
    ''' <summary>
    ''' Cancel is passed ByRef, so the controller can cancel the click on the grid.
    ''' </summary>
    Private Sub gridEventos_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short, ByRef Cancel As Boolean) Handles gridEventos.ClickOnPoint
        Controlador.gridEventos_ClickOnPoint(Row, Col, Button, Cancel)
    End Sub

    Private Sub CheckTodos_Click() Handles CheckTodos.Click
        Controlador.CheckTodos_Click()
    End Sub
    Private Sub cmdCancela_Click() Handles cmdBusca.Click
        Controlador.Filtrar()
    End Sub
    Private Sub mskDtDe_ButtonClick() Handles mskDtDe.ButtonClick
        ' Only this handler catches exceptions here; errors are reported through supTrataErro with
        ' the Err object, while other handlers let exceptions propagate.
        Try
            Controlador.mskDtDe_ButtonClick()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

    Private Sub frmEnvioFENRETEC_Paint()
        If carregandoForm Then
            ' The line height comes from the height of "M" in the form's font plus 90; for
            ' example, a text height of 195 gives 285.
            Controlador.GridLineHeight = Me.TextHeight("M") + 90
            carregandoForm = False
            ' Column 7 of gridEventos is resized once the line height is known.
            Controlador.AjustarColunaDescricaoGrid(gridEventos, 7)
        End If
    End Sub

    Private Sub frmEnvioFENRETEC_KeyDown(ByRef keyCode As Short, ByRef shift As Short)
        ' When gridEventos has focus, Space toggles the mark on the current event (Nothing
        ' argument) and skips the general key handling.
        If keyCode = Keys.Space AndAlso ActiveControl Is gridEventos Then
            Controlador.MarcarDesmarcarEvento(Nothing)
        Else
            Controlador.FormKeyDown(keyCode, shift)
        End If
    End Sub

    Private Sub edtLocalizar_Change() Handles edtLocalizar.Change
        Controlador.edtLocalizar_Change()
    End Sub

    Private Sub edtLocalizar_ButtonClick() Handles edtLocalizar.ButtonClick
        Controlador.edtLocalizar_ButtonClick()
    End Sub

    ''' <summary>
    ''' FgColor, BgColor and FontStyle are ByRef, so the controller sets each cell's colors and font
    ''' as the grid draws it.
    ''' </summary>
    Private Sub gridEventos_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal NotUsed As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles gridEventos.FetchAttributes
        Controlador.gridEventos_FetchAttributes(Status, NotUsed, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

    ''' <summary>
    ''' One handler serves the four date and time fields of the query; sender tells the controller
    ''' which field was left.
    ''' </summary>
    Private Sub Consulta_Leave(sender As Object, e As EventArgs) Handles mskDtInicioConsulta.Leave, mskHoraInicioConsulta.Leave, mskDtFimConsulta.Leave, mskHoraFimConsulta.Leave
        Controlador.Consulta_Leave(sender)
    End Sub

    Private Sub btnConsultarTce_Click() Handles btnConsultarTce.Click
        Controlador.ConsultarTce()
    End Sub

    ''' <summary>
    ''' keyCode and shift are ByRef, so the controller can change or suppress the key.
    ''' </summary>
    Private Sub mskConsultaTce_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles mskConsultaTce.KeyDown
        Controlador.ConsultaTce_KeyDown(keyCode, shift)
    End Sub

    ''' <summary>
    ''' keyAscii is ByRef, so the controller can replace or discard the typed character.
    ''' </summary>
    Private Sub mskConsultaTce_KeyPress(ByRef keyAscii As Short) Handles mskConsultaTce.KeyPress
        Controlador.ConsultaTce_KeyPress(keyAscii)
    End Sub

    Private Sub cmdPlanilhaFolha_Click() Handles cmdPlanilhaFolha.Click
        Controlador.cmdPlanilhaFolha_Click()
    End Sub

End Class
