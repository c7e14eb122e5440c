' Handles this form's events by handing each one to a clrPersonalizacaoVerba controller. The
' controller is created the first time Controlador is read. At that point it receives the form and
' references to its classification combo, checkbox, grid and button bar. Each handler below then
' calls the controller's method of the same name.
Partial Public Class frmPersonalizacaoVerba
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrPersonalizacaoVerba)

    ''' <summary>
    ''' Cached controller instance, which stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrPersonalizacaoVerba
#Region "controlador"
    Public ReadOnly Property Controlador() As clrPersonalizacaoVerba _
        Implements SULibrary.ISUFormControlado(Of clrPersonalizacaoVerba).Controlador
        Get
            ' Because the controller is created once and then reused, any state it keeps carries
            ' over from one event to the next.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrPersonalizacaoVerba _
        Implements SULibrary.ISUFormControlado(Of clrPersonalizacaoVerba).CriaAssociaControlador
        ' The controller gets the form's control references here, before any forwarded event
        ' reaches it.
        Dim controlador As clrPersonalizacaoVerba = New clrPersonalizacaoVerba(Me)
        controlador.cboClassificacao = Me.cboClassificacao
        controlador.chkVerbasFormadoras = Me.chkVerbasFormadoras
        controlador.trgPersonalizacao = Me.trgPersonalizacao
        controlador.sbbButtonBar = Me.sbbButtonBar
        controlador.trgPersonalizacao = Me.trgPersonalizacao
        Return controlador
    End Function

    Private Sub cboClassificacao_Click() Handles cboClassificacao.Click
        Controlador.cboClassificacao_Click()
    End Sub

    Private Sub chkVerbasFormadoras_Click() Handles chkVerbasFormadoras.Click
        Controlador.chkVerbasFormadoras_Click()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller sets reaches this method's caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub trgPersonalizacao_ButtonClick() Handles trgPersonalizacao.ButtonClick
        Controlador.trgPersonalizacao_ButtonClick()
    End Sub

    Private Sub trgPersonalizacao_ColumnChange() Handles trgPersonalizacao.ColumnChange
        Controlador.trgPersonalizacao_ColumnChange()
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
