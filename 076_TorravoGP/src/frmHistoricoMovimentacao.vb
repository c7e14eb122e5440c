''' <summary>
''' Displays an employee's movement history in tabbed grids and hands its logic to a
''' clrHistoricoMovimentacao controller. The controller is built on first use of Controlador, which
''' gives it the form and references to its checkboxes, grids, text fields, export and print frames
''' and tab control. Most event handlers simply forward to the controller method of the same name.
''' The export, print and load handlers first stretch panExporta to the form's size and centre the
''' export or print frame in it, with the shared OK and Cancel buttons just below, before
''' delegating.
''' </summary>
Public Class frmHistoricoMovimentacao
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrHistoricoMovimentacao)
#Region "Associação de Controlador"

    Dim glfControlador As clrHistoricoMovimentacao
    ''' <summary>
    ''' Every handler goes through this property, so the controller is created once, on the first
    ''' event, and that same instance is reused afterwards.
    ''' </summary>
    ReadOnly Property Controlador() As clrHistoricoMovimentacao Implements SULibrary.ISUFormControlado(Of clrHistoricoMovimentacao).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a fresh controller on each call and does not cache it, so calling this directly
    ''' instead of through Controlador gives a second controller separate from the one the handlers
    ''' use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrHistoricoMovimentacao Implements ISUFormControlado(Of clrHistoricoMovimentacao).CriaAssociaControlador
        Dim retorno As New clrHistoricoMovimentacao(Me)
        With retorno
            .chkGuiaTodos = chkGuiaTodos
            .chkLocalContabil = chkLocalContabil
            .chkGuiaAfastamento = chkGuiaAfastamento
            .chkGuiaCargos = chkGuiaCargos
            .chkGuiaSalario = chkGuiaSalario
            .chkGuiaLotacao = chkGuiaLotacao
            .chkGuiaFerias = chkGuiaFerias
            .chkGuiaVinculo = chkGuiaVinculo
            .chkGuiaFaixaTempo = chkGuiaFaixaTempo
            .chkContratoSuplementar = chkContratoSuplementar
            .chkBeneficiario = chkBeneficiario
            .grdHistoricoAfastamento = grdHistoricoAfastamento
            .sbbButtonBar = sbbButtonBar
            .cmdCancelexporta = cmdCancelexporta
            .panExporta = panExporta
            .fraExporta = fraExporta
            .cmdOkexporta = cmdOkexporta
            .fraImprime = fraImprime
            .txtNmFuncionario = txtNmFuncionario
            .txtCdMatricula = txtCdMatricula
            .mskSqContrato = mskSqContrato
            .txtNrFichaRegistro = txtNrFichaRegistro
            .lblnmFilial = lblnmFilial
            .txtNmArquivo = txtNmArquivo
            .chkAcentuacao = chkAcentuacao
            .optEspecificoexp = optEspecificoexp
            .optGeralexp = optGeralexp
            .grdHistoricoCargo = grdHistoricoCargo
            .grdHistoricoSalarial = grdHistoricoSalarial
            .grdHistoricoLotacao = grdHistoricoLotacao
            .grdHistoricoFerias = grdHistoricoFerias
            .grdHistoricoVinculo = grdHistoricoVinculo
            .grdFaixaTempo = grdFaixaTempo
            .grdContatoSuplementar = grdContatoSuplementar
            .grdHistoricoBeneficiarios = grdHistoricoBeneficiarios
            .gridLocalContabil = gridLocalContabil
            .SSTab1 = SSTab1
        End With
        Return retorno
    End Function

#End Region


#Region "Área de Declaração de Objetos"

    Private Sub chkGuiaTodos_Click() Handles chkGuiaTodos.Click
        Controlador.chkGuiaTodos_Click()
    End Sub

    Private Sub grdHistoricoAfastamento_Enter() Handles grdHistoricoAfastamento.Enter
        Controlador.grdHistoricoAfastamento_Enter()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Select Case parEvento
            Case "Exporta"
                ' Example: with a panel 600 high and a frame 200 high, the frame's Top is 200.
                ' With a frame at Left 100 and Width 400 and two 80-wide buttons, OK lands at Left
                ' 340 and Cancel at 420, so the buttons sit side by side, right-aligned under the
                ' frame.
                panExporta.Width = Me.Width
                panExporta.Height = Me.Height
                fraExporta.Top = (panExporta.Height - fraExporta.Height) / 2
                fraExporta.Left = (panExporta.Width - fraExporta.Width) / 2
                cmdOkexporta.Top = fraExporta.Top + fraExporta.Height
                cmdOkexporta.Left = fraExporta.Left + fraExporta.Width - cmdOkexporta.Width - cmdCancelexporta.Width
                cmdCancelexporta.Top = fraExporta.Top + fraExporta.Height
                cmdCancelexporta.Left = fraExporta.Left + fraExporta.Width - cmdCancelexporta.Width
                ' The panel was just sized to the form, so this works out to 0 and the panel
                ' covers the form from its origin.
                panExporta.Top = (Me.Height - panExporta.Height) / 2
                panExporta.Left = (Me.Width - panExporta.Width) / 2
        End Select
        ' The controller gets every OutrosEventos value, not only "Exporta". The layout runs
        ' first, so the controller acts on controls that are already positioned.
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub cmdCancelexporta_Click() Handles cmdCancelexporta.Click
        Controlador.cmdCancelexporta_Click()
    End Sub

    ''' <summary>
    ''' Uses the same panel and the same OK and Cancel buttons as export, but centres fraImprime
    ''' instead of fraExporta.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        panExporta.Width = Me.Width
        panExporta.Height = Me.Height
        fraImprime.Top = (panExporta.Height - fraImprime.Height) / 2
        fraImprime.Left = (panExporta.Width - fraImprime.Width) / 2
        cmdOkexporta.Top = fraImprime.Top + fraImprime.Height
        cmdOkexporta.Left = fraImprime.Left + fraImprime.Width - cmdOkexporta.Width - cmdCancelexporta.Width
        cmdCancelexporta.Top = fraImprime.Top + fraImprime.Height
        cmdCancelexporta.Left = fraImprime.Left + fraImprime.Width - cmdCancelexporta.Width
        panExporta.Top = (Me.Height - panExporta.Height) / 2
        panExporta.Left = (Me.Width - panExporta.Width) / 2
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdOkexporta_Click() Handles cmdOkexporta.Click
        Controlador.cmdOkexporta_Click()
    End Sub

    ''' <summary>
    ''' Lays out the print frame ahead of time, but leaves panExporta's Top and Left unset until
    ''' export or print runs.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        panExporta.Width = Me.Width
        panExporta.Height = Me.Height
        fraImprime.Top = (panExporta.Height - fraImprime.Height) / 2
        fraImprime.Left = (panExporta.Width - fraImprime.Width) / 2
        cmdOkexporta.Top = fraImprime.Top + fraImprime.Height
        cmdOkexporta.Left = fraImprime.Left + fraImprime.Width - cmdOkexporta.Width - cmdCancelexporta.Width
        cmdCancelexporta.Top = fraImprime.Top + fraImprime.Height
        cmdCancelexporta.Left = fraImprime.Left + fraImprime.Width - cmdCancelexporta.Width
        'FontBold deve estar false neste label
        lblnmFilial.FontBold = False
        Controlador.Form_Load()
    End Sub

    Private Sub optEspecificoexp_Leave() Handles optEspecificoexp.Leave
        Controlador.optEspecificoexp_Leave()
    End Sub

    Private Sub optGeralexp_Leave() Handles optGeralexp.Leave
        Controlador.optGeralexp_Leave()
    End Sub

    ''' <summary>
    ''' This method has no Handles clause, so it runs only if it is attached with AddHandler.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs)
        Controlador.SelecaoFuncionario_AposSelecao(sender, e)
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are passed ByRef, so the controller can redirect or cancel the tab
    ''' switch.
    ''' </summary>
    Private Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTab1.Changing
        Controlador.SSTab1_Changing(NextTab, Cancel)
    End Sub

#End Region

    ''' <summary>
    ''' The ObjectIsInitializing flag is True only while the designer-generated InitializeComponent
    ''' runs.
    ''' </summary>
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

End Class
