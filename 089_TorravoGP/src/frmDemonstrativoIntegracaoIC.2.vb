' Code for a form that sets up an accounting-integration run, with a calculation type, a
' calculation sequence and a From/To date range. It also builds per-level subtotals into
' locTabNiveis. The two lazy properties create their objects on first read. The totals routine
' rolls each level's figures into its parent before printing and clearing that level.
' VerificaMesExercicio reads the integration settings for the month of the From date into
' dadosSelecaoFuncionario. The event handlers check the dates, open the calendar and reload the
' sequence list when the type changes.
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports SULibrary

Partial Public Class frmDemonstrativoIntegracaoIC
    Inherits frmBase

    '05/08/2010

    '04/02/2011

    '04/02/2011

#Region "Funções de Inicialização"

    Private locGeracaoMovimentoContabil_lazy As clsMovimentoContabil

    Private locContainerICTipo_lazy As clsContainer

    ''' <summary>
    ''' Created on the first Get; assigning Nothing makes the next Get build a new instance.
    ''' </summary>
    Private Property locGeracaoMovimentoContabil As clsMovimentoContabil
        Get
            If locGeracaoMovimentoContabil_lazy Is Nothing Then
                locGeracaoMovimentoContabil_lazy = New clsMovimentoContabil()
            End If
            Return locGeracaoMovimentoContabil_lazy
        End Get
        Set(ByVal value As clsMovimentoContabil)
            locGeracaoMovimentoContabil_lazy = value
        End Set
    End Property

    Private Property locContainerICTipo As clsContainer
        Get
            If locContainerICTipo_lazy Is Nothing Then
                locContainerICTipo_lazy = New clsContainer()
            End If
            Return locContainerICTipo_lazy
        End Get
        Set(ByVal value As clsContainer)
            locContainerICTipo_lazy = value
        End Set
    End Property

#End Region

#Region "Preenchimento e carga de Tabelas Auxiliares"
    '21/07/2010 Inicio
    'Pular o nível até atingir o nível que será totalizado
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim iNivel, j As Short
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Inicializar_Array_De_Niveis((locIndNivel), 0)
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' Rolling into index locIndNivel - 1 means this branch expects locIndNivel to be at
            ' least 1.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                locTabNiveis(locIndNivel - 1).ValAnt = locTabNiveis(locIndNivel - 1).ValAnt + locTabNiveis(locIndNivel).ValAnt
                locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                For j = 1 To 18
                    locTabNiveis(locIndNivel - 1).Valor(j) = locTabNiveis(locIndNivel - 1).Valor(j) + locTabNiveis(locIndNivel).Valor(j)
                Next
                ' The roll-up into the parent must come before printing and clearing, since
                ' clearing would lose this level's totals.
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis((locIndNivel), 0)
            End If
        Else
            ' Example: with locIndNivel 3 and NivelLido 1, slots 3 and 2 roll into 2 and 1, are
            ' printed and are cleared with -1. Slot 1 rolls into 0, is printed and is cleared with
            ' 0. The loop then leaves iNivel at 0, so locIndNivel becomes 1.
            For iNivel = locIndNivel To NivelLido Step -1
                ' Slot 0 has no parent, so it is printed and cleared without a roll-up.
                If iNivel > 0 Then
                    locTabNiveis(iNivel - 1).ValAnt = locTabNiveis(iNivel - 1).ValAnt + locTabNiveis(iNivel).ValAnt
                    locTabNiveis(iNivel - 1).ValAtu = locTabNiveis(iNivel - 1).ValAtu + locTabNiveis(iNivel).ValAtu
                    For j = 1 To 18
                        locTabNiveis(iNivel - 1).Valor(j) = locTabNiveis(iNivel - 1).Valor(j) + locTabNiveis(iNivel).Valor(j)
                    Next
                    locTabNiveis(iNivel - 1).reglidos = locTabNiveis(iNivel - 1).reglidos + locTabNiveis(iNivel).reglidos
                End If
                Imprimir_Totais_Por_Nivel(iNivel)
                If iNivel > NivelLido Then
                    Inicializar_Array_De_Niveis(iNivel, -1)
                Else
                    Inicializar_Array_De_Niveis(iNivel, 0)
                End If
            Next
            ' After the loop, iNivel is one below NivelLido, so this puts locIndNivel back at
            ' NivelLido, or at 0 when NivelLido is below 0.
            If iNivel >= 0 Then
                locIndNivel = iNivel + 1
            Else
                locIndNivel = 0
            End If
        End If
    End Sub
    'Fim 04/02/2011

#End Region

    Private Sub carregaTpCalculo()
        Dim SnapTpCalculo As DAORecordset
        Dim Indice As Integer
        glbSQL = "select * from TipoCalculo "
        glbSQL = glbSQL & " order by cdtipoCalculo "
        ' Rows come in cdtipoCalculo order. The recordset is closed only when it was opened, and
        ' if opening fails the combo stays empty.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.AdOpenForwardOnly, glbPlataforma, SnapTpCalculo) Then
            Do While Not SnapTpCalculo.EOF
                Indice = -1
                Call cboTipoCalculo.AddItem(SnapTpCalculo("dsTipoCalculo").Value, Indice)
                SnapTpCalculo.MoveNext()
            Loop
            SnapTpCalculo.Close()
        End If
    End Sub

    '05/07/2010 Inicio
    Public Sub subDesabilitaObjetos(ByVal pEnabled As Boolean)
        cboTipoCalculo.Enabled = pEnabled
        Label3.Enabled = pEnabled
        Label4.Enabled = pEnabled
        cboSqCalculo.Enabled = pEnabled
        optDtCompetencia.Enabled = pEnabled
        optDtPagto.Enabled = pEnabled
        optFolha.Enabled = pEnabled
        sbbButtonBar.Enabled = pEnabled
    End Sub

    '20/03/1012
    Function VerificaMesExercicio() As Short
        Dim i As Short
        glbSQL = "Select * from ICTipo"
        glbSQL = glbSQL & " where cdTipoIntegracao = 1"
        glbSQL = glbSQL & "   and nrMesExercicio = " & Month(mskdtDe.FormattedText)
        glbSQL = glbSQL & "   and nrAnoExercicio = " & Year(mskdtDe.FormattedText)
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenForwardOnly, glbPlataforma) = True Then
            i = -1
            If Not glbSnapShot.EOF Then
                dadosSelecaoFuncionario.nrNivelTotalizacao = glbSnapShot("nrNivelIntegracao").Value
                dadosSelecaoFuncionario.cdOrganograma = glbSnapShot("cdOrganogramaContabil").Value
            Else
                supSMsgBox("Não foram encontradas configurações para Integração Contábil para este mês.", vbOKOnly + vbInformation)
                i = 0
            End If
            glbSnapShot.Close()
        End If
        VerificaMesExercicio = i
    End Function

    '21/07/2010

#Region "Eventos Visuais"

    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Try
            If Not supValidaCampo(cboTipoCalculo) Then
                Exit Sub
            End If

            TesteTpCalculo()

            ' For type 9, only whether the HabilitacaoCalculo query opens decides if the code goes
            ' on. Its rows are not read. If it fails, the sequence combo is not reloaded.
            If locTpCalculo = 9 Then
                glbSQL = "Select * from HabilitacaoCalculo"
                glbSQL = glbSQL & " where dtCompetencia =#" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " and TpCalculo = 9"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AdOpenForwardOnly, glbPlataforma) Then
                    Exit Sub
                End If
                ' The stored dates are written to the masks as dd/mm/yyyy and read back as text,
                ' so the selection data and the fields end up holding the same strings.
                mskdtDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
                mskdtAte.Text = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
                dadosSelecaoFuncionario.dtDe = mskdtDe.Text
                dadosSelecaoFuncionario.dtAte = mskdtAte.Text
                glbSnapShot.Close()
            End If
            ' Reloads the sequence list for the chosen type, starting from the current From date.
            Call cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtDe.Text)
        Catch Ex As Exception
            supTrataErro(Err)
        End Try
    End Sub


    Private Sub mskDtAte_ButtonClick() Handles mskdtAte.ButtonClick
        Try
            'O cache do formulário de calendário cui em cima do local de onde veio
            'então passa para ele onde exatamente fica o botão pressionado, para
            'ele poder ajustar seu topo e esquerda no mesmo local
            glbTopCalendario = Me.Top + mskdtAte.Top
            ' The calendar form places itself using these screen offsets of the button's field.
            glbLeftCalendario = Me.Left + mskdtAte.Left

            frmCalendario.Show(vbModal, Me)

            ' An empty glbdtCalendario means no date was picked, so the field keeps its value.
            If glbdtCalendario <> "" Then
                mskdtAte.Text = glbdtCalendario
            End If

            supVoltaCampo(mskdtAte)
            ' The TAB keystroke moves focus away from the field, so its Leave handler checks the
            ' picked date.
            SendKeys("{TAB}")

        Catch Ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Private Sub MskDtAte_Leave() Handles mskdtAte.Leave
        Try
            If Not supValidaCampo(mskdtAte) Then
                Exit Sub
            End If

            ' An empty To field is accepted here without a message.
            If Not supCampoPreenchido(mskdtAte) Then
                Exit Sub
            End If

            If Not IsDate6(mskdtAte.FormattedText) Then
                supSMsgBox("Data inválida.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskdtAte) : Exit Sub
            End If

            'VERIFICA SE A DTATE FOI INFORMADA
            'não pode vir em branco
            If Format6(mskdtAte.FormattedText, "yyyy/mm/dd") < Format6(mskdtDe.FormattedText, "yyyy/mm/dd") Then
                supSMsgBox("Data (Até) menor que Data (De).", vbOKOnly + vbExclamation)
                ' Focus goes back to the To field so the user must correct the range.
                supVoltaCampo(mskdtAte)
            End If
        Catch Ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Private Sub optFolha_Leave() Handles optFolha.Leave
        Try
            If Not supValidaCampo(optFolha) Then
                Exit Sub
            End If
        Catch Ex As Exception
            supTrataErro(Err)
        End Try
    End Sub


    ''' <summary>
    ''' Only the "Seleciona" event is handled; any other event name does nothing.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                'Seleção dos Funcionários a Gerar
                Case "Seleciona"
                    cmdSeleciona_Click()

            End Select
        Catch Ex As Exception
            ' Errors are shown as a translated critical message rather than passed to
            ' supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub


    Private Sub mskDtDe_ButtonClick() Handles mskdtDe.ButtonClick
        Try
            'O cache do formulário de calendário cui em cima do local de onde veio
            'então passa para ele onde exatamente fica o botão pressionado, para
            'ele poder ajustar seu topo e esquerda no mesmo local
            glbTopCalendario = Me.Top + mskdtDe.Top
            ' Same positioning as the To field, using the From field's offsets.
            glbLeftCalendario = Me.Left + mskdtDe.Left

            frmCalendario.Show(vbModal, Me)

            ' Leaves the From date unchanged when the calendar returns no date.
            If glbdtCalendario <> "" Then
                mskdtDe.Text = glbdtCalendario
            End If

            supVoltaCampo(mskdtDe)
            SendKeys("{TAB}")

        Catch Ex As Exception
            supTrataErro(Err)
        End Try
    End Sub


#End Region


End Class
