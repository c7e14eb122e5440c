' Connects a form's controls to a controller object that holds the behaviour, and this part only
' wires the two together. The controller is built on first use of Controlador, which gives it the
' form and a reference to each of the form's controls. Each event handler and lifecycle method
' passes straight through to the controller method with the same name, with its arguments
' unchanged.
Partial Class frmComunicacaoCancFerias
    Implements SULibrary.ISUFormControlado(Of clrComunicacaoCancFerias)

    ''' <summary>
    ''' Holds the controller once it is built. The Controlador getter fills it on first read and
    ''' returns the same instance afterwards.
    ''' </summary>
    Private glfControlador As clrComunicacaoCancFerias

    Public ReadOnly Property Controlador As clrComunicacaoCancFerias Implements SULibrary.ISUFormControlado(Of clrComunicacaoCancFerias).Controlador
        Get
            ' The first read of Controlador builds the controller, so the controls must already
            ' exist by then, because their references are copied at creation.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new controller and does not store it in glfControlador. Use Controlador
    ''' to get the shared instance.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrComunicacaoCancFerias Implements SULibrary.ISUFormControlado(Of clrComunicacaoCancFerias).CriaAssociaControlador
        ' Every control reference is copied into the controller member of the same name, so the
        ' controller acts on these very controls.
        Return New clrComunicacaoCancFerias(Me) With {.chkEmiteFormatador = chkEmiteFormatador, .mskCdTexto = mskCdTexto, .mskTextoParaDepartamento = mskTextoParaDepartamento, .mskNivelLotacao = mskNivelLotacao, .sbbButtonBar = sbbButtonBar, .optIndividual = optIndividual, .mskSqContrato = mskSqContrato, .chkClassificaPorLotacao = chkClassificaPorLotacao, .optProgramadas = optProgramadas, .mskNrDiasFalta = mskNrDiasFalta, .mskDtComunicacao = mskDtComunicacao, .txtCdMatricula = txtCdMatricula, .txtNmFuncionario = txtNmFuncionario, .mskDtBase = mskDtBase, .frmIndividual = frmIndividual}
    End Function

    Private Sub chkEmiteFormatador_Click() Handles chkEmiteFormatador.Click
        Controlador.chkEmiteFormatador_Click()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub mskNivelLotacao_ButtonClick() Handles mskNivelLotacao.ButtonClick
        Controlador.mskNivelLotacao_ButtonClick()
    End Sub

    Private Sub mskNivelLotacao_Leave() Handles mskNivelLotacao.Leave
        Controlador.mskNivelLotacao_Leave()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        ' The controller decides what each parEvento value means.
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskCdTexto_ButtonClick() Handles mskCdTexto.ButtonClick
        Controlador.mskCdTexto_ButtonClick()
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

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel is ByRef, so a value the controller writes to it reaches the caller of
        ' Form_Unload.
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdTexto_Leave() Handles mskCdTexto.Leave
        Controlador.mskCdTexto_Leave()
    End Sub

    Private Sub mskDtBase_Leave() Handles mskDtBase.Leave
        Controlador.mskDtBase_Leave()
    End Sub

    Private Sub mskDtComunicacao_Leave() Handles mskDtComunicacao.Leave
        Controlador.mskDtComunicacao_Leave()
    End Sub

    Private Sub mskNrDiasFalta_Leave() Handles mskNrDiasFalta.Leave
        Controlador.mskNrDiasFalta_Leave()
    End Sub

    Private Sub optIndividual_Click() Handles optIndividual.Click
        Controlador.optIndividual_Click()
    End Sub

    Private Sub optProgramadas_Click() Handles optProgramadas.Click
        Controlador.optProgramadas_Click()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
