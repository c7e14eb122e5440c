Imports SULibrary
Imports VBLibrary

Partial Public Class frmDoctosEmpenhosPagos
    Inherits SUControls.SUForm

    ' Instancias 

    ' Variaveis com os dados para serem impressos no cabeçalho

    Private Sub cmdConfigura_Click()
        ' The report variables are cleared first, because setting the globals before this call
        ' would lose them.
        supLimpaVariaveisRelatorio()

        'A variavel foi adicionada somente no caso do relatório CP0034, pois a variável glbcdRelatorio era utilizada na procedure supPoeTituloPagina
        'e isto gerava erro nos relatórios: CP0124 e CP0125, por ex. Por esta razão, separei o tratamento do CP0034 em uma nova Procedure, como foi
        'feito no CP0124 e CP0125.
        '--------------------------------------------------------------------------------------------
        glbcdRelatorio = loccdRelatorio

        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        Dim lclrConfiguracao As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        With lclrConfiguracao
            .PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiario

            supAbreFormModal(CType(lclrConfiguracao, SULibrary.SUControlador), "", True)
        End With
  
        ' Focus goes back to the month field after the configuration dialog closes.
        supVoltaCampo(mskDtMes)

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        'Atribue os código de help
        subPoeHelpContexIdObjetos(Me)

        ' Atribui permissões dos botões
        supAtribuiPermissaoBotoes(Me)

        ' Centraliza o formulário
        supCentralizaForm(Me)

        ' Transforma os Labels em Transparente
        supTornaLabelTransparente(Me)

        Me.Tag = "#LIMPAR#"

        ' Entering from IAcetil points the shared database globals at the CP database. Form_Unload
        ' switches them back, so both blocks must stay paired.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        End If

    End Sub

    Private Sub Form_Paint() Handles Me.Paint

        ' The tag marks the first paint after load. The form is cleared and KeyPreview is set only
        ' once, not on every repaint.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)

            Me.KeyPreview = True
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Hide()

        '---------------------------------------
        If SISTEMA_ENTRADA = "IAcetil" Then
            ' This restores the IA database globals that Form_Load replaced. Other screens read
            ' the same globals after this form closes.
            glbDatabase = glbDataBaseIA
            glbNomeDatabase = glbNomeDataBaseIA
            glbDataBaseODBC = glbDataBaseIAODBC
        End If
        '----------------------------------------

        clsGrupoUnidadeGestora = Nothing

    End Sub

    ''' <summary>
    ''' Returns False as soon as either step fails, and True only when both succeed.
    ''' </summary>
    Private Function FunInicializarRelatorio(parcdUnidadeGestora As Integer) As Boolean
        Dim lrstRel As SULibrary.clsDtbReader
        Dim lstrRodape As String

        ' Margins are padded to two digits, so 5 becomes "05". "<SR>" is appended only when
        ' ImprimeRodape is "N".
        lstrRodape = "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@><@ " & _
                      locNomeRelatorio & "@><@ " & locPeriodo.Value & "@>" & _
                      "<MS:00>" & _
                      "<ME:00>" & _
                      "<MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & ">" & _
                      "<ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" & _
                      "<1/6>" & _
                      If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        ' Signers are published with the same footer string later passed to
        ' supInicializaRelatorio. If publishing fails, the report is not initialized.
        If Not modImpressaoRelatorios.FugPublicarAssinantesRelatorio(loccdRelatorio, _
                                                                     parcdUnidadeGestora, _
                                                                     enuTipoSaidaRelatorio.enuTexto, _
                                                                     lstrRodape) Then
            Return False
        End If

        If Not supInicializaRelatorio(loccdRelatorio, lstrRodape, Nothing) Then
            Return False
        End If

        Return True
    End Function

End Class
