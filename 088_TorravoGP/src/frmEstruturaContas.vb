' Routes each control event this form handles to one controller object, which holds the screen's
' logic while the form only wires events. The controller is created on first use of Controlador
' and receives the form plus references to its controls, so it can read and change them directly.
' Handlers pass their arguments through unchanged, including ByRef ones, so whatever the
' controller writes back reaches the control that raised the event.
Imports SULibrary

Partial Public Class frmEstruturaContas
    Inherits frmBase
    Implements ISUFormControlado(Of clrEstruturaContas)

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the property is first read, and after
    ''' that every handler reuses the same instance.
    ''' </summary>
    Private glfControlador As clrEstruturaContas

    Public ReadOnly Property Controlador As clrEstruturaContas Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrEstruturaContas).Controlador
        Get
            ' Lazy creation means the first event or call to reach the property builds the
            ' controller, so the form's controls must already exist at that moment, because their
            ' references are copied into it once.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrEstruturaContas Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrEstruturaContas).CriaAssociaControlador
        ' The object initializer assigns the control references after the constructor has run, so
        ' the constructor itself sees only the form and not these fields.
        Return New clrEstruturaContas(Me) With {.chkObrigacaoEmpresa = Me.chkObrigacaoEmpresa, .tgrnrCampo = Me.tgrnrCampo, .txtcdTipo = Me.txtcdTipo, .mskcdtipointegracao = Me.mskcdtipointegracao, .txtdsTipo = Me.txtdsTipo, .sbbButtonBar = Me.sbbButtonBar, .txttpRegistro = Me.txttpRegistro, .cmdPrimeiroTipo = Me.cmdPrimeiroTipo, .cmdProximoTipo = Me.cmdProximoTipo, .cmdTipoAnterior = Me.cmdTipoAnterior, .cmdUltimoTipo = Me.cmdUltimoTipo, .lblTipoRegistro_001 = Me.lblTipoRegistro_001}
    End Function

    Private Sub chkObrigacaoEmpresa_Leave() Handles chkObrigacaoEmpresa.Leave
        Controlador.chkObrigacaoEmpresa_Leave()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef so a value the controller sets is returned to the grid that raised
    ''' the click.
    ''' </summary>
    Private Sub tgrnrCampo_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles tgrnrCampo.ClickOnPoint
        Controlador.tgrnrCampo_ClickOnPoint(Row, Col, Botao, Cancel)
    End Sub

    Private Sub txtcdTipo_ButtonClick() Handles txtcdTipo.ButtonClick
        Controlador.txtcdTipo_ButtonClick()
    End Sub

    Private Sub mskcdtipointegracao_ButtonClick() Handles mskcdtipointegracao.ButtonClick
        Controlador.mskcdtipointegracao_ButtonClick()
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

    Private Sub cmdPrimeiroTipo_Click() Handles cmdPrimeiroTipo.Click
        Controlador.cmdPrimeiroTipo_Click()
    End Sub

    Private Sub cmdProximoTipo_Click() Handles cmdProximoTipo.Click
        Controlador.cmdProximoTipo_Click()
    End Sub

    Private Sub cmdTipoAnterior_Click() Handles cmdTipoAnterior.Click
        Controlador.cmdTipoAnterior_Click()
    End Sub

    Private Sub cmdUltimoTipo_Click() Handles cmdUltimoTipo.Click
        Controlador.cmdUltimoTipo_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdtipointegracao_Leave() Handles mskcdtipointegracao.Leave
        Controlador.mskcdtipointegracao_Leave()
    End Sub

    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        Controlador.tgrnrCampo_Click()
    End Sub

    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Controlador.tgrnrCampo_ButtonClick()
    End Sub

    Private Sub tgrnrCampo_ColumnChange() Handles tgrnrCampo.ColumnChange
        Controlador.tgrnrCampo_ColumnChange()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so the controller can change or clear the key before the grid
    ''' goes on handling it.
    ''' </summary>
    Private Sub tgrnrCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrnrCampo.KeyDown
        Controlador.tgrnrCampo_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtcdTipo_Leave() Handles txtcdTipo.Leave
        Controlador.txtcdTipo_Leave()
    End Sub

    Private Sub txtdsTipo_Leave() Handles txtdsTipo.Leave
        Controlador.txtdsTipo_Leave()
    End Sub

    Private Sub TxttpRegistro_Leave() Handles txttpRegistro.Leave
        Controlador.TxttpRegistro_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
