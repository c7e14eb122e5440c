' Each event handler in this partial class passes a user-interface event straight to one
' controller object and holds no logic of its own. The events cover combo box focus, the date and
' code field buttons, grid edits, row inserts and deletes, the button bar actions and load. The
' controller is created lazily through the Controlador property, which passes in this instance and
' the seven controls the controller works on. Every handler reads that property, so whichever
' event fires first creates the controller, and all later events share that one instance and its
' state.
Partial Public Class frmLiquidoParcelas
    Implements SULibrary.ISUFormControlado(Of clrLiquidoParcelas)

    '========================================================================================================================
    ' Controlador
    Private glfControlador As clrLiquidoParcelas
    Public ReadOnly Property Controlador As clrLiquidoParcelas Implements SULibrary.ISUFormControlado(Of clrLiquidoParcelas).Controlador
        Get
            ' The field stays Nothing until the first read, so no handler has to check whether the
            ' controller exists. While the field holds an instance, no second controller is built.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    '========================================================================================================================
    ' Criando e associando o controlador
    Public Function CriaAssociaControlador() As clrLiquidoParcelas Implements SULibrary.ISUFormControlado(Of clrLiquidoParcelas).CriaAssociaControlador
        ' The controller receives this instance and direct references to the controls it reads and
        ' drives. A control the controller must use is supplied to it only if it is assigned in
        ' this initializer.
        Return New clrLiquidoParcelas(Me) With {
            .cboTipoCalculo = cboTipoCalculo,
            .cboSqHabilitacao = cboSqHabilitacao,
            .mskDataRef = mskDataRef,
            .cboTipoParcela = cboTipoParcela,
            .trgIntervalo = trgIntervalo,
            .txtcdParcela = txtcdParcela,
            .sbbButtonBar = sbbButtonBar}
    End Function
    '========================================================================================================================


    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        ' This handler and all the ones below only call the like-named controller method, so any
        ' change in behaviour belongs in the controller.
        Controlador.cboTipoCalculo_Leave()
    End Sub

    Private Sub cboTipoParcela_Enter() Handles cboTipoParcela.Enter
        Controlador.cboTipoParcela_Enter()
    End Sub

    Private Sub cboTipoParcela_Leave() Handles cboTipoParcela.Leave
        Controlador.cboTipoParcela_Leave()
    End Sub

    Private Sub mskDataRef_ButtonClick() Handles mskDataRef.ButtonClick
        Controlador.mskDataRef_ButtonClick()
    End Sub

    Private Sub txtcdParcela_ButtonClick() Handles txtcdParcela.ButtonClick
        Controlador.txtcdParcela_ButtonClick()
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

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskDataRef_Enter() Handles mskDataRef.Enter
        Controlador.mskDataRef_Enter()
    End Sub

    Private Sub mskDataRef_Leave() Handles mskDataRef.Leave
        Controlador.mskDataRef_Leave()
    End Sub

    Private Sub trgIntervalo_CellChange() Handles trgIntervalo.CellChange
        Controlador.trgIntervalo_CellChange()
    End Sub


    Private Sub trgIntervalo_Click() Handles trgIntervalo.Click
        Controlador.trgIntervalo_Click()
    End Sub

    Private Sub trgIntervalo_ColumnChange() Handles trgIntervalo.ColumnChange
        Controlador.trgIntervalo_ColumnChange()
    End Sub

    Private Sub trgIntervalo_Enter() Handles trgIntervalo.Enter
        Controlador.trgIntervalo_Enter()
    End Sub

    ''' <summary>
    ''' The grid's row index is passed on unchanged, so the controller sees the same row numbering
    ''' the grid uses.
    ''' </summary>
    Private Sub trgIntervalo_RowInsert(ByVal Row As Integer) Handles trgIntervalo.RowInsert
        Controlador.trgIntervalo_RowInsert(Row)
    End Sub

    Private Sub trgIntervalo_RowDelete(ByVal Row As Integer) Handles trgIntervalo.RowDelete
        Controlador.trgIntervalo_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Enter and Leave of the code field are forwarded separately, so the controller is told both
    ''' when the field gains focus and when it loses it.
    ''' </summary>
    Private Sub txtcdParcela_Enter() Handles txtcdParcela.Enter
        Controlador.txtcdParcela_Enter()
    End Sub

    Private Sub txtcdParcela_Leave() Handles txtcdParcela.Leave
        Controlador.txtcdParcela_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
