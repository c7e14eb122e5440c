''' <summary>
''' A form whose event handlers do no work themselves: each forwards to a clrGeraArquivoTCERO
''' controller that holds references to the form's controls. The controller is built on the first
''' read of Controlador, so every handler shares one instance. The controls must already exist at
''' that first read, because CriaAssociaControlador copies the current control references into the
''' controller.
''' </summary>
Public Class frmGeraArquivoTCERO
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrGeraArquivoTCERO)

    Dim glfControlador As clrGeraArquivoTCERO

    Public ReadOnly Property Controlador() As clrGeraArquivoTCERO Implements SULibrary.ISUFormControlado(Of clrGeraArquivoTCERO).Controlador
        Get
            If glfControlador Is Nothing Then
                ' Created on first access only; later reads return the same instance, so state
                ' held by the controller carries across events.
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrGeraArquivoTCERO Implements ISUFormControlado(Of clrGeraArquivoTCERO).CriaAssociaControlador
        ' Each property receives a reference to the form's own control, so the controller reads
        ' and changes the same controls the user sees; a control the controller needs has to be
        ' passed here.
        Return New clrGeraArquivoTCERO(Me) With
               {
                .Dir1 = Me.Dir1,
                .mskNomeArquivoPessaolXML = Me.mskNomeArquivoPessaolXML,
                .mskPeriodo = Me.mskPeriodo,
                .mskCdEntidade = Me.mskCdEntidade,
                .pnlAviso = Me.pnlAviso,
                .sbbButtonBar = Me.sbbButtonBar,
                .cmdCancelaProcesso = Me.cmdCancelaProcesso,
                .mskPeriodoAte = Me.mskPeriodoAte,
                .ChkPessoal = Me.ChkPessoal,
                .ChkSubsidio = Me.ChkSubsidio,
                .chkDependentePensionista = Me.chkDependentePensionista,
                .chkEstruturaLegal = Me.chkEstruturaLegal,
                .chkFichaFinanceira = Me.chkFichaFinanceira,
                .txtNMArquivo = Me.txtNMArquivo,
                .ChkPessoalAtivos = Me.ChkPessoalAtivos
               }
    End Function

#Region " Códigos Gerados pelo Assistente"
#Region " Métodos Designer "

    ''' <summary>
    ''' Each handler forwards to the controller method of the same name; the first one to run also
    ''' triggers creation of the controller.
    ''' </summary>
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    Private Sub mskCdEntidade_Enter() Handles mskCdEntidade.Enter
        Controlador.mskCdEntidade_Enter()
    End Sub

    Private Sub mskCdEntidade_Leave() Handles mskCdEntidade.Leave
        Controlador.mskCdEntidade_Leave()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    ''' <summary>
    ''' The button bar's event name passes through unchanged; the controller decides what it means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value the controller assigns reaches the caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskPeriodo_Enter() Handles mskPeriodo.Enter
        Controlador.mskPeriodo_Enter()
    End Sub

    Private Sub mskperiodo_Leave() Handles mskPeriodo.Leave
        Controlador.mskperiodo_Leave()
    End Sub

    Private Sub txtNMArquivo_Change() Handles txtNMArquivo.Change
        Controlador.txtNMArquivo_Change()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#End Region
#End Region
End Class
