''' <summary>
''' Windows form that forwards almost every control event to a clrAcertoRendimento controller and
''' keeps almost no logic of its own. The controller is created on the first read of Controlador and
''' receives the form and a reference to each control, so all later work on the controls runs
''' through it. The form does only layout work itself. MostraValorApurado resizes the form, the
''' tgrnrCampo grid and the fraProcessoRRA frame from the topic and subtopic codes, and sets the
''' controller's LocUltimoMes before the controller's leave handlers run. Clearing from the button
''' bar resets the grid height before the controller clears the rest.
''' </summary>
Public Class frmAcertoRendimento
    Implements SULibrary.ISUFormControlado(Of clrAcertoRendimento)

    ''' <summary>
    ''' Cached controller; it stays Nothing until Controlador is first read, and from then on the
    ''' same instance serves every event.
    ''' </summary>
    Private glfControlador As clrAcertoRendimento
    Public ReadOnly Property Controlador() As clrAcertoRendimento Implements SULibrary.ISUFormControlado(Of clrAcertoRendimento).Controlador
        Get
            ' Because creation waits for first access, the controller keeps the control references
            ' as they are at that moment; if a control field is reassigned later, the existing
            ' controller still holds the old object.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a new controller and does not store it, so calling this directly instead
    ''' of going through Controlador gives an instance that the form's handlers never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrAcertoRendimento Implements SULibrary.ISUFormControlado(Of clrAcertoRendimento).CriaAssociaControlador
        Return New clrAcertoRendimento(Me) With _
        { _
            .mskCdBeneficiario = mskCdBeneficiario, _
            .sbbButtonBar = sbbButtonBar, _
            .txtCdMatricula = txtCdMatricula, _
            .mskSqContrato = mskSqContrato, _
            .tgrnrCampo = tgrnrCampo, _
            .mskcdSubTopico = mskcdSubTopico, _
            .mskAnoBase = mskAnoBase, _
            .mskcdTopico = mskcdTopico, _
            .lbldsTopico = lbldsTopico, _
            .trgProcessoRRA = trgProcessoRRA, _
            .cmdPrimeiroSubtopico = cmdPrimeiroSubtopico, _
            .cmdSubtopicoAnterior = cmdSubtopicoAnterior, _
            .cmdProximoSubtopico = cmdProximoSubtopico, _
            .cmdUltimoSubtopico = cmdUltimoSubtopico, _
            .lbldsSubTopico = lbldsSubTopico, _
            .tgrVerba = tgrVerba, _
            .cmdPrimeiroTopico = cmdPrimeiroTopico, _
            .cmdTopicoAnterior = cmdTopicoAnterior, _
            .cmdProximoTopico = cmdProximoTopico, _
            .cmdUltimoTopico = cmdUltimoTopico, _
            .txtNmFuncionario = txtNmFuncionario, _
            .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica, _
            .mskNrCpf = mskNrCpf, _
            .fraProcessoRRA = fraProcessoRRA, _
            .SelecaoFuncionario = SelecaoFuncionario _
        }

    End Function

    Private Sub mskCdBeneficiario_ButtonClick() Handles mskCdBeneficiario.ButtonClick
        Controlador.mskCdBeneficiario_ButtonClick()
    End Sub

    Private Sub mskCdBeneficiario_Leave() Handles mskCdBeneficiario.Leave
        ' Layout and LocUltimoMes are updated before the controller handles the leave, so the
        ' controller sees the value that matches the current topic and subtopic.
        MostraValorApurado()
        Controlador.mskCdBeneficiario_Leave()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub tgrnrCampo_KeyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
        Controlador.tgrnrCampo_KeyPress(KeyAscii)
    End Sub

    Private Sub mskcdSubTopico_ButtonClick() Handles mskcdSubTopico.ButtonClick
        Controlador.mskcdSubTopico_ButtonClick()
    End Sub

    Private Sub mskcdTopico_ButtonClick() Handles mskcdTopico.ButtonClick
        Controlador.mskcdTopico_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' Sets the grid back to the height used in the Else branch of MostraValorApurado before
        ' the controller clears the screen.
        tgrnrCampo.Height = 3480
        'FAZ A LIMPEZA NORMAL
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroSubtopico_Click() Handles cmdPrimeiroSubtopico.Click
        Controlador.cmdPrimeiroSubtopico_Click()
    End Sub

    Private Sub cmdPrimeiroTopico_Click() Handles cmdPrimeiroTopico.Click
        Controlador.cmdPrimeiroTopico_Click()
    End Sub

    Private Sub cmdProximoSubtopico_Click() Handles cmdProximoSubtopico.Click
        Controlador.cmdProximoSubtopico_Click()
    End Sub

    Private Sub cmdProximoTopico_Click() Handles cmdProximoTopico.Click
        Controlador.cmdProximoTopico_Click()
    End Sub

    Private Sub cmdSubtopicoAnterior_Click() Handles cmdSubtopicoAnterior.Click
        Controlador.cmdSubtopicoAnterior_Click()
    End Sub

    Private Sub cmdTopicoAnterior_Click() Handles cmdTopicoAnterior.Click
        Controlador.cmdTopicoAnterior_Click()
    End Sub

    Private Sub cmdUltimoSubtopico_Click() Handles cmdUltimoSubtopico.Click
        Controlador.cmdUltimoSubtopico_Click()
    End Sub

    Private Sub cmdUltimoTopico_Click() Handles cmdUltimoTopico.Click
        Controlador.cmdUltimoTopico_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub


    Private Sub mskAnoBase_Enter() Handles mskAnoBase.Enter
        Controlador.mskAnoBase_Enter()
    End Sub

    Private Sub mskAnoBase_Leave() Handles mskAnoBase.Leave
        Controlador.mskAnoBase_Leave()
    End Sub

    Private Sub mskcdSubTopico_Leave() Handles mskcdSubTopico.Leave
        ' Same order as for the beneficiary field: layout and LocUltimoMes are recomputed first,
        ' then the controller acts on the new subtopic.
        MostraValorApurado()
        Controlador.mskcdSubTopico_Leave()
    End Sub

    Private Sub mskcdTopico_Leave() Handles mskcdTopico.Leave
        Controlador.mskcdTopico_Leave()
    End Sub


    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        Controlador.tgrnrCampo_Click()
    End Sub

    Private Sub tgrnrCampo_Leave() Handles tgrnrCampo.Leave
        Controlador.tgrnrCampo_Leave()
    End Sub

    Private Sub tgrVerba_Click() Handles tgrVerba.Click
        Controlador.tgrVerba_Click()
    End Sub

    Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs)
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Private Sub MostraValorApurado() ' MODIFICADO PARA NAO APARECER TAMANHO FIXO E EXCLUIDO OS FOR NÃO NECESSÁRIOS
        ' Val turns the masked text into a number, so blank or non-numeric text becomes 0 and goes
        ' to the Else branch. For example, topic "4" with subtopic "7" takes the first branch, and
        ' topic "4" with subtopic "8" takes the second.
        If Val(mskcdTopico.Text) = 4 And Val(mskcdSubTopico.Text) = 7 Then
            SULibrary.modSULIB.supFormHeight(Me, 7820)
            tgrnrCampo.Height = 3795
            ' The frame moves down by 315 from its current position, the same amount the grid
            ' grows (3795 - 3480 = 315).
            fraProcessoRRA.Top = fraProcessoRRA.Top + 315
            ' The controller gets 13 only for topic 4 with subtopic 7; every other combination
            ' gets 12.
            Controlador.LocUltimoMes = 13
        Else
            SULibrary.modSULIB.supFormHeight(Me, 8155)
            tgrnrCampo.Height = 3480
            ' This is an absolute position, unlike the relative move in the first branch, so the
            ' Else branch always puts the frame at the same spot.
            fraProcessoRRA.Top = 6240 'NOVO LOCAL DA FRAME.
            Controlador.LocUltimoMes = 12
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
