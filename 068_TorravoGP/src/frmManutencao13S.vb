' Forwards the form's load, paint and unload events, the button bar's save and clear actions, and
' leaving the two abono and complemento masked fields to a clrManutencao13S controller. The
' controller is created lazily on first access to Controlador and receives the form and its input
' controls, so every handler works through that one instance.
Partial Class frmManutencao13S

    Implements SULibrary.ISUFormControlado(Of clrManutencao13S)

    Private glfControlador As clrManutencao13S

    Public ReadOnly Property Controlador() As clrManutencao13S Implements SULibrary.ISUFormControlado(Of clrManutencao13S).Controlador
        Get
            ' Created once and reused afterwards, so controller state lasts as long as the form.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrManutencao13S Implements ISUFormControlado(Of clrManutencao13S).CriaAssociaControlador
        ' Each control the controller needs must be assigned here, or the controller never
        ' receives it.
        Return New clrManutencao13S(Me) With {
               .txtCdMatricula = txtCdMatricula,
               .txtNmFuncionario = txtNmFuncionario,
               .mskSqContrato = mskSqContrato,
                .sbbButtonBar = sbbButtonBar,
                .mskNrAvosPerdidos = mskNrAvosPerdidos,
                .mskNrAvosAbonados = mskNrAvosAbonados,
                .mskNrAvosComplemento = mskNrAvosComplemento,
                .mskNrAvosTrabalhados = mskNrAvosTrabalhados,
                .mskdt13s = mskdt13s,
                .txtauxilio = txtauxilio
               }
    End Function
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub mskNrAvosAbonados_Leave() Handles mskNrAvosAbonados.Leave
        Controlador.mskNrAvosAbonados_Leave()
    End Sub
    Private Sub mskNrAvosComplemento_Leave() Handles mskNrAvosComplemento.Leave
        Controlador.mskNrAvosComplemento_Leave()
    End Sub
    'O Form reescreve o método InicializaComponentes para colocar códigos de 
    'personalização após a chamada do InitializeComponent
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        ObjectIsInitializing = True
        Me.InitializeComponent()
        ObjectIsInitializing = False

    End Sub

End Class
