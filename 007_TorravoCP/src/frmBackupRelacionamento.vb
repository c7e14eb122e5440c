' Lets the user pick a stored backup of one kind of relationship and restore it over the current
' relationships. Form_Load builds the backup service from the type set through
' TipoRelacionamentoBackup, so that property must be assigned before the form loads. The Consulta
' button fetches a backup, shows its details, keeps its ID in glfIdBackup and enables Grava. Grava
' asks for confirmation, restores that ID, reports the result, clears the fields and closes the
' form. Limpa resets the ID and disables Grava again.
Imports SULibrary.modSULIB
Imports SUControls
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

Public Class frmBackupRelacionamento

#Region "Atributos"
    Private RelacionamentosBackupServico As RelacionamentosBackupSRV

    ''' <summary>
    ''' Read once in Form_Load to build the service and extend the caption; setting it after the
    ''' form loads has no effect on either.
    ''' </summary>
    Private glfTipoRelacionamentoBackup As TipoRelacionamentoBackup
    ''' <summary>
    ''' ID of the backup shown on screen; it is zero after Limpa.
    ''' </summary>
    Private glfIdBackup As Integer

#End Region

#Region "Construtor"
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
#End Region

#Region "Propriedades"
    Public Property TipoRelacionamentoBackup() As TipoRelacionamentoBackup
        Get
            Return glfTipoRelacionamentoBackup
        End Get
        Set(ByVal pTipoRelacionamentoBackup As TipoRelacionamentoBackup)
            glfTipoRelacionamentoBackup = pTipoRelacionamentoBackup
        End Set
    End Property
#End Region

#Region "Eventos"

    '25/11/2010
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim lclMensagem As String
        lclMensagem = "Todos os relacionamentos existentes serão deletados e subtituidos pelo do backup escolhido. Confirma?"
        ' The default button is No, and any answer other than No carries on with the restore.
        If supFMsgBox(lclMensagem, vbQuestion + vbYesNo + vbDefaultButton2, 0) <> vbNo Then

            ' Whether the restore fails or succeeds, the form is cleared and unloaded afterwards.
            If Not Me.RelacionamentosBackupServico.RecuperaBackup(Me.glfIdBackup) Then
                lclMensagem = "Ocorreu algum problema ao restaurar backup."
            Else
                lclMensagem = "Backup dos relacionamentos restaurado com sucesso!"
            End If

            supSMsgBox(lclMensagem, vbExclamation)
            sbbButtonBar_Limpa()

            'Saindo do form.
            VB6Methods.Unload6(Me)

        End If
    End Sub

    '25/11/2010
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Me.glfIdBackup = 0
        Me.txtNumeroVersao.Text = ""
        Me.txtDataBackup.Text = ""
        Me.txtDataUltimaAlt.Text = ""
        Me.txtQuantidadeReg.Text = ""

        ' Grava stays off until Consulta loads a backup, so a restore cannot run with the cleared
        ' ID of zero.
        Me.sbbButtonBar.ButtonEnabled("Grava") = False

        'Colocando a putz do foco no botão "Consulta".
        supVoltaCampo(Me.btnConsulta)
    End Sub

    '25/11/2010
    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)

        supTornaLabelTransparente(Me)

        Me.RelacionamentosBackupServico = New RelacionamentosBackupSRV(Me.glfTipoRelacionamentoBackup)

        Me.Caption = Me.Caption & " - " & FuncoesGerais.FugObterDescricaoEnumerador(Me.glfTipoRelacionamentoBackup)

        ' Marks the form for one clearing pass on its first Paint. The Paint handler empties the
        ' tag, so later repaints, such as after minimizing, keep what the user entered.
        Me.Tag = "#LIMPAR#"

    End Sub

    '25/11/2010
    Private Sub Form_Paint() Handles MyBase.Paint

        With Me
            'Caso o form esteja minimizado/maximizado, não limpar.
            If .Tag.ToString = "#LIMPAR#" Then

                'Limpando o form.
                .Tag = ""
                supLimpaForm(Me)
                Me.KeyPreview = True

            End If
        End With

    End Sub

    '25/11/2010
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConsulta.Click

        Dim lclBackupRelacionamentos As RelacionamentosBackupViewModel

        lclBackupRelacionamentos = Me.RelacionamentosBackupServico.Consultar(glbDataBasePAODBC)

        ' Consultar can return Nothing, and then the fields and the Grava button are left as they
        ' were.
        If lclBackupRelacionamentos Is Nothing Then Exit Sub

        Me.glfIdBackup = lclBackupRelacionamentos.ID
        Me.txtNumeroVersao.Text = lclBackupRelacionamentos.NUMERO_VERSAO
        Me.txtDataBackup.Text = lclBackupRelacionamentos.DATA_BACKUP.ToString
        Me.txtDataUltimaAlt.Text = lclBackupRelacionamentos.DATA_ULTIMA_ALTERACAO.ToString
        Me.txtQuantidadeReg.Text = lclBackupRelacionamentos.QUANTIDADE_REGISTROS.ToString

        Me.sbbButtonBar.ButtonEnabled("Grava") = True

        ' Sends a TAB keystroke to move focus on from the Consulta button.
        modRotinas.SendKeys("{TAB}", False)

    End Sub

#End Region

End Class
