' Applies the MG rules to the purpose filter and its validation. MontaWhereConsulta picks one of
' three fixed filters by process type and modality, and falls back to the base rule otherwise.
' Valida adds a check, after the base checks pass, that the purpose is linked to a TCE purpose.
' The works codes returned here feed the base EhObraOuServicoEngenharia.
Imports [AS].Comum
Imports System.Text

Friend Class clsFinalidadeProcessoMGService
    Inherits clsFinalidadeProcessoBaseService


    Protected Overrides Function MontaWhereConsulta(ByVal modalidade As clsModalidadeViewModel,
                                                    ByVal codigoTipoLicitacao As Integer,
                                                    ByVal dataExpedicao As Date,
                                                    ByVal exibirTodas As Boolean) As String

        Dim strWhere As String
        ' AndAlso binds tighter than OrElse, so any Dispensa qualifies, and an Inexibilidade
        ' qualifies only with one of the three credenciamento values. Such processes may only use
        ' purposes linked to TCE purposes 1, 2, 3 or 7 of the same country and state.
        If modalidade.codigoTipoProcesso = enuTipoProcesso.Dispensa OrElse
            modalidade.codigoTipoProcesso = enuTipoProcesso.Inexibilidade AndAlso
            (modalidade.credenciamento = enuTipoCredenciamento.NaoCredenciamento OrElse
             modalidade.credenciamento = enuTipoCredenciamento.Inexigivel OrElse
             modalidade.credenciamento = enuTipoCredenciamento.Dispensavel) Then

            Dim SQL As New StringBuilder
            SQL.AppendLine("   AND F.FK_FINALIDADE_PROCESSO_TCE IN (")
            SQL.AppendLine("     SELECT FT.PKID")
            SQL.AppendLine("       FROM FINALIDADE_PROCESSO_TCE FT")
            SQL.AppendLine("      WHERE FT.CD_PAIS = F.CD_PAIS")
            SQL.AppendLine("        AND FT.CD_UF = F.CD_UF")
            ' The interpolated string spans several lines, so its line breaks and spaces end up
            ' inside the IN list, where SQL ignores them.
            SQL.AppendLine($"        AND FT.CD_FINALIDADE_PROCESSO_TCE IN ({CShort(enuFinalidadeProcessoTCE.Compra)}, 
                                                                              {CShort(enuFinalidadeProcessoTCE.AquisicaoBem)}, 
                                                                              {CShort(enuFinalidadeProcessoTCE.ExecucaoSem_serviço_Engenharia)}, 
                                                                              {CShort(enuFinalidadeProcessoTCE.ConservacaoManutencao)})")
            SQL.AppendLine("     )")

            strWhere = SQL.ToString

        ElseIf modalidade.codigoTipoProcesso = enuTipoProcesso.PreQualificacao AndAlso
              modalidade.codigoTipoModalidade = enuTipoModalidade.RegistroPrecos Then

            ' Pre-qualification for price registration offers the concurso purposes plus the
            ' price-registration purpose.
            strWhere = $"   AND F.CD_FINALIDADE_PROCESSO IN ({String.Join(", ", MyBase.RetornaListaBaseFinalidadesModalidadeConcurso)}, {CShort(enuFinalidadeProcesso.RegistroPrecos)}) "

        ElseIf modalidade.codigoTipoProcesso = enuTipoProcesso.PreQualificacao AndAlso
            (modalidade.codigoTipoModalidade = enuTipoModalidade.ParcelamentoSolo OrElse
             modalidade.codigoTipoModalidade = enuTipoModalidade.Leilao OrElse
             modalidade.codigoTipoModalidade = enuTipoModalidade.AlienacaoBens) Then

            ' Pre-qualification for land subdivision, auction or asset disposal offers only the
            ' asset-disposal purposes.
            strWhere = $"   AND F.CD_FINALIDADE_PROCESSO IN ({String.Join(", ", MyBase.RetornaListaBaseFinalidadesAlienacaoBens)}) "

        Else
            ' exibirTodas is passed as False, so in MG the base concurso filter applies even when
            ' all purposes are requested.
            strWhere = MyBase.MontaWhereConsulta(modalidade, codigoTipoLicitacao, dataExpedicao, False)
        End If

        Return strWhere
    End Function

    ''' <summary>
    ''' Runs the base checks first, then requires a TCE link; COALESCE turns a missing link into 0.
    ''' When no row is found, this override raises no message of its own.
    ''' </summary>
    Protected Overrides Sub Valida(ByVal codigoFinalidade As Short,
                                   ByVal modalidade As clsModalidadeViewModel,
                                   ByVal codigoTipoLicitacao As Integer,
                                   ByVal dataExpedicao As Date)

        MyBase.Valida(codigoFinalidade, modalidade, codigoTipoLicitacao, dataExpedicao)

        Using qryFinalidadeProcesso As New clsQuery

            qryFinalidadeProcesso.Append("SELECT COALESCE(FK_FINALIDADE_PROCESSO_TCE, 0) AS FK_FINALIDADE_PROCESSO_TCE, DS_FINALIDADE_PROCESSO")
            qryFinalidadeProcesso.Append("  FROM FINALIDADE_PROCESSO")
            qryFinalidadeProcesso.Append(" WHERE CD_PAIS = {0}", glbPrefeitura.cdPais)
            qryFinalidadeProcesso.Append("   AND CD_UF = {0}", glbPrefeitura.cdUF)
            qryFinalidadeProcesso.Append("   AND CD_FINALIDADE_PROCESSO = {0}", codigoFinalidade)

            qryFinalidadeProcesso.Open()

            If qryFinalidadeProcesso.HasRecords AndAlso
                qryFinalidadeProcesso.Field("FK_FINALIDADE_PROCESSO_TCE").AsInteger = 0 Then
                LancaMsgValidacao(My.Resources.MsgValidacaoFinalidadeProcessoTCE, glbPrefeitura.sgUF)
            End If

        End Using

    End Sub

    ''' <summary>
    ''' The works codes are given as strings because the relationship rows keep the TCE code as a
    ''' String. 1 and 7 are the values of ExecucaoSem_serviço_Engenharia and ConservacaoManutencao.
    ''' </summary>
    Protected Overrides Function RetornaCodigoFinalidadeObraTCE() As String()
        Return New String() {CStr(1), CStr(7)}
    End Function

    ''' <summary>
    ''' The TCE-MG purposes (CD_FINALIDADE_PROCESSO_TCE, as clsTabelaFixa_FINALIDADE_PROCESSO_TCE
    ''' lists them for MG) that a waiver or an inexigibility may take: works and engineering
    ''' services (1), purchases and other services (2), property lease (3), purchases for works (7).
    ''' </summary>
    Private Enum enuFinalidadeProcessoTCE As Short
        ExecucaoSem_serviço_Engenharia = 1
        Compra = 2
        AquisicaoBem = 3
        ConservacaoManutencao = 7
    End Enum

End Class
