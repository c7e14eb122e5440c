' Forms a thin view whose event handlers all forward to a controller of type clrDependenteVerba,
' which holds the screen's behaviour. The controller is created lazily on first read of
' Controlador and cached in glfControlador, so every handler shares one instance. When it is
' created, the form hands the controller references to its controls, so those controls must
' already exist. The constructor guarantees this by running InitializeComponent before any event
' can fire.
Imports system.Collections
Imports system.Object
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBW32
Imports VBLibrary.VBRUN

Partial Public Class frmDependenteVerba
    Inherits frmBase
    Implements ISUFormControlado(Of clrDependenteVerba)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region " Viewer-Controller "
    ''' <summary>
    ''' Holds the cached controller. It stays Nothing until Controlador is first read, and only that
    ''' property assigns it.
    ''' </summary>
    Private glfControlador As clrDependenteVerba

    Public ReadOnly Property Controlador() As clrDependenteVerba Implements ISUFormControlado(Of clrDependenteVerba).Controlador
        Get
            ' The controller is created on first access, which normally happens in Form_Load,
            ' after InitializeComponent has created the controls. Every later access returns the
            ' same instance.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller bound to this form and copies each control reference into it.
    ''' Calling it directly returns a fresh instance that is not stored, so only the one reached
    ''' through Controlador receives the form's events.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrDependenteVerba Implements ISUFormControlado(Of clrDependenteVerba).CriaAssociaControlador
        Dim clrControlador As clrDependenteVerba

        clrControlador = New clrDependenteVerba(Me)

        ' These are plain reference assignments taken at this moment. A control replaced on the
        ' form after this point would not be seen by the controller.
        With clrControlador
            .cboinProporcionalInicio = cboinProporcionalInicio
            .cmdPrimeiroDependente = cmdPrimeiroDependente
            .cmdDependenteAnterior = cmdDependenteAnterior
            .cmdProximoDependente = cmdProximoDependente
            .cmdUltimoDependente = cmdUltimoDependente
            .mskNrIdadeLimite = mskNrIdadeLimite
            .grdRegistros = grdRegistros
            .mskCdVerba = mskCdVerba
            .mskdtSuspensao = mskdtSuspensao
            .sbbButtonBar = sbbButtonBar
            .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica
            .mskCdDependente = mskCdDependente
            .mskcdGrauDependencia = mskcdGrauDependencia
            .optMasculino = optMasculino
            .txtCdMatricula = txtCdMatricula
            .mskSqContrato = mskSqContrato
            .txtNmDependente = txtNmDependente
            .mskDtNascimento = mskDtNascimento
            .optFeminino = optFeminino
            .txtNmFuncionario = txtNmFuncionario
        End With

        CriaAssociaControlador = clrControlador

    End Function

    Private Sub cboinProporcionalInicio_Leave() Handles cboinProporcionalInicio.Leave
        Me.Controlador.cboinProporcionalInicio_Leave()
    End Sub

    ''' <summary>
    ''' Row is the grid's row index, passed through unchanged. The controller decides what deleting
    ''' that row means.
    ''' </summary>
    Private Sub grdRegistros_RowDelete(ByVal Row As Integer) Handles grdRegistros.RowDelete
        Me.Controlador.grdRegistros_RowDelete(Row)
    End Sub

    Private Sub grdRegistros_RowChange() Handles grdRegistros.RowChange
        Me.Controlador.grdRegistros_RowChange()
    End Sub

    Private Sub mskCdVerba_ButtonClick() Handles mskCdVerba.ButtonClick
        Me.Controlador.mskCdVerba_ButtonClick()
    End Sub

    Private Sub mskdtSuspensao_Leave() Handles mskdtSuspensao.Leave
        Me.Controlador.mskdtSuspensao_Leave()
    End Sub

    ''' <summary>
    ''' The button bar raises this for actions without their own event. parEvento names the action,
    ''' and the controller branches on it.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Me.Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub mskCdDependente_ButtonClick() Handles mskCdDependente.ButtonClick
        Me.Controlador.mskCdDependente_ButtonClick()
    End Sub

    Private Sub mskcdGrauDependencia_ButtonClick() Handles mskcdGrauDependencia.ButtonClick
        Me.Controlador.mskcdGrauDependencia_ButtonClick()
    End Sub


    Private Sub cmdDependenteAnterior_Click() Handles cmdDependenteAnterior.Click
        Me.Controlador.cmdDependenteAnterior_Click()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroDependente_Click() Handles cmdPrimeiroDependente.Click
        Me.Controlador.cmdPrimeiroDependente_Click()
    End Sub

    Private Sub cmdProximoDependente_Click() Handles cmdProximoDependente.Click
        Me.Controlador.cmdProximoDependente_Click()
    End Sub

    Private Sub cmdUltimoDependente_Click() Handles cmdUltimoDependente.Click
        Me.Controlador.cmdUltimoDependente_Click()
    End Sub

    Private Sub Form_Load() Handles Me.Load
        Me.Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is received ByRef so that a handler can veto the unload. A change made by the
    ''' controller reaches the raiser only if the controller's own parameter is also ByRef.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub grdRegistros_DblClick() Handles grdRegistros.DblClick
        Me.Controlador.grdRegistros_DblClick()
    End Sub

    ''' <summary>
    ''' The Leave handlers in this group forward focus-loss on each input. The controller can
    ''' validate a field or look up related data when the user moves on.
    ''' </summary>
    Private Sub mskCdDependente_Leave() Handles mskCdDependente.Leave
        Me.Controlador.mskCdDependente_Leave()
    End Sub

    Private Sub mskcdGrauDependencia_Leave() Handles mskcdGrauDependencia.Leave
        Me.Controlador.mskcdGrauDependencia_Leave()
    End Sub

    Private Sub mskCdVerba_Leave() Handles mskCdVerba.Leave
        Me.Controlador.mskCdVerba_Leave()
    End Sub

    Private Sub mskDtNascimento_Leave() Handles mskDtNascimento.Leave
        Me.Controlador.mskDtNascimento_Leave()
    End Sub

    Private Sub mskNrIdadeLimite_Leave() Handles mskNrIdadeLimite.Leave
        Me.Controlador.mskNrIdadeLimite_Leave()
    End Sub

    Private Sub optFeminino_Leave() Handles optFeminino.Leave
        Me.Controlador.optFeminino_Leave()
    End Sub

    Private Sub optMasculino_Leave() Handles optMasculino.Leave
        Me.Controlador.optMasculino_Leave()
    End Sub

    Private Sub txtNmDependente_Leave() Handles txtNmDependente.Leave
        Me.Controlador.txtNmDependente_Leave()
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause. It runs only when attached with AddHandler to the source
    ''' of the employee selection, and it forwards sender and e unchanged.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Controlador.SelecaoFuncionario_AposSelecao(sender, e)
    End Sub

#End Region

End Class
