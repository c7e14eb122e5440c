' Holds the PCMSO screen's controls and passes its event handling to a clrPCMSO controller. Each
' handler below only calls the same-named method on Controlador, passing along any arguments
' unchanged. The controller is created on first use of Controlador and is given references to the
' exam combo, exams grid, button bar, employee and contract fields, the specific-query button and
' the employee selector, so it works on those controls directly. The form owns the controls, and
' the controller holds the screen's logic.
Partial Public Class frmPCMSO
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrPCMSO)

    ''' <summary>
    ''' The employee selector is handed to the controller when it is created, so the controller can
    ''' react to a completed employee selection.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the first access.
    ''' </summary>
    Private glfControlador As clrPCMSO
    Public ReadOnly Property Controlador As clrPCMSO Implements SULibrary.ISUFormControlado(Of clrPCMSO).Controlador
        Get
            ' The controller is built lazily, so the first access must come after
            ' InitializeComponent has created the controls, or the controller would receive
            ' Nothing for them.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrPCMSO Implements SULibrary.ISUFormControlado(Of clrPCMSO).CriaAssociaControlador
        ' Each control reference is copied at this moment, so a field assigned a new object later
        ' is not seen by the controller.
        Return New clrPCMSO(Me) With {.cmbExame = Me.cmbExame, .trgExames = Me.trgExames, _
                                      .sbbButtonBar = Me.sbbButtonBar, .txtNmFuncionario = Me.txtNmFuncionario, _
                                      .mskSqContrato = Me.mskSqContrato, .txtCdMatricula = Me.txtCdMatricula, _
                                      .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica, _
                                      .SelecaoFuncionario = Me.SelecaoFuncionario}
    End Function

    '--- cmbExame --- 
    Private Sub cmbExame_Click() Handles cmbExame.Click
        Controlador.cmbExame_Click()
    End Sub

    '--- cmbExame --- 
    Private Sub cmbExame_Leave() Handles cmbExame.Leave
        Controlador.cmbExame_Leave()
    End Sub

    '--- mskSqContrato --- 
    Private Sub mskSqContrato_ButtonClick() Handles mskSqContrato.ButtonClick
        Controlador.mskSqContrato_ButtonClick()
    End Sub

    '--- trgExames --- 
    Private Sub trgExames_CellChange() Handles trgExames.CellChange
        Controlador.trgExames_CellChange()
    End Sub

    '--- trgExames --- 
    Private Sub trgExames_Click() Handles trgExames.Click
        Controlador.trgExames_Click()
    End Sub

    '--- trgExames --- 
    Private Sub trgExames_ButtonClick() Handles trgExames.ButtonClick
        Controlador.trgExames_ButtonClick()
    End Sub

    '--- trgExames --- 
    Private Sub trgExames_Enter() Handles trgExames.Enter
        Controlador.trgExames_Enter()
    End Sub

    '--- sbbButtonBar --- 
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    '--- sbbButtonBar --- 
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    '--- sbbButtonBar --- 
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    '--- CmdBotaoConsultaEspecifica --- 
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    '--- frmPCMSO --- 
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    '--- frmPCMSO --- 
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    '--- frmPCMSO --- 
    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel is passed through ByRef, so a value the controller sets is returned to this
        ' handler's caller.
        Controlador.Form_Unload(Cancel)
    End Sub

    '--- SelecaoFuncionario --- 
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As System.EventArgs)
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    '--- trgExames --- 
    Private Sub trgExames_RowInsert(Row As Integer) Handles trgExames.RowInsert
        ' The inserted row's index goes to the controller unchanged.
        Controlador.trgExames_RowInsert(Row)
    End Sub

    '--- trgExames --- 
    Private Sub trgExames_RowDelete(Row As Integer) Handles trgExames.RowDelete
        Controlador.trgExames_RowDelete(Row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
