' Forwards the events of its option buttons, check boxes, masked fields and button bar to a
' clrCertidaoTempoServico controller, which holds the logic, so the form itself only wires events
' and hands over its controls. The controller is built on first access to Controlador, receiving
' the form and references to those controls, and is then cached so each handler talks to the same
' instance. Since handlers carry no logic of their own, behaviour changes belong in the
' controller.
Partial Public Class frmCertidaoTempoServico
    Implements SULibrary.ISUFormControlado(Of clrCertidaoTempoServico)

    Public ReadOnly Property Controlador As clrCertidaoTempoServico Implements SULibrary.ISUFormControlado(Of clrCertidaoTempoServico).Controlador
        Get
            ' Lazy creation: whichever handler runs first builds the controller, and later calls
            ' reuse the cached field, so the control references are captured only once.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Private glfControlador As clrCertidaoTempoServico

    ''' <summary>
    ''' Called from Controlador on first use; the object initializer copies the form's control
    ''' references into the controller, so a control added to the form must also be assigned here
    ''' for the controller to receive it through this path.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrCertidaoTempoServico Implements SULibrary.ISUFormControlado(Of clrCertidaoTempoServico).CriaAssociaControlador
        Return New clrCertidaoTempoServico(Me) With {
            .optTempPessoa = optTempPessoa,
            .optTempPessoaINSS = optTempPessoaINSS,
            .chkOutrosEmpregos = chkOutrosEmpregos,
            .chkApuracaoPadraoINSS = chkApuracaoPadraoINSS,
            .chkFormatador = chkFormatador,
            .optTempContrato = optTempContrato,
            .sbbButtonBar = sbbButtonBar,
            .mskcdAgenteNocivo = mskcdAgenteNocivo,
            .mskqtTempoDeMasc = mskqtTempoDeMasc,
            .mskqtTempoAMasc = mskqtTempoAMasc,
            .mskqtTempoAFem = mskqtTempoAFem,
            .mskqtTempoDeFem = mskqtTempoDeFem,
            .mskIdadeMasc = mskIdadeMasc,
            .mskIdadeFem = mskIdadeFem,
            .mskDtRefPeriodo = mskDtRefPeriodo,
            .chkConsiderarFevereiro28diasAnoBissexto = chkConsiderarFevereiro28diasAnoBissexto}

    End Function


    Private Sub chkApuracaoPadraoINSS_Leave() Handles chkApuracaoPadraoINSS.Leave
        Controlador.chkApuracaoPadraoINSS_Leave()

    End Sub

    Private Sub chkFormatador_Leave() Handles chkFormatador.Leave
        Controlador.chkFormatador_Leave()

    End Sub

    ''' <summary>
    ''' Click and Leave on this check box go to separate controller methods.
    ''' </summary>
    Private Sub chkOutrosEmpregos_Click() Handles chkOutrosEmpregos.Click
        Controlador.chkOutrosEmpregos_Click()

    End Sub


    Private Sub chkOutrosEmpregos_Leave() Handles chkOutrosEmpregos.Leave
        Controlador.chkOutrosEmpregos_Leave()
    End Sub

    Private Sub optTempContrato_Leave() Handles optTempContrato.Leave
        Controlador.optTempContrato_Leave()

    End Sub

    Private Sub optTempPessoa_Leave() Handles optTempPessoa.Leave
        Controlador.optTempPessoa_Leave()
    End Sub

    Private Sub optTempPessoaINSS_Leave() Handles optTempPessoaINSS.Leave
        Controlador.optTempPessoaINSS_Leave()

    End Sub

    ''' <summary>
    ''' The event name raised by the button bar is passed on unchanged, and the controller chooses
    ''' what to do with it.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)

    End Sub

    Private Sub mskcdAgenteNocivo_ButtonClick() Handles mskcdAgenteNocivo.ButtonClick
        Controlador.mskcdAgenteNocivo_ButtonClick()

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub


    Private Sub Form_Load()
        Controlador.Form_Load()

    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value set by the controller reaches whoever called Form_Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdAgenteNocivo_Leave() Handles mskcdAgenteNocivo.Leave
        Controlador.mskcdAgenteNocivo_Leave()

    End Sub

    Private Sub mskIdadeFem_Leave() Handles mskIdadeFem.Leave
        Controlador.mskIdadeFem_Leave()

    End Sub

    Private Sub mskIdadeMasc_Leave() Handles mskIdadeMasc.Leave
        Controlador.mskIdadeMasc_Leave()

    End Sub

    Private Sub mskqtTempoAFem_Leave() Handles mskqtTempoAFem.Leave
        Controlador.mskqtTempoAFem_Leave()
    End Sub

    Private Sub mskqtTempoAMasc_Leave() Handles mskqtTempoAMasc.Leave
        Controlador.mskqtTempoAMasc_Leave()

    End Sub

    Private Sub mskqtTempoDeFem_Leave() Handles mskqtTempoDeFem.Leave
        Controlador.mskqtTempoDeFem_Leave()

    End Sub

    Private Sub mskqtTempoDeMasc_Leave() Handles mskqtTempoDeMasc.Leave
        Controlador.mskqtTempoDeMasc_Leave()

    End Sub


    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
