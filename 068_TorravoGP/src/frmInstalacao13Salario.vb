' Holds a form whose event handlers all pass the work to one controller object. The controller is
' created lazily on first access to Controlador, and at creation the form hands it itself plus
' references to its masked boxes, check boxes, option buttons, text box and button bar. After
' that, each button click, Leave, toolbar save/clear and form Load event calls the controller
' method of the same name. The controller is built from the form's current control references, so
' that first access must come after the controls have been created.
Imports System.Windows.Forms
Imports SUControls
Imports Torravo.GP.Controles

Partial Public Class frmInstalacao13Salario
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrInstalacao13Salario)

    ''' <summary>
    ''' Cached controller shared by every handler below. It is Nothing until the Controlador getter
    ''' first runs and then keeps that same instance for the form's lifetime.
    ''' </summary>
    Private glfControlador As clrInstalacao13Salario
    Public ReadOnly Property Controlador As clrInstalacao13Salario _
    Implements SULibrary.ISUFormControlado(Of clrInstalacao13Salario).Controlador
        Get
            ' Check-then-create on first access. Later calls skip creation, so all handlers talk
            ' to one controller and any state it keeps between events survives.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property 'Controlador As clrInstalacao13Salario

        ''' <summary>
        ''' Each direct call builds a new controller and does not store it in glfControlador. The
        ''' handlers in this form only use the instance returned by the Controlador property.
        ''' </summary>
        Public Function CriaAssociaControlador() As clrInstalacao13Salario _
        Implements SULibrary.ISUFormControlado(Of clrInstalacao13Salario).CriaAssociaControlador
            ' The form is passed to the constructor, and the control references are set by the
            ' object initializer, which runs after the constructor returns. Code inside the
            ' constructor therefore still sees these members unset. A control reference that is
            ' Nothing at this moment stays Nothing in the controller, because it is copied once
            ' and not refreshed.
            Return New clrInstalacao13Salario(Me) With {.mskcdGrupoFaltaAfastDeducao13S = Me.mskcdGrupoFaltaAfastDeducao13S,
                                                        .chkinPgtoMedia13SAdto = Me.chkinPgtoMedia13SAdto,
                                                        .mskCdTipoMedia = Me.mskCdTipoMedia,
                                                        .mskcdVerbaDesconto = Me.mskcdVerbaDesconto,
                                                        .mskcdVerbaProvento = Me.mskcdVerbaProvento,
                                                        .sbbButtonBar = Me.sbbButtonBar,
                                                        .mskNrDiasMesAquisicao = Me.mskNrDiasMesAquisicao,
                                                        .txtPcLimite = Me.txtPcLimite,
                                                        .mskDtLimite13SAdto = Me.mskDtLimite13SAdto,
                                                        .mskDtLimite13SAnual = Me.mskDtLimite13SAnual,
                                                        .mskDtLimite13SFinal = Me.mskDtLimite13SFinal,
                                                        .optinDescValor13sAdto = Me.optinDescValor13sAdto,
                                                        .optinDescPerc13sAdto = Me.optinDescPerc13sAdto,
                                                        .optInDescPerc13sAnual = Me.optInDescPerc13sAnual,
                                                        .optinDescValor13sAnual = Me.optinDescValor13sAnual,
                                                        .optinDeduzPerc13sFinal = Me.optinDeduzPerc13sFinal,
                                                        .optinDeduzValor13sFinal = Me.optinDeduzValor13sFinal,
                                                        .chkinNaoTransita13Folha = Me.chkinNaoTransita13Folha,
                                                        .chkInPagaFolhaAdto = Me.chkInPagaFolhaAdto,
                                                        .chkPagaFolhaAnual = Me.chkPagaFolhaAnual,
                                                        .chkPagaFolhaFinal = Me.chkPagaFolhaFinal,
                                                        .chkInPagaAdtoAnterior = Me.chkInPagaAdtoAnterior,
                                                        .optinDeduzValor13sAdto = Me.optinDeduzValor13sAdto,
                                                        .optinDeduzPerc13sAdto = Me.optinDeduzPerc13sAdto,
                                                        .chkinPagaMediaAnual = Me.chkinPagaMediaAnual,
                                                        .optinDeduzValor13sAnual = Me.optinDeduzValor13sAnual,
                                                        .optinDeduzPerc13sAnual = Me.optinDeduzPerc13sAnual,
                                                        .chkPagaDiferenca13S = Me.chkPagaDiferenca13S,
                                                        .chkPagaMediaFinal = Me.chkPagaMediaFinal,
                                                        .optinDescValor13sFinal = Me.optinDescValor13sFinal,
                                                        .optinDescPerc13sFinal = Me.optinDescPerc13sFinal,
                                                        .chkInMes30Dias = Me.chkInMes30Dias,
                                                        .chkinMesFev30Dias = Me.chkinMesFev30Dias
                                                        }
            
        End Function

        ''' <summary>
        ''' Like every handler below, this only delegates to the controller. Reading Controlador
        ''' here creates the controller if no earlier event has done so.
        ''' </summary>
        Private Sub mskcdGrupoFaltaAfastDeducao13S_ButtonClick() Handles mskcdGrupoFaltaAfastDeducao13S.ButtonClick
            Me.Controlador.mskcdGrupoFaltaAfastDeducao13S_ButtonClick()
        End Sub

        ''' <summary>
        ''' Leave fires when focus moves off the field, so the controller method runs on that exit,
        ''' whether or not the value changed.
        ''' </summary>
        Private Sub mskcdGrupoFaltaAfastDeducao13S_Leave() Handles mskcdGrupoFaltaAfastDeducao13S.Leave
            Me.Controlador.mskcdGrupoFaltaAfastDeducao13S_Leave()
        End Sub

        ''' <summary>
        ''' Forwards the check box's Click event to the controller.
        ''' </summary>
        Private Sub chkinPgtoMedia13SAdto_Click() Handles chkinPgtoMedia13SAdto.Click
            Me.Controlador.chkinPgtoMedia13SAdto_Click()
        End Sub

        Private Sub mskcdTipoMedia_ButtonClick() Handles mskCdTipoMedia.ButtonClick
            Me.Controlador.mskcdTipoMedia_ButtonClick()
        End Sub

        Private Sub mskcdVerbaDesconto_ButtonClick() Handles mskcdVerbaDesconto.ButtonClick
            Me.Controlador.mskcdVerbaDesconto_ButtonClick()
        End Sub

        Private Sub mskcdVerbaDesconto_Leave() Handles mskcdVerbaDesconto.Leave
            Me.Controlador.mskcdVerbaDesconto_Leave()
        End Sub

        Private Sub mskcdVerbaProvento_ButtonClick() Handles mskcdVerbaProvento.ButtonClick
            Me.Controlador.mskcdVerbaProvento_ButtonClick()
        End Sub

        Private Sub mskcdVerbaProvento_Leave() Handles mskcdVerbaProvento.Leave
            Me.Controlador.mskcdVerbaProvento_Leave()
        End Sub

        ''' <summary>
        ''' Grava is raised by the button bar, and the save logic lives entirely in the controller's
        ''' handler.
        ''' </summary>
        Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
            Me.Controlador.sbbButtonBar_Grava()
        End Sub

        ''' <summary>
        ''' Limpa from the button bar is forwarded in the same way, so clearing the screen is
        ''' handled by the controller.
        ''' </summary>
        Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
            Me.Controlador.sbbButtonBar_Limpa()
        End Sub

        ''' <summary>
        ''' Load goes through Controlador like the other handlers. If no control event has fired
        ''' yet, the controller is created here, just before its Form_Load runs.
        ''' </summary>
        Private Sub Form_Load() Handles MyBase.Load
            Me.Controlador.Form_Load()
        End Sub

        Private Sub mskcdTipoMedia_Leave() Handles mskCdTipoMedia.Leave
            Me.Controlador.mskcdTipoMedia_Leave()
        End Sub

        ''' <summary>
        ''' Each of the three date fields forwards its Leave event to its own controller method, one
        ''' per field.
        ''' </summary>
        Private Sub mskDtLimite13SAdto_Leave() Handles mskDtLimite13SAdto.Leave
            Me.Controlador.mskDtLimite13SAdto_Leave()
        End Sub

        Private Sub mskDtLimite13SAnual_Leave() Handles mskDtLimite13SAnual.Leave
            Me.Controlador.mskDtLimite13SAnual_Leave()
        End Sub

        Private Sub mskDtLimite13SFinal_Leave() Handles mskDtLimite13SFinal.Leave
            Me.Controlador.mskDtLimite13SFinal_Leave()
        End Sub


        ''' <summary>
        ''' Forwards the Leave event of the day-count field to the controller.
        ''' </summary>
        Private Sub mskNrDiasMesAquisicao_Leave() Handles mskNrDiasMesAquisicao.Leave
            Me.Controlador.mskNrDiasMesAquisicao_Leave()
        End Sub

        ''' <summary>
        ''' The text box's Leave event is forwarded in the same way as those of the masked fields.
        ''' </summary>
        Private Sub txtPcLimite_Leave() Handles txtPcLimite.Leave
            Me.Controlador.txtPcLimite_Leave()
        End Sub

    Private Sub mskDtLimite13SAdto_ButtonClick() Handles mskDtLimite13SAdto.ButtonClick

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class 'frmInstalacao13Salario
