' Each event handler on this form hands the event straight to a controller object, so the form
' keeps no behaviour of its own beyond hiding three container borders at load. The controller is
' created on the first read of Controlador and receives references to the form and to each control
' it works with. The tab strip, grids, masked fields, column navigation buttons, text box and
' button bar each forward to a controller method of the same name, passing their arguments
' unchanged. ByRef arguments are passed by reference, so any value the controller assigns to them
' goes back to the control that raised the event.
Partial Public Class frmParametrizacaoDirf
    Implements SULibrary.ISUFormControlado(Of clrParametrizacaoDirf)

    ''' <summary>
    ''' Holds the controller after it is created and stays Nothing until Controlador is first read.
    ''' Every handler below goes through the property, never this field, so none of them can see it
    ''' unset.
    ''' </summary>
    Private glfControlador As clrParametrizacaoDirf
    Public ReadOnly Property Controlador() As clrParametrizacaoDirf Implements SULibrary.ISUFormControlado(Of clrParametrizacaoDirf).Controlador
        Get
            ' Because the controller is built on first access, whichever event fires first, even
            ' one before Form_Load, gets a fully wired controller. Later reads return the same
            ' instance, so any state the controller keeps lasts across events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrParametrizacaoDirf Implements ISUFormControlado(Of clrParametrizacaoDirf).CriaAssociaControlador
        ' The With block assigns these members after the constructor returns, so the constructor
        ' cannot use any of them. Any control the controller needs to reach must also be added to
        ' this list, because this is the only place control references are handed over.
        Return New clrParametrizacaoDirf(Me) With {
            .picTabs = Me.picTabs,
            .mskdtAnoBase = Me.mskdtAnoBase,
            .tgrVerbas = Me.tgrVerbas,
            .cboTipoValor = Me.cboTipoValor,
            .cmdProximaColuna = Me.cmdProximaColuna,
            .cmdColunaAnterior = Me.cmdColunaAnterior,
            .cmdUltimaColuna = Me.cmdUltimaColuna,
            .cmdPrimeiraColuna = Me.cmdPrimeiraColuna,
            .Label7 = Me.Label7,
            .sbbButtonBar = Me.sbbButtonBar,
            .txtnrColuna = Me.txtnrColuna,
            .txtdsColuna = Me.txtdsColuna,
            .mskcdEtiqueta = Me.mskcdEtiqueta,
            .mskCdFormatacao = Me.mskCdFormatacao,
            .mskNatureza = Me.mskNatureza,
            .picValores = Me.picValores,
            .tgrTopico = Me.tgrTopico,
            .mskNrCpf = Me.mskNrCpf,
            .tgrEmpresas = Me.tgrEmpresas,
            .chkFundacaoPublicaDireitoPrivado = Me.chkFundacaoPublicaDireitoPrivado,
            .picDados = Me.picDados,
            .picAgrupamento = Me.picAgrupamento
        }
    End Function

    Private Sub cboTipoValor_Leave() Handles cboTipoValor.Leave
        Controlador.cboTipoValor_Leave()
    End Sub

    ''' <summary>
    ''' The event name arrives as a plain string, and choosing what to do for each name is left
    ''' entirely to the controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub cmdColunaAnterior_Click() Handles cmdColunaAnterior.Click
        Controlador.cmdColunaAnterior_Click()
    End Sub

    Private Sub txtnrColuna_ButtonClick() Handles txtnrColuna.ButtonClick
        Controlador.txtnrColuna_ButtonClick()
    End Sub

    Private Sub mskcdEtiqueta_ButtonClick() Handles mskcdEtiqueta.ButtonClick
        Controlador.mskcdEtiqueta_ButtonClick()
    End Sub

    Private Sub mskCdFormatacao_ButtonClick() Handles mskCdFormatacao.ButtonClick
        Controlador.mskCdFormatacao_ButtonClick()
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

    Private Sub cmdPrimeiraColuna_Click() Handles cmdPrimeiraColuna.Click
        Controlador.cmdPrimeiraColuna_Click()
    End Sub

    Private Sub cmdProximaColuna_Click() Handles cmdProximaColuna.Click
        Controlador.cmdProximaColuna_Click()
    End Sub

    Private Sub cmdUltimaColuna_Click() Handles cmdUltimaColuna.Click
        Controlador.cmdUltimaColuna_Click()
    End Sub

    Private Sub Form_Load()
        ' The three inner containers lose their borders before the controller's load runs, so its
        ' load logic starts with them already borderless.
        Me.picDados.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.picAgrupamento.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.picValores.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdEtiqueta_Leave() Handles mskcdEtiqueta.Leave
        Controlador.mskcdEtiqueta_Leave()
    End Sub

    Private Sub mskCdFormatacao_Leave() Handles mskCdFormatacao.Leave
        Controlador.mskCdFormatacao_Leave()
    End Sub

    Private Sub mskdtAnoBase_Enter() Handles mskdtAnoBase.Enter
        Controlador.mskdtAnoBase_Enter()
    End Sub

    Private Sub mskdtAnoBase_Leave() Handles mskdtAnoBase.Leave
        Controlador.mskdtAnoBase_Leave()
    End Sub

    Private Sub mskNatureza_Leave() Handles mskNatureza.Leave
        Controlador.mskNatureza_Leave()
    End Sub

    ''' <summary>
    ''' PreviousTab is passed by reference, so a value the controller writes to it goes back to the
    ''' tab control.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are passed through by reference, so whatever the controller assigns to
    ''' them is what the tab control reads once this handler returns.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    Private Sub tgrEmpresas_ButtonClick() Handles tgrEmpresas.ButtonClick
        Controlador.tgrEmpresas_ButtonClick()
    End Sub

    Private Sub tgrEmpresas_ColumnChange() Handles tgrEmpresas.ColumnChange
        Controlador.tgrEmpresas_ColumnChange()
    End Sub

    ''' <summary>
    ''' Row is passed by value, so the controller gets the inserted row's index but cannot change
    ''' what the grid sees.
    ''' </summary>
    Private Sub tgrEmpresas_RowInsert(ByVal Row As Integer) Handles tgrEmpresas.RowInsert
        Controlador.tgrEmpresas_RowInsert(Row)
    End Sub

    Private Sub tgrEmpresas_RowDelete(ByVal Row As Integer) Handles tgrEmpresas.RowDelete
        Controlador.tgrEmpresas_RowDelete(Row)
    End Sub

    Private Sub tgrTopico_Click() Handles tgrTopico.Click
        Controlador.tgrTopico_Click()
    End Sub

    Private Sub tgrTopico_ButtonClick() Handles tgrTopico.ButtonClick
        Controlador.tgrTopico_ButtonClick()
    End Sub

    Private Sub tgrTopico_RowInsert(ByVal Row As Integer) Handles tgrTopico.RowInsert
        Controlador.tgrTopico_RowInsert(Row)
    End Sub

    Private Sub tgrTopico_RowDelete(ByVal Row As Integer) Handles tgrTopico.RowDelete
        Controlador.tgrTopico_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is passed by reference, so the controller can replace the key code and the text box
    ''' receives the new value.
    ''' </summary>
    Private Sub txtnrColuna_KeyPress(ByRef KeyAscii As Short) Handles txtnrColuna.KeyPress
        Controlador.txtnrColuna_KeyPress(KeyAscii)
    End Sub

    Private Sub txtnrColuna_Leave() Handles txtnrColuna.Leave
        Controlador.txtnrColuna_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
