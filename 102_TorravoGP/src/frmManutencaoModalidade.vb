' Routes the events of the modality maintenance form to one controller object, which holds the
' behaviour. The controller is built on first access to Controlador and receives references to the
' form's combos, lists, buttons, checkbox, masked date field and button bar, so it acts directly
' on these controls. Each event handler reads Controlador, so whichever event fires first creates
' it. InitializeComponents sets ObjectIsInitializing while the designer setup runs.
Partial Class frmManutencaoModalidade
    Implements SULibrary.ISUFormControlado(Of clrManutencaoModalidade)

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the property is first read and is then
    ''' reused for the life of the form.
    ''' </summary>
    Private glfControlador As clrManutencaoModalidade
    ''' <summary>
    ''' Controlador do frmManutencaoModalidade.
    ''' </summary>
    ''' <returns>Retorna a instância do Controlador associado ao determinado frmManutencaoModalidade.</returns>
    Public ReadOnly Property Controlador() As clrManutencaoModalidade Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrManutencaoModalidade).Controlador
        Get
            ' The first read builds the controller once and later reads return the same instance,
            ' so state kept in the controller survives between events.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Cria o Controlador associado ao frmManutencaoModalidade.
    ''' </summary>
    ''' <returns>Retorna uma instância nova de clrManutencaoModalidade.vb.</returns>
    Public Function CriaAssociaControlador() As Torravo.GP.clrManutencaoModalidade Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrManutencaoModalidade).CriaAssociaControlador
        ' The object initializer assigns these control references only after the constructor has
        ' run with the form, so the constructor cannot yet use them. Any control added here must
        ' also exist as a settable member on the controller.
        Return New Torravo.GP.clrManutencaoModalidade(Me) With {.cboModalidadeFim = Me.cboModalidadeFim, .cboModalidadeIni = Me.cboModalidadeIni, .sbbButtonBar = Me.sbbButtonBar, .lstModalidadeFim = Me.lstModalidadeFim, .lstModalidadeini = Me.lstModalidadeini, .chkCompetencia13 = Me.chkCompetencia13, .Label2 = Me.Label2, .mskdtCompetencia = Me.mskdtCompetencia, .cmdEspecificoFim = Me.cmdEspecificoFim, .cmdEspecificoIni = Me.cmdEspecificoIni, .cmdtodosFim = Me.cmdtodosFim, .cmdTodosIni = Me.cmdTodosIni}
    End Function
#Region "Controles"

    ''' <summary>
    ''' Each handler only delegates, so changes in logic belong in the controller method of the same
    ''' name.
    ''' </summary>
    Private Sub cboModalidadeFim_Click() Handles cboModalidadeFim.Click
        Controlador.cboModalidadeFim_Click()
    End Sub

    Private Sub cboModalidadeIni_Click() Handles cboModalidadeIni.Click
        Controlador.cboModalidadeIni_Click()
    End Sub

    Private Sub cboModalidadeIni_Leave() Handles cboModalidadeIni.Leave
        Controlador.cboModalidadeIni_Leave()
    End Sub

    Private Sub chkCompetencia13_Leave() Handles chkCompetencia13.Leave
        Controlador.chkCompetencia13_Leave()
    End Sub

    Private Sub cmdEspecificoFim_Click() Handles cmdEspecificoFim.Click
        Controlador.cmdEspecificoFim_Click()
    End Sub


    Private Sub cmdEspecificoIni_Click() Handles cmdEspecificoIni.Click
        Controlador.cmdEspecificoIni_Click()
    End Sub


    Private Sub cmdtodosFim_Click() Handles cmdtodosFim.Click
        Controlador.cmdtodosFim_Click()
    End Sub


    Private Sub cmdTodosIni_Click() Handles cmdTodosIni.Click
        Controlador.cmdTodosIni_Click()
    End Sub


    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub


    Private Sub mskdtCompetencia_Leave() Handles mskdtCompetencia.Leave
        Controlador.mskdtCompetencia_Leave()
    End Sub


    ''' <summary>
    ''' Grava, Imprime and Limpa are button bar events, forwarded the same way as the control events
    ''' above.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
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


    Private Sub mskdtCompetencia_ButtonClick() Handles mskdtCompetencia.ButtonClick
        Controlador.mskdtCompetencia_ButtonClick()
    End Sub
#End Region

    <Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub
End Class
