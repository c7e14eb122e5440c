''' <summary>
''' A window that hands all of its behaviour to a controller object and keeps only the wiring
''' itself. The controller is built on first use of Controlador, receiving this form and references
''' to its checkboxes, masked boxes, option buttons, combo, text fields and button bar. Every
''' handler below forwards its event, with any arguments, to that one cached controller, so the form
''' and controller share those control instances.
''' </summary>
Public Class frmTCRJPAAGAnexoI
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrTCRJPAAGAnexoI)
    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the single controller that every
    ''' forwarding handler uses.
    ''' </summary>
    Private glfControlador As clrTCRJPAAGAnexoI

    Public ReadOnly Property Controlador As clrTCRJPAAGAnexoI Implements SULibrary.ISUFormControlado(Of clrTCRJPAAGAnexoI).Controlador
        Get
            ' Lazy creation means the first event or property read builds the controller, and
            ' later reads return the same instance.
            If glfControlador Is Nothing Then

                glfControlador = CriaAssociaControlador()

            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Returns a new controller on every call and does not cache it, so calling this directly gives
    ''' an instance separate from the one the handlers use through Controlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTCRJPAAGAnexoI Implements SULibrary.ISUFormControlado(Of clrTCRJPAAGAnexoI).CriaAssociaControlador
        ' Object-initializer assignments run after the constructor returns, so the constructor
        ' gets only Me and cannot yet see these control references.
        Return (New clrTCRJPAAGAnexoI(Me) With {.pnlAviso = pnlAviso,
                                                                .chkCalculo6 = chkCalculo6,
                                                                .chkCalculo3 = chkCalculo3,
                                                                .chkCalculo1 = chkCalculo1,
                                                                .chkCalculo10 = chkCalculo10,
                                                                .cmdCancelaProcesso = cmdCancelaProcesso,
                                                                .txtnmRemessa = txtnmRemessa,
                                                                .mskDtCompetenciaDe = mskDtCompetenciaDe,
                                                                .mskDtCompetenciaAte = mskDtCompetenciaAte,
                                                                .cboSetorGoverno = cboSetorGoverno,
                                                                .chkAtualiza = chkAtualiza,
                                                                .optNovas = optNovas,
                                                                .mskcdRemessa = mskcdRemessa,
                                                                .optTodos = optTodos,
                                                                .txtNMArquivo = txtNMArquivo,
                                                                .cmd = cmd,
                                                                .sbbButtonBar = sbbButtonBar,
                                                                .chkFolhaREsumo = chkFolhaREsumo,
                                                                .chkFolhaMensal = chkFolhaMensal,
                                                                .chkVerbas = chkVerbas,
                                                                .chkCadastroPessoal = chkCadastroPessoal,
                                                                .chkDependentes = chkDependentes,
                                                                .chkCalculo9 = chkCalculo9,
                                                                .chkCalculoOutros = chkCalculoOutros})

    End Function

    ''' <summary>
    ''' VB's relaxed delegate binding lets these handlers omit the event's sender and argument
    ''' parameters, which the controller therefore never receives.
    ''' </summary>
    Private Sub cboSetorGoverno_Enter() Handles cboSetorGoverno.Enter
        Me.Controlador.cboSetorGoverno_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef here, so if the controller also takes them ByRef, its changes
    ''' reach whoever raised the event.
    ''' </summary>
    Private Sub cboSetorGoverno_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboSetorGoverno.KeyDown
        Me.Controlador.cboSetorGoverno_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub chkAtualiza_Click() Handles chkAtualiza.Click
        Me.Controlador.chkAtualiza_Click()
    End Sub

    Private Sub chkAtualiza_Leave() Handles chkAtualiza.Leave
        Me.Controlador.chkAtualiza_Leave()
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Me.Controlador.cmdCancelaProcesso_Click()
    End Sub

    Private Sub cmdCancelaProcesso_Leave() Handles cmdCancelaProcesso.Leave
        Me.Controlador.cmdCancelaProcesso_Leave()
    End Sub

    Private Sub mskcdRemessa_Enter() Handles mskcdRemessa.Enter
        Me.Controlador.mskcdRemessa_Enter()
    End Sub

    Private Sub mskcdRemessa_Leave() Handles mskcdRemessa.Leave
        Me.Controlador.mskcdRemessa_Leave()
    End Sub

    Private Sub optNovas_Leave() Handles optNovas.Leave
        Me.Controlador.optNovas_Leave()
    End Sub

    Private Sub optTodos_Leave() Handles optTodos.Leave
        Me.Controlador.optTodos_Leave()
    End Sub

    Private Sub txtnmArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
        Me.Controlador.txtnmArquivo_ButtonClick()
    End Sub

    ''' <summary>
    ''' The event name string passes through unchanged, and the controller decides what each value
    ''' means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Forwards the key arguments by reference, like the combo's KeyDown handler, so controller
    ''' changes can flow back.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Me.Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel is ByRef, so a value the controller writes to it can reach the caller if the
    ''' controller's parameter is also ByRef.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Controlador.Form_Unload(Cancel)

    End Sub

    Private Sub txtnmArquivo_Enter() Handles txtNMArquivo.Enter
        Me.Controlador.txtnmArquivo_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so a value the controller assigns can replace the typed key for the
    ''' caller if it also takes it ByRef.
    ''' </summary>
    Private Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivo.KeyPress
        Me.Controlador.txtNMArquivo_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave
        Me.Controlador.txtNMArquivo_Leave()
    End Sub

    Private Sub txtnmRemessa_Leave() Handles txtnmRemessa.Leave
        Me.Controlador.txtnmRemessa_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
