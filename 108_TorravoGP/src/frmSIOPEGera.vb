' Runs a form whose behaviour all lives in a controller object of type clrSIOPEGera, which is
' created on first use and then reused. When it is built, the controller receives the form and
' references to its button bar, competence date box, file name box, bimester label, grid and
' command control. Each event handler below only forwards to the controller method of the same
' name.
Option Explicit On

Public Class frmSIOPEGera
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrSIOPEGera)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the single shared controller.
    ''' </summary>
    Dim glfControlador As clrSIOPEGera


#Region "Controlador"
    ReadOnly Property Controlador() As clrSIOPEGera Implements SULibrary.ISUFormControlado(Of clrSIOPEGera).Controlador
        Get
            ' Lazy creation means every handler reaches the same instance and the same control
            ' links.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property


    ''' <summary>
    ''' The property caches what this returns, so calling it directly produces a separate controller
    ''' that is not stored.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrSIOPEGera Implements SULibrary.ISUFormControlado(Of clrSIOPEGera).CriaAssociaControlador
        'Cria o controlador
        Dim lco_Controlador As clrSIOPEGera
        lco_Controlador = New clrSIOPEGera(Me)

        'Associa os Controles
        With lco_Controlador
            .sbbButtonBar = sbbButtonBar
            .mskdtCompetencia = mskdtCompetencia
            .txtNMArquivoIntegracao = txtNMArquivoIntegracao
            .lblBimestre = lblBimestre
            .trgGrade = trgGrade
            .cmd = cmd
        End With

        'Retorna o Controlador
        Return lco_Controlador
    End Function
#End Region

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#End Region

    Private Sub mskdtCompetencia_ButtonClick() Handles mskdtCompetencia.ButtonClick
        Controlador.mskdtCompetencia_ButtonClick()
    End Sub

    Private Sub mskdtCompetencia_Leave() Handles mskdtCompetencia.Leave
        Controlador.mskdtCompetencia_Leave()
    End Sub

    Private Sub trgGrade_Click() Handles trgGrade.Click
        Controlador.trgGrade_Click()
    End Sub

    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick
        Controlador.txtNMArquivoIntegracao_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub txtNMArquivoIntegracao_Enter() Handles txtNMArquivoIntegracao.Enter
        Controlador.txtNMArquivoIntegracao_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is passed ByRef, so any value the controller assigns reaches this handler's caller.
    ''' </summary>
    Private Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivoIntegracao.KeyPress
        Controlador.txtNMArquivoIntegracao_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNMArquivoIntegracao_Leave() Handles txtNMArquivoIntegracao.Leave
        Controlador.txtNMArquivoIntegracao_Leave()
    End Sub
End Class
