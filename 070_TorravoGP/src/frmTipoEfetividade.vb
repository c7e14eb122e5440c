''' <summary>
''' Presents a form for a "tipo efetividade" record and hands all of its behaviour to a
''' clrTipoEfetividade controller. Every event handler here only forwards to the method of the same
''' name on that controller. The controller is built the first time Controlador is read and then
''' reused. When it is built, it is given this form and a reference to each input, button bar and
''' navigation control, so the controls must already exist by then.
''' </summary>
Public Class frmTipoEfetividade
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTipoEfetividade)

    ''' <summary>
    ''' Cached controller. It stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrTipoEfetividade

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Each call makes a new controller with its own control references. Only the instance cached
    ''' by Controlador receives the form's events.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTipoEfetividade Implements SULibrary.ISUFormControlado(Of clrTipoEfetividade).CriaAssociaControlador
        Return New clrTipoEfetividade(Me) With {
            .cboTipoMovimento = cboTipoMovimento,
            .mskcdTipoEfetividade = mskcdTipoEfetividade,
            .cboMotivo = cboMotivo,
            .cboTempoServico = cboTempoServico,
            .chkPadraoINSS = chkPadraoINSS,
            .txtDsTipoEfetividade = txtDsTipoEfetividade,
            .sbbButtonBar = sbbButtonBar,
            .cmdFormaAnterior = cmdFormaAnterior,
            .txtsgTipoEfetividade = txtsgTipoEfetividade,
            .cmdPrimeiroForma = cmdPrimeiroForma,
            .cmdProximoForma = cmdProximoForma,
            .cmdUltimoForma = cmdUltimoForma
            }
    End Function

    Public ReadOnly Property Controlador() As clrTipoEfetividade Implements SULibrary.ISUFormControlado(Of clrTipoEfetividade).Controlador
        Get
            ' Lazy creation happens in whichever handler runs first. The control references are
            ' captured at that moment.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

#Region "Controles"

    ''' <summary>
    ''' These handlers omit sender and e, which VB's relaxed delegate binding permits. The
    ''' controller methods therefore get no event details.
    ''' </summary>
    Private Sub cboMotivo_Enter() Handles cboMotivo.Enter
        Controlador.cboMotivo_Enter()
    End Sub

    Private Sub cboMotivo_Leave() Handles cboMotivo.Leave
        Controlador.cboMotivo_Leave()
    End Sub

    Private Sub cboTempoServico_Leave() Handles cboTempoServico.Leave
        Controlador.cboTempoServico_Leave()
    End Sub

    Private Sub cboTipoMovimento_Leave() Handles cboTipoMovimento.Leave
        Controlador.cboTipoMovimento_Leave()
    End Sub

    Private Sub chkPadraoINSS_Leave() Handles chkPadraoINSS.Leave
        Controlador.chkPadraoINSS_Leave()
    End Sub

    Private Sub mskcdTipoEfetividade_ButtonClick() Handles mskcdTipoEfetividade.ButtonClick
        Controlador.mskcdTipoEfetividade_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub cmdformaAnterior_Click() Handles cmdFormaAnterior.Click
        Controlador.cmdformaAnterior_Click()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroforma_Click() Handles cmdPrimeiroForma.Click
        Controlador.cmdPrimeiroforma_Click()
    End Sub

    Private Sub cmdProximoforma_Click() Handles cmdProximoForma.Click
        Controlador.cmdProximoforma_Click()
    End Sub

    Private Sub cmdUltimoforma_Click() Handles cmdUltimoForma.Click
        Controlador.cmdUltimoforma_Click()
    End Sub


#End Region


    ''' <summary>
    ''' Load forwards like the others. If no earlier event has fired, this is where the controller
    ''' gets created.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdTipoEfetividade_Leave() Handles mskcdTipoEfetividade.Leave
        Controlador.mskcdTipoEfetividade_Leave()
    End Sub

    Private Sub txtDsTipoEfetividade_Enter() Handles txtDsTipoEfetividade.Enter
        Controlador.txtDsTipoEfetividade_Enter()
    End Sub

    Private Sub txtDsTipoEfetividade_Leave() Handles txtDsTipoEfetividade.Leave
        Controlador.txtDsTipoEfetividade_Leave()
    End Sub
End Class
