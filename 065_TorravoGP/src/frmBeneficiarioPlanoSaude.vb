' A thin window for health-plan beneficiaries that keeps no logic of its own and hands every event
' from the grid, the button bar, the operator and history fields, and load and unload to one
' controller. The controller is built on first use and receives references to the form's controls,
' so both sides work on the same control instances. The only state the form itself changes is its
' width, which it resizes from a flag the controller exposes.
Imports GP.Dominio
Imports GP.DAO
Imports GP.Toast
Imports GARMETIX.GP.Comum.Mensagens
Imports Legado = GP.Comum

Partial Public Class frmBeneficiarioPlanoSaude
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrBeneficiarioPlanoSaude)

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
    ''' Cached controller; it stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrBeneficiarioPlanoSaude
    Public ReadOnly Property Controlador() As clrBeneficiarioPlanoSaude Implements SULibrary.ISUFormControlado(Of clrBeneficiarioPlanoSaude).Controlador
        Get
            ' The controller is created once and reused, so every handler below talks to the same
            ' instance and its state.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrBeneficiarioPlanoSaude Implements SULibrary.ISUFormControlado(Of clrBeneficiarioPlanoSaude).CriaAssociaControlador
        ' The controller gets the form itself plus direct references to its controls, so it reads
        ' and changes the screen without going back through the form.
        Return New clrBeneficiarioPlanoSaude(Me) With {.trgBenef = trgBenef, .txtCdMatricula = txtCdMatricula, .mskSqContrato = mskSqContrato, .chkHistoricoCompleto = chkHistoricoCompleto, .txtNmFuncionario = txtNmFuncionario, .mskcdOperadora = mskcdOperadora, .sbbButtonBar = sbbButtonBar, .SelecaoFuncionario = SelecaoFuncionario}
    End Function

    Private Sub chkHistoricoCompleto_Leave() Handles chkHistoricoCompleto.Leave
        Controlador.chkHistoricoCompleto_Leave()


        ' The controller handles the leave first, so the width reflects its updated flag: True
        ' gives 15810, False gives 12700.
        Width = IIf(Controlador.glfinMensalidadeValor, 15810, 12700)
    End Sub
    Private Sub mskcdOperadora_Enter() Handles mskcdOperadora.Enter
        Controlador.mskcdOperadora_Enter()
    End Sub

    Private Sub mskcdOperadora_Leave() Handles mskcdOperadora.Leave
        Controlador.mskcdOperadora_Leave()
    End Sub

    Private Sub mskcdOperadora_ButtonClick() Handles mskcdOperadora.ButtonClick
        Controlador.mskcdOperadora_ButtonClick()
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

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub trgBenef_Click() Handles trgBenef.Click
        Controlador.trgBenef_Click()
    End Sub

    Private Sub trgBenef_ButtonClick() Handles trgBenef.ButtonClick
        Controlador.trgBenef_ButtonClick()
    End Sub

    Private Sub trgBenef_ColumnChange() Handles trgBenef.ColumnChange
        Controlador.trgBenef_ColumnChange()
    End Sub

    Private Sub trgBenef_RowDelete(ByVal Row As Integer) Handles trgBenef.RowDelete
        Controlador.trgBenef_RowDelete(Row)
    End Sub

    Private Sub trgBenef_RowInsert(ByVal Row As Integer) Handles trgBenef.RowInsert
        Controlador.trgBenef_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is passed ByRef, so any change the controller makes to the key reaches the grid.
    ''' </summary>
    Private Sub trgBenef_keyPress(ByRef KeyAscii As Short) Handles trgBenef.KeyPress
        Controlador.trgBenef_keyPress(KeyAscii)
    End Sub

    Private Sub trgBenef_Leave() Handles trgBenef.Leave
        Controlador.trgBenef_Leave()
    End Sub
    Private Sub trgBenef_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgBenef.CellWillChange
        ' Lin, col, Proxima and Cancel stay ByRef all the way through, so the controller can
        ' redirect or cancel the cell change.
        Controlador.trgBenef_CellWillChange(lin, col, Proxima, Cancel)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' Cancel is passed on ByRef, so the controller decides whether the form may close.
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs)
        Controlador.SelecaoFuncionario_AposSelecao(sender, e)
    End Sub

End Class
