' Holds part of the Audesp process form. It defines tab-page indexes and grid column positions,
' and it lists the management units reached by the process's expenses together with a warning
' text. It forwards the numbered tab-bar events to one shared handler. It also manages the
' CARONA-page value fields and focus order, and it stops an adjustment-type change that would
' conflict with records already saved.
Imports SULibrary
Imports SUControls
Imports [AS].Comum

Partial Public Class frmProcessoAudesp
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Members take the default values from 0 upward, so each member's position is its page index.
    ''' </summary>
    Friend Enum enuAbasTabPrincipal
        Pag1
        Pag2
    End Enum

    ''' <summary>
    ''' Values are implicit and zero-based, so inserting or reordering members shifts the index of
    ''' every later page, for example the one passed as enuAbasTab2.CARONA.
    ''' </summary>
    Friend Enum enuAbasTab1
        DadosIniciais
        ComprasServicosTI
        Ratificacao
        DeclaracaoExistenciaRecursos
        LRF
        ParecerTecnicoJuridicoAudiencia
        EDITAL
        datas
        Licitantes
    End Enum

    Friend Enum enuAbasTab2
        AtestadosDesempenho
        IndicesEconomicos
        VisitaTecnica
        Amostras
        Tributos
        Julgamento_Recursos
        HOMOLOGACAO
        ADJUDICACAO
        ContratacaoDireta
        Autorizacao
        CARONA
    End Enum


    ''' <summary>
    ''' Grid column enums start explicitly at 1 instead of the default 0, so each value is used
    ''' directly as a column number.
    ''' </summary>
    Friend Enum enuColunastrgEdital
        Veiculo = 1
        Descricao = 2
        DataPublicacao = 3
        VeiculoPublicacaoAtosOficiais = 4
    End Enum

    Friend Enum enuColunastrgIndicesEconomicos
        ItemEdital = 1
        Indice = 2
        VALOR = 3
        DS_OUTROS = 4
    End Enum

    Friend Enum enuColunastrgAtestadoDesempenho
        Lote = 1
        item = 2
        ItemEdital = 3
        Descricao = 4
        PercentualObjetoLicitado = 5
        QuantidadeItem = 6
    End Enum

    Friend Enum enuColunastrgLicitantes
        TipoDocumento = 1
        NumeroDocumento = 2
        NomeFornecedor = 3
        CondicaoParticipacao = 4
        Status = 5
        DescricaoPendencia = 6
    End Enum
    Friend Enum enuColunastrgRecursos
        FonteRecurso = 1
        AnoConvenio = 2
        NumeroConvenio = 3
        ValorRepasse = 4
        ValorContrapartida = 5
        NomeAgenteFinanceiro = 6
        AnoContratoFinanciamento = 7
        NumeroContratoFinanciamento = 8
        ValorRepasseFinanciamento = 9
    End Enum

    ''' <summary>
    ''' Queries the management units tied to the current process, copies them into a three-column
    ''' container, and shows them with an explanatory message in frmMsgBoxGrid.
    ''' </summary>
    Private Sub subRetornaMensagemUnidadesGestoraOrgao()

        Dim lngSQL As String = ""

        Dim lclContainer As New clsContainer
        Dim lclcontainercriarGrid As New clsContainer
        Dim strmsg As String = ""

        ' When glfProcesso.EhRegistroPreco is true, expenses are reached through the órgãos linked
        ' to the process, taking every expense of each órgão in the process year. Otherwise only
        ' the expenses linked in PROCESSODESPESA are used. Both queries pick the latest
        ' UNIDADEGESTORA row whose dtAno is not later than the expense year. Example: a unit
        ' stored for 2019 and 2022 with a 2021 expense uses the 2019 row.
        If glfProcesso.EhRegistroPreco Then

            ' LOCALIZAR A UG E A UGTCE DA DESPESA 
            lngSQL = "" &
                " SELECT UGX.cdUnidadeGestora,UGX.dsUnidadeGestora + REPLICATE(' ',100 - LEN(UGX.dsUnidadeGestora)) as dsUnidadeGestora, UGX.cdUGTCE " &
                " FROM ORGAOPROCESSO OPX " &
                " INNER JOIN ORGAO OGX ON OGX.cdOrgaoReduzido = OPX.cdOrgaoReduzido " &
                "  AND OGX.dtAno = OPX.dtAnoProcesso " &
                " INNER JOIN DESPESA DPX ON DPX.dtAno = " & CStr(glfProcesso.DtAnoProcesso) &
                "  AND DPX.cdOrgaoReduzido = OPX.cdOrgaoReduzido " &
                " INNER JOIN UNIDADEGESTORA UGX ON UGX.cdUnidadeGestora = DPX.cdUnidadeGestora " &
                "  AND UGX.dtAno = ( " &
                "     SELECT MAX(UGX1.dtAno) " &
                "     FROM UNIDADEGESTORA UGX1 " &
                "     WHERE UGX1.dtAno <= DPX.dtAno " &
                "        AND UGX1.cdUnidadeGestora = UGX.cdUnidadeGestora " &
                "     ) " &
                " WHERE OPX.dtAnoProcesso = " & CStr(glfProcesso.DtAnoProcesso) &
                "  AND OPX.cdTipoProcesso = " & CStr(glfProcesso.cdTipoProcesso) &
                "  AND OPX.nrProcesso = " & CStr(glfProcesso.NrProcesso) &
                " group by UGX.cdUnidadeGestora,UGX.dsUnidadeGestora, UGX.cdUGTCE     "

            ' The message text depends on the branch: it mentions several órgãos here and several
            ' expenses in the other branch.
            strmsg = "Para esse processo foram informados vários órgãos, os quais possuem despesas associadas a Unidades " &
                "Gestoras de diferentes Órgãos do TCE. Caso sejam realizados ajustes neste processo licitatório para ambos os órgãos TCE, " &
                "a resposta para correta prestação de contas sobre essa questão deveria ser 'Sim'."

        Else

            ' Joins on all four expense key columns, then groups by unit so that a unit used by
            ' several expenses appears once.
            lngSQL = "" &
                " SELECT UGX.cdUnidadeGestora " &
                "  ,UGX.dsUnidadeGestora + REPLICATE(' ',100 - LEN(UGX.dsUnidadeGestora)) as dsUnidadeGestora" &
                "  ,UGX.cdUGTCE " &
                " FROM PROCESSODESPESA PDX " &
                " INNER JOIN DESPESA DPX ON DPX.dtAno = PDX.dtAnoExercicio " &
                "  AND DPX.cdDespesa = PDX.cdDespesa " &
                "  AND DPX.cdFonteRecurso = PDX.cdFonteRecurso " &
                "  AND DPX.cdAplicacao = PDX.cdAplicacao " &
                " INNER JOIN UNIDADEGESTORA UGX ON UGX.cdUnidadeGestora = DPX.cdUnidadeGestora " &
                "  AND UGX.dtAno = ( " &
                "     SELECT MAX(UGX1.dtAno) " &
                "     FROM UnidadeGestora UGX1 " &
                "     WHERE UGX1.dtAno <= DPX.dtAno " &
                "        AND UGX1.cdUnidadeGestora = UGX.cdUnidadeGestora " &
                "     ) " &
                " WHERE PDX.dtAnoProcesso = " & CStr(glfProcesso.DtAnoProcesso) &
                "  AND PDX.cdTipoProcesso = " & CStr(glfProcesso.cdTipoProcesso) &
                "  AND PDX.nrProcesso = " & CStr(glfProcesso.NrProcesso) &
                " GROUP BY UGX.cdUnidadeGestora " &
                "  ,UGX.dsUnidadeGestora " &
                "  ,UGX.cdUGTCE "

            strmsg = "Para esse processo foram informados várias depesas, as quais estão associadas a Unidades " &
                "Gestoras de diferentes Órgãos do TCE. Caso sejam realizados ajustes neste processo licitatório para ambos os órgãos TCE, " &
                "a resposta para correta prestação de contas sobre essa questão deveria ser 'Sim'."

        End If

        ' The raw result uses database column names; the loop below copies each row into a second
        ' container under display captions.
        lclContainer.LoadFromSQL(lngSQL)

        ' The three fields are added before any Insert, so each inserted row has the Código,
        ' Descrição and Orgão TCE slots to fill.
        With lclcontainercriarGrid
            .AddField("Código", enuContainerDataType.xInteger)
            .AddField("Descrição", enuContainerDataType.xString)
            .AddField("Orgão TCE", enuContainerDataType.xInteger)
        End With

        ' Each source row becomes one new row in the grid container; MoveNext advances until EOF,
        ' so an empty result leaves the grid with no rows.
        While Not lclContainer.EOF
            With lclcontainercriarGrid
                .Insert()
                .FieldByName("Código").AsInteger = lclContainer.FieldByName("cdUnidadeGestora").AsInteger
                .FieldByName("Descrição").AsString = lclContainer.FieldByName("dsUnidadeGestora").AsString
                .FieldByName("Orgão TCE").AsInteger = lclContainer.FieldByName("cdUGTCE").AsInteger

            End With
            lclContainer.MoveNext()
        End While

        ' Shows the branch's message above the grid of units.
        Call Global.[AS].Comum.frmMsgBoxGrid.ShowForm(strmsg, , lclcontainercriarGrid)

        lclcontainercriarGrid = Nothing
        lclContainer = Nothing

    End Sub

    ''' <summary>
    ''' Each numbered tab-bar handler calls sbbAbas_OutrosEventos with its own number. Only bar 10
    ''' passes the event name; the other bars pass Nothing.
    ''' </summary>
    Private Sub sbbAbas_001_OutrosEventos(name As String) Handles sbbAbas_001.OutrosEventos
        Call sbbAbas_OutrosEventos(1, Nothing)
    End Sub

    Private Sub sbbAbas_002_OutrosEventos(name As String) Handles sbbAbas_002.OutrosEventos
        Call sbbAbas_OutrosEventos(2, Nothing)
    End Sub

    Private Sub sbbAbas_003_OutrosEventos(name As String) Handles sbbAbas_003.OutrosEventos
        Call sbbAbas_OutrosEventos(3, Nothing)
    End Sub

    Private Sub sbbAbas_004_OutrosEventos(name As String) Handles sbbAbas_004.OutrosEventos
        Call sbbAbas_OutrosEventos(4, Nothing)
    End Sub

    Private Sub sbbAbas_005_OutrosEventos(name As String) Handles sbbAbas_005.OutrosEventos
        Call sbbAbas_OutrosEventos(5, Nothing)
    End Sub

    Private Sub sbbAbas_006_OutrosEventos(name As String) Handles sbbAbas_006.OutrosEventos
        Call sbbAbas_OutrosEventos(6, Nothing)
    End Sub

    Private Sub sbbAbas_007_OutrosEventos(name As String) Handles sbbAbas_007.OutrosEventos
        Call sbbAbas_OutrosEventos(7, Nothing)
    End Sub

    Private Sub sbbAbas_008_OutrosEventos(name As String) Handles sbbAbas_008.OutrosEventos
        Call sbbAbas_OutrosEventos(8, Nothing)
    End Sub

    Private Sub sbbAbas_009_OutrosEventos(name As String) Handles sbbAbas_009.OutrosEventos
        Call sbbAbas_OutrosEventos(9, Nothing)
    End Sub

    ''' <summary>
    ''' Unlike its siblings, this handler passes name through to the shared handler.
    ''' </summary>
    Private Sub sbbAbas_010_OutrosEventos(name As String) Handles sbbAbas_010.OutrosEventos
        Call sbbAbas_OutrosEventos(10, name)
    End Sub

    Private Sub sbbAbas_011_OutrosEventos(name As String) Handles sbbAbas_011.OutrosEventos
        Call sbbAbas_OutrosEventos(11, Nothing)
    End Sub

    Private Sub sbbAbas_012_OutrosEventos(name As String) Handles sbbAbas_012.OutrosEventos
        Call sbbAbas_OutrosEventos(12, Nothing)
    End Sub

    Private Sub sbbAbas_013_OutrosEventos(name As String) Handles sbbAbas_013.OutrosEventos
        Call sbbAbas_OutrosEventos(13, Nothing)
    End Sub

    Private Sub sbbAbas_014_OutrosEventos(name As String) Handles sbbAbas_014.OutrosEventos
        Call sbbAbas_OutrosEventos(14, Nothing)
    End Sub

    Private Sub sbbAbas_015_OutrosEventos(name As String) Handles sbbAbas_015.OutrosEventos
        Call sbbAbas_OutrosEventos(15, Nothing)
    End Sub

    Private Sub sbbAbas_016_OutrosEventos(name As String) Handles sbbAbas_016.OutrosEventos
        Call sbbAbas_OutrosEventos(16, Nothing)
    End Sub

    Private Sub sbbAbas_017_OutrosEventos(name As String) Handles sbbAbas_017.OutrosEventos
        Call sbbAbas_OutrosEventos(17, Nothing)
    End Sub

    Private Sub sbbAbas_018_OutrosEventos(name As String) Handles sbbAbas_018.OutrosEventos
        Call sbbAbas_OutrosEventos(18, Nothing)
    End Sub

    Private Sub sbbAbas_019_OutrosEventos(name As String) Handles sbbAbas_019.OutrosEventos
        Call sbbAbas_OutrosEventos(19, Nothing)
    End Sub

    Private Sub sbbAbas_020_OutrosEventos(name As String) Handles sbbAbas_020.OutrosEventos
        Call sbbAbas_OutrosEventos(20, Nothing)
    End Sub

    ''' <summary>
    ''' When focus leaves the atuação combo and the value is valid and filled in, item data 1 shows
    ''' the original-bid value field. That field is prefilled from mskvlCotacao, and the quotation
    ''' field is locked while it is shown; any other item hides it and unlocks the quotation.
    ''' </summary>
    Private Sub cboTP_ATUACAO_Leave(sender As Object, e As EventArgs) Handles cboTP_ATUACAO.Leave
        Try

            If supValidaCampo(cboTP_ATUACAO) = False Then
                Exit Sub
            End If

            ' The check is given tab2 and the CARONA page because the field lives on that page;
            ' the method stops when the combo is empty.
            If supCampoPreenchidoTab(cboTP_ATUACAO, tab2, enuAbasTab2.CARONA) = False Then
                Exit Sub
            End If

            ' Reading ItemData at ListIndex is safe here because the filled check above has
            ' already returned when nothing is selected.
            mskVALOR_LICITACAO_ORIGINAL.Visible = (cboTP_ATUACAO.ItemData(cboTP_ATUACAO.ListIndex) = 1)

            If mskVALOR_LICITACAO_ORIGINAL.Visible Then
                ' Copied every time the field becomes or stays visible, so any earlier edit in the
                ' original value is replaced by the current quotation.
                mskVALOR_LICITACAO_ORIGINAL.Text = mskvlCotacao.Text
            End If

            ' Only one of the two value fields is editable at a time.
            mskvlCotacao.Enabled = Not mskVALOR_LICITACAO_ORIGINAL.Visible

        Catch ex As Exception
            ' Errors are reported through the translated message of Err, not through ex.
            supSMsgBox(supRetornaErroTraduzido(Err))
        End Try
    End Sub

    ''' <summary>
    ''' When focus leaves the original-value field, the value is required only for atuação type 1.
    ''' Focus then moves to mskNR_ADESAO if fraAdesao is enabled, or else to mskNR_ATA_RP_ORIGINAL
    ''' if fraAtaRegistroPrecos is visible. With neither, focus stays where the user sent it.
    ''' </summary>
    Private Sub mskVALOR_LICITACAO_ORIGINAL_Leave(sender As Object, e As EventArgs) Handles mskVALOR_LICITACAO_ORIGINAL.Leave
        Try

            If supValidaCampo(mskVALOR_LICITACAO_ORIGINAL) = False Then
                Exit Sub
            End If

            ' The ListIndex guard comes first, so AndAlso never evaluates ItemData(-1) or the fill
            ' check when no atuação is selected.
            If cboTP_ATUACAO.ListIndex > -1 AndAlso
               cboTP_ATUACAO.ItemData(cboTP_ATUACAO.ListIndex) = 1 AndAlso
                supCampoPreenchidoTab(mskVALOR_LICITACAO_ORIGINAL, tab2, enuAbasTab2.CARONA) = False Then
                Exit Sub
            End If

            ' Exit Sub makes the adhesion field take priority even when the price-registration
            ' frame is also visible.
            If fraAdesao.Enabled = True Then
                supVoltaCampoComSSTab(tab2, mskNR_ADESAO, enuAbasTab2.CARONA)
                Exit Sub
            End If

            If fraAtaRegistroPrecos.Visible = True Then
                supVoltaCampoComSSTab(tab2, mskNR_ATA_RP_ORIGINAL, enuAbasTab2.CARONA)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err))
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when no type is selected. It also returns False when the switch from the saved
    ''' type would clash with existing records: saved 1 to selected 2 while contracts exist, or
    ''' saved 2 to selected 1 while nota de empenho adjustments exist. In those two cases it warns,
    ''' puts the saved type back in the combo and returns focus to it.
    ''' </summary>
    Private Function TipoAjusteEhValido() As Boolean

        If cboTipoAjusteAudesp.ListIndex = -1 Then

            ' Assigning to the function name sets the return value, which is returned at End
            ' Function.
            TipoAjusteEhValido = False

        Else
            If glfProcessoAudesp.CD_TP_AJUSTE_PRESTACAOCONTAS = 1 AndAlso
               cboTipoAjusteAudesp.ItemData(cboTipoAjusteAudesp.ListIndex) = 2 AndAlso
               clsContratoRepository.ExisteContrato(glfProcessoAudesp.DT_ANO_PROCESSO, glfProcessoAudesp.CD_TIPO_PROCESSO, glfProcessoAudesp.NR_PROCESSO) Then

                ' Não permite mudar o Tipo de Ajuste de Contratação Direta para Nota de Empenho quando já existe Contrato cadastrado

                clsMsg.Exclamacao("Não é permitido alterar o Tipo de Ajuste pois já existem um ou mais Contratos cadastrados para este processo.")

                ' Reselects the saved type 1 so the rejected choice does not stay on screen.
                clsComboBoxService.SelecionaValor(cboTipoAjusteAudesp, 1)
                supVoltaCampo(cboTipoAjusteAudesp)

                Return False

            ElseIf glfProcessoAudesp.CD_TP_AJUSTE_PRESTACAOCONTAS = 2 AndAlso
                   cboTipoAjusteAudesp.ItemData(cboTipoAjusteAudesp.ListIndex) = 1 AndAlso
                   clsAjusteAudespRepository.ExisteAjusteNotaEmpenho(glfProcessoAudesp.DT_ANO_PROCESSO, glfProcessoAudesp.CD_TIPO_PROCESSO, glfProcessoAudesp.NR_PROCESSO) Then

                ' Não permite mudar o Tipo de Ajuste de Nota de Empenho para Contratação Direta quando já existe Ajuste do tipo Nota de Empenho cadastrado

                clsMsg.Exclamacao("Não é permitido alterar o Tipo de Ajuste pois já existem um ou mais Ajustes do tipo Nota de Empenho cadastrados para este processo.")

                ' Restores the saved type 2 for the same reason.
                clsComboBoxService.SelecionaValor(cboTipoAjusteAudesp, 2)
                supVoltaCampo(cboTipoAjusteAudesp)

                Return False

            End If

            ' Example: saved type 1, selected 2 and no contract reaches this line and returns
            ' True, as do any other pair of values and selecting the same type again.
            Return True

        End If

    End Function

End Class
