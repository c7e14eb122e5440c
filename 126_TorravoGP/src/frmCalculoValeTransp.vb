''' <summary>
''' Gives the vale-transporte calculation screen a controller of type clrCalculoValeTransp and hands
''' it the logic. The controller is created lazily on first use of the Controlador property, and at
''' that point receives references to the form's check boxes, option buttons, masked fields, frames,
''' labels, grid and button bar. Each handler below only forwards its event, with any arguments, to
''' the controller method of the same name. Control state therefore lives in the form's controls,
''' and the behaviour lives in the controller.
''' </summary>
Public Class frmCalculoValeTransp
	Implements SULibrary.ISUFormControlado(Of clrCalculoValeTransp)
#Region "Controlador: Gerado pelo Simplifica UI for VisualStudio (06/01/2016)"
    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the property is first read.
    ''' </summary>
    Private glfControlador As clrCalculoValeTransp
    Public Overloads ReadOnly Property Controlador() As clrCalculoValeTransp Implements SULibrary.ISUFormControlado(Of clrCalculoValeTransp).Controlador
        Get
            ' The first read builds the controller and stores it here. Every later read, including
            ' every forwarded event, reuses that single instance, so state held by the controller
            ' persists for the form's lifetime.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Builds a new controller bound to this form and gives it the control references it needs.
    ''' Each call makes a fresh instance, so code that wants the shared controller should go through
    ''' Controlador instead.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrCalculoValeTransp Implements SULibrary.ISUFormControlado(Of clrCalculoValeTransp).CriaAssociaControlador
        ' This local has the same name as the field and hides it, so the new instance reaches the
        ' field only through the assignment in Controlador.
        Dim glfControlador As New clrCalculoValeTransp(Me)
        ' The controller gets references, not copies, so whatever it reads or changes on these
        ' controls is what the user sees.
        With glfControlador
            .chkInFeriado = Me.chkInFeriado
            .chkInFerias = Me.chkInFerias
            .chkInAfastamento = Me.chkInAfastamento
            .chkInFalta = Me.chkInFalta
            .sbbButtonBar = Me.sbbButtonBar
            .chkqtMensal = Me.chkqtMensal
            .chkCritica = Me.chkCritica
            .optDistinto = Me.optDistinto
            .chkInFeriadoApura = Me.chkInFeriadoApura
            .optApuracao = Me.optApuracao
            .optEscala = Me.optEscala
            .chkInFeriasApura = Me.chkInFeriasApura
            .FraPelaDtApuracao = Me.FraPelaDtApuracao
            .FraPeriodos = Me.FraPeriodos
            .mskDtApura = Me.mskDtApura
            .mskDtRefDesconto = Me.mskDtRefDesconto
            .cmdCancela = Me.cmdCancela
            .pnlPercentual = Me.pnlPercentual
            .pnlFuncionario = Me.pnlFuncionario
            .lblFuncionario = Me.lblFuncionario
            .TrgMostradata = Me.TrgMostradata
            .lblDtFeriado = Me.lblDtFeriado
            .lblDtFerias = Me.lblDtFerias
            .lblDtAfastamento = Me.lblDtAfastamento
            .lblDtFaltas = Me.lblDtFaltas
        End With
        Return glfControlador
    End Function
#End Region
#Region "Tratadores de Eventos: Gerado pelo Simplifica UI for VisualStudio (06/01/2016)"
    Private Sub chkCritica_Leave() Handles chkCritica.Leave
        Me.Controlador.chkCritica_Leave()
    End Sub
    Private Sub chkInAfastamento_Leave() Handles chkInAfastamento.Leave
        Me.Controlador.chkInAfastamento_Leave()
    End Sub
    Private Sub chkInFalta_Leave() Handles chkInFalta.Leave
        Me.Controlador.chkInFalta_Leave()
    End Sub
    Private Sub chkInFeriado_Leave() Handles chkInFeriado.Leave
        Me.Controlador.chkInFeriado_Leave()
    End Sub
    Private Sub chkInFeriadoApura_Leave() Handles chkInFeriadoApura.Leave
        Me.Controlador.chkInFeriadoApura_Leave()
    End Sub
    Private Sub chkInFerias_Leave() Handles chkInFerias.Leave
        Me.Controlador.chkInFerias_Leave()
    End Sub
    Private Sub chkInFeriasApura_Leave() Handles chkInFeriasApura.Leave
        Me.Controlador.chkInFeriasApura_Leave()
    End Sub
    Private Sub chkqtMensal_Leave() Handles chkqtMensal.Leave
        Me.Controlador.chkqtMensal_Leave()
    End Sub
    ''' <summary>
    ''' Cancel and UnloadMode are ByRef, so the controller can set Cancel to change the outcome of
    ''' the close request.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Me.Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub
    Private Sub optDistinto_Click() Handles optDistinto.Click
        Me.Controlador.optDistinto_Click()
    End Sub
    Private Sub optDistinto_Leave() Handles optDistinto.Leave
        Me.Controlador.optDistinto_Leave()
    End Sub
    ''' <summary>
    ''' The button bar passes a string naming the event, and this handler relays it unchanged for
    ''' the controller to branch on.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Me.Controlador.cmdCancela_Click()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub
    ''' <summary>
    ''' Unlike the handlers above, Form_Load, Form_Paint, Form_Unload and Form_QueryUnload carry no
    ''' Handles clause, so they run only when something calls them.
    ''' </summary>
    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        Me.Controlador.Form_Paint()
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub mskDtRefDesconto_Enter() Handles mskDtRefDesconto.Enter
        Me.Controlador.mskDtRefDesconto_Enter()
    End Sub
    Private Sub mskDtRefDesconto_Leave() Handles mskDtRefDesconto.Leave
        Me.Controlador.mskDtRefDesconto_Leave()
    End Sub
    Private Sub optApuracao_Click() Handles optApuracao.Click
        Me.Controlador.optApuracao_Click()
    End Sub
    Private Sub optApuracao_Leave() Handles optApuracao.Leave
        Me.Controlador.optApuracao_Leave()
    End Sub
    Private Sub optEscala_Click() Handles optEscala.Click
        Me.Controlador.optEscala_Click()
    End Sub
    Private Sub optEscala_Leave() Handles optEscala.Leave
        Me.Controlador.optEscala_Leave()
    End Sub
    ''' <summary>
    ''' VB names are case-insensitive, so trgMostraData and TrgMostradata are the same grid control.
    ''' All three grid handlers attach to it.
    ''' </summary>
    Private Sub trgMostraData_CellChange() Handles TrgMostradata.CellChange
        Me.Controlador.trgMostraData_CellChange()
    End Sub
    Private Sub TrgMostradata_Click() Handles TrgMostradata.Click
        Me.Controlador.TrgMostradata_Click()
    End Sub
    Private Sub trgMostraData_Enter() Handles TrgMostradata.Enter
        Me.Controlador.trgMostraData_Enter()
    End Sub
#End Region

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		ObjectIsInitializing = True
		InitializeComponent()
		ObjectIsInitializing = False
	End Sub
End Class
