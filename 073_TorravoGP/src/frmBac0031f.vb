' Form half of a form/controller pair: the form owns the controls, and each handled event is
' forwarded to a clrBac0031f controller, which is given references to the controls it works on.
' The controller is created on first access to Controlador and cached, so every handler shares one
' instance for the form's lifetime. Form_Load runs the controller's load logic before positioning
' the window, and Unload hands its by-reference Cancel flag to the controller.
Partial Public Class frmBac0031f
    Implements SULibrary.ISUFormControlado(Of clrBac0031f)

    '# Coloca a propriedade Controlador como somente leitura, permitindo apenas
    '# a leitura do controlador
    Public Shadows ReadOnly Property Controlador() As clrBac0031f Implements ISUFormControlado(Of clrBac0031f).Controlador
        Get
            ' The first event to read Controlador builds the controller, so the controls must
            ' already exist when it runs.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Private glfControlador As clrBac0031f

    '# Cria (e retorna) o objeto controlador associado
    Public Function CriaAssociaControlador() As clrBac0031f Implements SULibrary.ISUFormControlado(Of clrBac0031f).CriaAssociaControlador
        ' The object initializer sets the control references after the constructor finishes, so
        ' the constructor itself cannot use them.
        Return New clrBac0031f(Me) With _
                                 {.mskdtCompetenciaAte = Me.mskdtCompetenciaAte, _
                                  .mskdtCompetenciaDe = Me.mskdtCompetenciaDe, _
                                  .pnlAviso = Me.pnlAviso, _
                                  .cmdCancelaProcesso = Me.cmdCancelaProcesso, _
                                  .optExcluir = Me.optExcluir, _
                                  .cboTpCalculo = Me.cboTpCalculo, _
                                  .optSimular = Me.optSimular, _
                                  .sbbButtonBar = Me.sbbButtonBar
                                 }
    End Function
   
    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub
    Private Sub optExcluir_Leave() Handles optExcluir.Leave
        Controlador.optExcluir_Leave()
    End Sub
    Private Sub optSimular_Leave() Handles optSimular.Leave
        Controlador.optSimular_Leave()
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
        ' These are assigned after the controller's load logic, so they override any position that
        ' logic sets.
        Me.Top = 1
        Me.Left = 25
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)


    End Sub
    'ATENÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub
End Class
