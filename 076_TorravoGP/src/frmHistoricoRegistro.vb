' Windows form showing an employee's registration history in tabbed grids and a service-time tree,
' with print and export panels. The form holds no logic of its own: a controller is created on
' first use and given references to the form's controls. Each event handler below forwards its
' call, with its arguments, to that controller. Because the controller is created lazily from the
' control fields, it must not be reached before InitializeComponent has run.
Option Strict Off
Option Explicit On

Imports GP.Comum
Imports SULibrary

Public Class frmHistoricoRegistro
    Inherits frmBase
    Implements ISUFormControlado(Of clrHistoricoRegistro)

    ''' <summary>
    ''' Set by the Controlador getter on first read and reused after that.
    ''' </summary>
    Private glfControlador As clrHistoricoRegistro

    ''' <summary>
    ''' Declared WithEvents so that its AposSelecaoCompleta event reaches the handler near the end
    ''' of this class.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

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

    ''' <summary>
    ''' The first event to fire, normally Load, creates the controller here; each handler reads this
    ''' property, so all of them share one instance.
    ''' </summary>
    Public ReadOnly Property Controlador As clrHistoricoRegistro Implements ISUFormControlado(Of clrHistoricoRegistro).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador

        End Get
    End Property

    ''' <summary>
    ''' Copies control references, not values. If it is called before InitializeComponent, the
    ''' controller gets Nothing for every control. A direct call makes a second controller that
    ''' glfControlador does not keep.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrHistoricoRegistro Implements ISUFormControlado(Of clrHistoricoRegistro).CriaAssociaControlador
        Return New clrHistoricoRegistro(Me) With _
        {
            .mskSqContrato = mskSqContrato,
            .grdEvento = grdEvento,
            .chkGuiaTodos = chkGuiaTodos,
            .chkGuiaBancario = chkGuiaBancario,
            .chkGuiaCargaHor = chkGuiaCargaHor,
            .chkGuiaDependente = chkGuiaDependente,
            .chkGuiaEventos = chkGuiaEventos,
            .chkGuiaSindicato = chkGuiaSindicato,
            .chkGuiaTempoAnterior = chkGuiaTempoAnterior,
            .chkIndicadorFuncional = chkIndicadorFuncional,
            .chkTempoServico = chkTempoServico,
            .sbbButtonBar = sbbButtonBar,
            .cmdCancelexporta = cmdCancelexporta,
            .panExporta = panExporta,
            .fraExporta = fraExporta,
            .fraImprime = fraImprime,
            .txtNmFuncionario = txtNmFuncionario,
            .txtCdMatricula = txtCdMatricula,
            .txtNrFichaRegistro = txtNrFichaRegistro,
            .lblnmFilial = lblnmFilial,
            .cmdOkexporta = cmdOkexporta,
            .txtNmArquivo = txtNmArquivo,
            .chkAcentuacao = chkAcentuacao,
            .optEspecificoexp = optEspecificoexp,
            .optGeralexp = optGeralexp,
            .grdHistoricoBancario = grdHistoricoBancario,
            .grdHistoricoCargaHoraria = grdHistoricoCargaHoraria,
            .grdHistoricoDependentes = grdHistoricoDependentes,
            .grdHistoricoSindicato = grdHistoricoSindicato,
            .grdHistoricoServicoAnterior = grdHistoricoServicoAnterior,
            .grdIndicadorFuncional = grdIndicadorFuncional,
            .trgTempoServico = trgTempoServico,
            .SSTab1 = SSTab1
        }

    End Function

    ''' <summary>
    ''' Each handler in this block only forwards its arguments to the controller.
    ''' </summary>
    Private Sub chkGuiaTodos_Click() Handles chkGuiaTodos.Click
        Controlador.chkGuiaTodos_Click()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub cmdCancelexporta_Click() Handles cmdCancelexporta.Click
        Controlador.cmdCancelexporta_Click()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdOkexporta_Click() Handles cmdOkexporta.Click
        Controlador.cmdOkexporta_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value the controller sets goes back to the code that raised Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub optEspecificoexp_Leave() Handles optEspecificoexp.Leave
        Controlador.optEspecificoexp_Leave()
    End Sub

    Private Sub optGeralexp_Leave() Handles optGeralexp.Leave
        Controlador.optGeralexp_Leave()
    End Sub

    Private Sub grdHistoricoBancario_Enter(sender As Object, e As EventArgs) Handles grdHistoricoBancario.Enter
        Controlador.grdHistoricoBancario_Enter(sender, e)
    End Sub

    Private Sub SelecaoFuncionario_AposSelecao(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Controlador.SelecaoFuncionario_AposSelecao(sender, e)
    End Sub

    ''' <summary>
    ''' Both arguments are ByRef, so the controller can change the target tab or stop the switch by
    ''' setting Cancel.
    ''' </summary>
    Private Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTab1.Changing
        Controlador.SSTab1_Changing(NextTab, Cancel)
    End Sub
End Class
