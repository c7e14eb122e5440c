Partial Public Class frmTCMGGera
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTCMGGera)

    'Sub new: método construtor substituido pois ao instânciar, já associa seu devido Controlador 
    Public Sub New()
        MyBase.New()
        'Inicializa componentes
        Me.InitializeComponents()
    End Sub
    'Propriedade Controlador: Instancia o Controlador de acordo com o caso,não sendo mais necessário instanciar os Controladores individualmente 
    Public Overloads ReadOnly Property Controlador() As clrTCMGGera Implements SULibrary.ISUFormControlado(Of clrTCMGGera).Controlador
        Get
            ' The controller is created on first use rather than in New, so every handler below
            ' shares one instance. It copies the designer's control references, so it must not be
            ' reached before InitializeComponents has run.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()             'Cria o ControladorSe ele ñ existir
            Return glfControlador
        End Get
    End Property
    Private glfControlador As clrTCMGGera
    'Função CriaAssociaControlador: Instancia o Controlador com as propriedades do designer, e retorna sua referência  
    Public Overloads Function CriaAssociaControlador() As clrTCMGGera Implements ISUFormControlado(Of clrTCMGGera).CriaAssociaControlador
        ' These are the form's own control objects, so the controller acts directly on the widgets
        ' this form shows.
        Return New clrTCMGGera(Me) With {
            .pnlAviso = pnlAviso,
            .mskdtCompetenciaDe = mskdtCompetenciaDe,
            .mskdtCompetenciaAte = mskdtCompetenciaAte,
            .cboModeloRelatorio = cboModeloRelatorio,
            .sbbButtonBar = sbbButtonBar,
            .cmdCancelaProcesso = cmdCancelaProcesso
        }
    End Function
    'Procedures mapeando os eventos do form para os eventos do controlador
    Private Sub cboModeloRelatorio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboModeloRelatorio.KeyDown
        ' KeyCode and Shift go by reference, so any change the controller makes reaches the
        ' control's event.
        Controlador.cboModeloRelatorio_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub cboModeloRelatorio_Leave() Handles cboModeloRelatorio.Leave
        Controlador.cboModeloRelatorio_Leave()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, X, Y)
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
    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel goes by reference, so whatever value the controller sets is returned to the
        ' caller.
        Controlador.Form_Unload(Cancel)
    End Sub
    'Código para incializar componentes do designer (antes era no class_initialize)
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
