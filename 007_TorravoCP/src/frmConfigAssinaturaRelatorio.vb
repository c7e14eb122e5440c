' Acts as a thin view for configuring report signers: each event handler here forwards straight to
' a controller of type clrConfigAssinaturaRelatorio, which holds the logic. The controller is
' built on first access through the Controlador property and then reused. It receives the form
' itself plus references to the combo box, masked fields, button bar, signer grid and up/down
' buttons. Because handlers reach the controller through that property, whichever handler runs
' first creates it.
Imports SULibrary

Public Class frmConfigAssinaturaRelatorio
    Implements ISUFormControlado(Of clrConfigAssinaturaRelatorio)

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read, and only the getter
    ''' assigns it.
    ''' </summary>
    Private glfControlador As clrConfigAssinaturaRelatorio

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador As clrConfigAssinaturaRelatorio Implements ISUFormControlado(Of clrConfigAssinaturaRelatorio).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property


    ''' <summary>
    ''' Builds a new controller on every call; only the Controlador getter stores the result, so
    ''' calling this directly yields a controller separate from the cached one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrConfigAssinaturaRelatorio Implements SULibrary.ISUFormControlado(Of clrConfigAssinaturaRelatorio).CriaAssociaControlador
        Return New clrConfigAssinaturaRelatorio(Me) With {
            .cboImprime = cboImprime, .mskCdGrupoUG = mskCdGrupoUG, .sbbButtonBar = sbbButtonBar, .mskNrSaltoLinha = mskNrSaltoLinha, .trgAssinante = trgAssinante, .btnDown = btnDown, .btnUp = btnUp}
    End Function

    Private Sub cboImprime_Leave() Handles cboImprime.Leave
        Controlador.cboImprime_Leave()
    End Sub
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller sets reaches the form's unload handling.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdGrupoUG_ButtonClick() Handles mskCdGrupoUG.ButtonClick
        Controlador.mskCdGrupoUG_ButtonClick()
    End Sub

    Private Sub mskCdGrupoUG_Leave() Handles mskCdGrupoUG.Leave
        Controlador.mskCdGrupoUG_Leave()
    End Sub

    Private Sub glfGridAssinante_DepoisExcluir(ByVal Row As Integer)
        Controlador.glfGridAssinante_DepoisExcluir(Row)
    End Sub

    Private Sub glfGridAssinante_DepoisInserir(ByVal Row As Integer)
        Controlador.glfGridAssinante_DepoisInserir(Row)
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, letting the controller reject the edited cell value.
    ''' </summary>
    Private Sub glfGridAssinante_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean)
        Controlador.glfGridAssinante_CellValidate(Row, Col, ColumnName, Value, Cancel)
    End Sub
    Private Sub trgAssinante_RowDelete(Row As Integer) Handles trgAssinante.RowDelete
        Controlador.trgAssinante_RowDelete(Row)
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub btnDown_Click() Handles btnDown.Click
        Controlador.btnDown_Click()
    End Sub

    Private Sub btnUp_Click() Handles btnUp.Click
        Controlador.btnUp_Click()
    End Sub

    ''' <summary>
    ''' Public entry point for the signer lookup; returns the controller's Boolean result unchanged.
    ''' </summary>
    Public Function subClickConsultacdAssinante() As Boolean
        Return Controlador.subClickConsultacdAssinante()
    End Function
End Class
