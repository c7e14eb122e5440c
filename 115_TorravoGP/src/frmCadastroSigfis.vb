' A data-entry form that hands all its behaviour to one controller object. The form creates the
' controller on first use, passing itself and its editable controls, labels and button bar. Every
' event handler then calls the controller method with the same name, so the validation, save,
' delete and clear logic all live in the controller. The cached field is the only state the form
' keeps.
#Region " Option Explicit "
Option Explicit On
Option Strict On
#End Region

Imports VB = Microsoft.VisualBasic

Partial Public Class frmCadastroSigfis
    Implements SULibrary.ISUFormControlado(Of clrCadastroSigfis)

    ''' <summary>
    ''' Holds the single controller for this form instance. It stays Nothing until Controlador is
    ''' first read.
    ''' </summary>
    Private glfControlador As clrCadastroSigfis

    'Implementação de soluções da propriedade controlador compartilhado
    Public ReadOnly Property Controlador As Torravo.GP.clrCadastroSigfis _
        Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrCadastroSigfis).Controlador
        Get
            ' Lazy creation means the first event to reach the controller builds it. Every later
            ' handler reuses the same instance, so state the controller keeps lasts across events.
            If glfControlador Is Nothing Then
                glfControlador = Me.CriaAssociaControlador
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As Torravo.GP.clrCadastroSigfis _
        Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrCadastroSigfis).CriaAssociaControlador
 
        ' The controller gets references to these controls, not copies of their values. A control
        ' left out of this initializer is not given to the controller by this method.
        Return New clrCadastroSigfis(Me) With {
            .mskConvenioFirmado = mskConvenioFirmado,
            .mskDtAdmissao = mskDtAdmissao,
            .MskDtEfetivacao = MskDtEfetivacao,
            .msknivelInstrucao = msknivelInstrucao,
            .txtFundLegal = txtFundLegal,
            .sbbButtonBar = sbbButtonBar,
            .txtNmFuncionario = txtNmFuncionario,
            .txtCdMatricula = txtCdMatricula,
            .mskSqContrato = mskSqContrato,
            .txtNrProcesso = txtNrProcesso,
            .txtNrConcurso = txtNrConcurso,
            .chkFirmouDeclaracao = chkFirmouDeclaracao,
            .chkRemetidoTCE = chkRemetidoTCE,
            .mskDtRescisao = mskDtRescisao,
            .lblFilial = lblFilial,
            .lblLocal = lblLocal,
            .lblLota = lblLota,
            .lblGrauInstrucao = lblGrauInstrucao
          }
    End Function

    ''' <summary>
    ''' Each handler forwards the event without passing sender or arguments. The controller reads
    ''' the control state through the references assigned above.
    ''' </summary>
    Private Sub mskConvenioFirmado_Leave() Handles mskConvenioFirmado.Leave
        Controlador.mskConvenioFirmado_Leave()
    End Sub
    Private Sub mskDtAdmissao_Leave() Handles mskDtAdmissao.Leave
        Controlador.mskDtAdmissao_Leave()
    End Sub
    Private Sub MskDtEfetivacao_Leave() Handles MskDtEfetivacao.Leave
        Controlador.MskDtEfetivacao_Leave()
    End Sub
    Private Sub msknivelInstrucao_ButtonClick() Handles msknivelInstrucao.ButtonClick
        Controlador.msknivelInstrucao_ButtonClick()
    End Sub
    Private Sub msknivelInstrucao_Leave() Handles msknivelInstrucao.Leave
        Controlador.msknivelInstrucao_Leave()
    End Sub
    Private Sub txtFundLegal_Leave() Handles txtFundLegal.Leave
        Controlador.txtFundLegal_Leave()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub
    Private Sub txtNrProcesso_Leave() Handles txtNrProcesso.Leave
        Controlador.txtNrProcesso_Leave()
    End Sub

    'Eventos adicionados
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs)
        ' This handler has no Handles clause, so it runs only when attached with AddHandler. It
        ' passes sender and e on unchanged.
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
