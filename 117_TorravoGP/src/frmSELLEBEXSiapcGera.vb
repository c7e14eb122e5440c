' The form has no logic of its own. Each event handler shown forwards its call, with the same
' arguments, to one controller object of type clrSELLEBEXSiapcGera. That controller is created the
' first time the Controlador property is read. It receives the form itself and references to the
' form's inputs, check boxes, option buttons, button bar and warning panel. The same instance then
' serves every later event, so any state it keeps lasts for the life of the form.
Imports SULibrary

''' <summary>
''' Classe de apresentação para Geração de arquivos para o TCE-RS
''' </summary>
Public Class frmSELLEBEXSiapcGera

    Implements ISUFormControlado(Of clrSELLEBEXSiapcGera)

#Region "Implementação da interface ISUFormControlado"

    ''' <summary>
    ''' Backing field that stays Nothing until Controlador is first read, then holds the one
    ''' controller used by all handlers.
    ''' </summary>
    Private glfControlador As clrSELLEBEXSiapcGera

    ''' <summary>
    ''' Lazy getter. The first read builds and caches the controller, and later reads return the
    ''' cached instance. Every handler below goes through this property, so whichever event fires
    ''' first causes the controller to be created.
    ''' </summary>
    Public ReadOnly Property Controlador As clrSELLEBEXSiapcGera Implements ISUFormControlado(Of clrSELLEBEXSiapcGera).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller with the form as constructor argument and copies references to the
    ''' designer's controls into its members of the same names. The form only reaches it through the
    ''' Controlador getter. A direct call returns a separate controller that the handlers never use.
    ''' It should run only after InitializeComponent has created the controls, otherwise those
    ''' members receive Nothing.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrSELLEBEXSiapcGera Implements ISUFormControlado(Of clrSELLEBEXSiapcGera).CriaAssociaControlador
        Return New clrSELLEBEXSiapcGera(Me) With {
            .txtNMArquivo = Me.txtNMArquivo,
            .lblPnlAviso = Me.lblPnlAviso,
            .mskDtCompetenciaDe = Me.mskDtCompetenciaDe,
            .mskCdcadastro = Me.mskCdcadastro,
            .cboSetorGoverno = Me.cboSetorGoverno,
            .chkCadastro_1 = Me.chkCadastro_1,
            .chkFuncionario_3 = Me.chkFuncionario_3,
            .chkFolha_2 = Me.chkFolha_2,
            .chkAtualiza = Me.chkAtualiza,
            .optNovas = Me.optNovas,
            .chkVerbas_4 = Me.chkVerbas_4,
            .cmdCancelaProcesso = Me.cmdCancelaProcesso,
            .mskcdRemessa = Me.mskcdRemessa,
            .optTodos = Me.optTodos,
            .cmd = Me.cmd,
            .sbbButtonBar = Me.sbbButtonBar,
            .chkCalculo1 = Me.chkCalculo1,
            .chkCalculo3 = Me.chkCalculo3,
            .chkCalculo6 = Me.chkCalculo6,
            .chkCalculo9 = Me.chkCalculo9,
            .chkCalculo10 = Me.chkCalculo10,
            .chkCalculoOutros = Me.chkCalculoOutros,
            .txtnmRemessa = Me.txtnmRemessa,
            .pnlAviso = Me.pnlAviso,
            .mskDtCompetenciaAte = Me.mskDtCompetenciaAte
        }
    End Function

#End Region

    ''' <summary>
    ''' The constructor runs InitializeComponents. That method sets the base class's
    ''' ObjectIsInitializing to True around the designer's InitializeComponent call and resets it to
    ''' False afterwards.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub cboSetorGoverno_Enter() Handles cboSetorGoverno.Enter
        Controlador.cboSetorGoverno_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed by reference, so any value the controller assigns to them goes
    ''' back to whatever raised the event.
    ''' </summary>
    Private Sub cboSetorGoverno_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboSetorGoverno.KeyDown
        Controlador.cboSetorGoverno_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub cboSetorGoverno_Leave() Handles cboSetorGoverno.Leave
        Controlador.cboSetorGoverno_Leave()
    End Sub

    Private Sub chkCadastro_1_Click() Handles chkCadastro_1.Click
        Controlador.chkCadastro_1_Click()
    End Sub

    Private Sub chkCadastro_1_Leave() Handles chkCadastro_1.Leave
        Controlador.chkCadastro_1_Leave()
    End Sub

    Private Sub chkAtualiza_Click() Handles chkAtualiza.Click
        Controlador.chkAtualiza_Click()
    End Sub

    Private Sub chkAtualiza_Leave() Handles chkAtualiza.Leave
        Controlador.chkAtualiza_Leave()
    End Sub

    Private Sub chkFolha_2_Click() Handles chkFolha_2.Click
        Controlador.chkFolha_2_Click()
    End Sub

    Private Sub chkFolha_2_Leave() Handles chkFolha_2.Leave
        Controlador.chkFolha_2_Leave()
    End Sub

    Private Sub chkFuncionario_3_Click() Handles chkFuncionario_3.Click
        Controlador.chkFuncionario_3_Click()
    End Sub

    Private Sub chkVerbas_4_Click() Handles chkVerbas_4.Click
        Controlador.chkVerbas_4_Click()
    End Sub

    Private Sub chkVerbas_4_Leave() Handles chkVerbas_4.Leave
        Controlador.chkVerbas_4_Leave()
    End Sub

    Private Sub chkFuncionario_3_Leave() Handles chkFuncionario_3.Leave
        Controlador.chkFuncionario_3_Leave()
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    Private Sub cmdCancelaProcesso_Leave() Handles cmdCancelaProcesso.Leave
        Controlador.cmdCancelaProcesso_Leave()
    End Sub

    ''' <summary>
    ''' The handlers for mskCdcadastro use differently cased names. Visual Basic identifiers are
    ''' case-insensitive, so all three still bind to the same control and reach the matching
    ''' controller methods.
    ''' </summary>
    Private Sub mskCdCadastro_ButtonClick() Handles mskCdcadastro.ButtonClick
        Controlador.mskCdCadastro_ButtonClick()
    End Sub

    Private Sub mskCdcadastro_Enter() Handles mskCdcadastro.Enter
        Controlador.mskCdcadastro_Enter()
    End Sub

    Private Sub mskcdCadastro_Leave() Handles mskCdcadastro.Leave
        Controlador.mskcdCadastro_Leave()
    End Sub

    Private Sub mskcdRemessa_Enter() Handles mskcdRemessa.Enter
        Controlador.mskcdRemessa_Enter()
    End Sub

    Private Sub mskcdRemessa_Leave() Handles mskcdRemessa.Leave
        Controlador.mskcdRemessa_Leave()
    End Sub

    Private Sub optNovas_Leave() Handles optNovas.Leave
        Controlador.optNovas_Leave()
    End Sub

    Private Sub optTodos_Leave() Handles optTodos.Leave
        Controlador.optTodos_Leave()
    End Sub

    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
        Controlador.txtNMArquivo_ButtonClick()
    End Sub

    ''' <summary>
    ''' The button bar's event name comes through as a string in parEvento. Which values are acted
    ''' on is decided entirely inside the controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Form-level key events use the same by-reference pattern as the combo box, so the controller
    ''' can change KeyCode or Shift for the caller.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles MyBase.KeyDown
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference, so a value the controller assigns to it is returned to the
    ''' source of the Unload event.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub txtnmArquivo_Enter() Handles txtNMArquivo.Enter
        Controlador.txtnmArquivo_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is passed by reference, so a value the controller assigns to it is seen by the
    ''' raiser of the KeyPress event.
    ''' </summary>
    Private Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivo.KeyPress
        Controlador.txtNMArquivo_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave
        Controlador.txtNMArquivo_Leave()
    End Sub

    Private Sub txtnmRemessa_Enter() Handles txtnmRemessa.Enter
        Controlador.txtnmRemessa_Enter()
    End Sub

    ''' <summary>
    ''' Like the other Leave handlers, this one does nothing beyond forwarding the event to the
    ''' controller.
    ''' </summary>
    Private Sub txtnmRemessa_Leave() Handles txtnmRemessa.Leave
        Controlador.txtnmRemessa_Leave()
    End Sub

End Class
