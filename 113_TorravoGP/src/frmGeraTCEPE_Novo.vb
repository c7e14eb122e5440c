' Windows form that forwards every user action to a clrGeraTCEPE_Novo controller, which holds the
' generation logic. The controller is created on first use and given the form itself plus
' references to its panel, competence date field, generation-type combo, directory field, button
' bar, check boxes and frames. Each event handler only calls the controller method of the same
' name, so the form keeps no state of its own.
Option Explicit On

Imports System.ComponentModel
Imports SUControls
Imports SULibrary

Partial Public Class frmGeraTCEPE_Novo
    Implements ISUFormControlado(Of clrGeraTCEPE_Novo)

#Region "Métodos Controlador Presenter"
    Public ReadOnly Property Controlador As clrGeraTCEPE_Novo Implements ISUFormControlado(Of clrGeraTCEPE_Novo).Controlador
        Get
            ' The controller is built only on first access. Later calls return the same instance,
            ' so state the controller keeps between events survives for the life of the form.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Private glfControlador As clrGeraTCEPE_Novo

    Public Function CriaAssociaControlador() As clrGeraTCEPE_Novo Implements ISUFormControlado(Of clrGeraTCEPE_Novo).CriaAssociaControlador
        ' Passing Me gives the controller a way back to the form. The control assignments below
        ' finish before the property returns the object, so no handler reaches a controller whose
        ' control fields are still unset.
        Dim objControlador As New clrGeraTCEPE_Novo(Me)

        objControlador.pnlAviso = Me.pnlAviso
        objControlador.mskdtCompetencia = Me.mskdtCompetencia
        objControlador.cmbTipoGeracao = Me.cmbTipoGeracao
        objControlador.DirArquivo = Me.DirArquivo
        objControlador.sbbButtonBar = Me.sbbButtonBar

        ' These are the same control objects, not copies. Any change the controller makes to
        ' Checked or Enabled shows on screen at once.
        objControlador.chkCargos = Me.chkCargos
        objControlador.chkClasseNivelFaixa = Me.chkClasseNivelFaixa
        objControlador.chkLotacao = Me.chkLotacao
        objControlador.chkServidor = Me.chkServidor
        objControlador.chkVinculo = Me.chkVinculo
        objControlador.chkfolha = Me.chkfolha
        objControlador.chkDependentes = Me.chkDependentes
        objControlador.chkCodigoVanDes = Me.chkCodigoVanDes
        objControlador.chkVanDes = Me.chkVanDes
        objControlador.chkFuncional = Me.chkFuncional

        objControlador.fraReferencia = Me.fraReferencia
        objControlador.fraMovimentacao = Me.fraMovimentacao
        objControlador.fraDestinoArquivo = Me.fraDestinoArquivo

        Return objControlador
    End Function
#End Region

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub mskdtCompetencia_Change() Handles mskdtCompetencia.Change
        Controlador.mskdtCompetencia_Change()
    End Sub
    Private Sub cmbTipoGeracao_Leave() Handles cmbTipoGeracao.Leave
        Controlador.cmbTipoGeracao_Leave()
    End Sub
    ''' <summary>
    ''' The event name arrives as a string and is passed on unchanged. Deciding which action it
    ''' means is left to the controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub chkCargos_Click() Handles chkCargos.Click
        Controlador.chkCargos_Click()
    End Sub
    Private Sub chkClasseNivelFaixa_Click() Handles chkClasseNivelFaixa.Click
        Controlador.chkClasseNivelFaixa_Click()
    End Sub
    Private Sub chkCodigoVanDes_Click() Handles chkCodigoVanDes.Click
        Controlador.chkCodigoVanDes_Click()
    End Sub
    Private Sub chkServidor_Click() Handles chkServidor.Click
        Controlador.chkServidor_Click()
    End Sub
    Private Sub chkVanDes_Click() Handles chkVanDes.Click
        Controlador.chkVanDes_Click()
    End Sub
    Private Sub chkDependentes_Click() Handles chkDependentes.Click
        Controlador.chkDependentes_Click()
    End Sub
    Private Sub chkfolha_Click() Handles chkfolha.Click
        Controlador.chkfolha_Click()
    End Sub
    ''' <summary>
    ''' Visual Basic ignores letter case in names, so ChkFuncional_Click here and in the controller
    ''' still pairs with chkFuncional.
    ''' </summary>
    Private Sub ChkFuncional_Click() Handles chkFuncional.Click
        Controlador.ChkFuncional_Click()
    End Sub
    Private Sub chkLotacao_Click() Handles chkLotacao.Click
        Controlador.chkLotacao_Click()
    End Sub
    Private Sub chkVinculo_Click() Handles chkVinculo.Click
        Controlador.chkVinculo_Click()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
